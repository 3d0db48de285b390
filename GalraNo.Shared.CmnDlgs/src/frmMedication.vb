' Lets the user find medications by a dea_id comparison, by a level 2 med class from retctbl0, or
' by brand or generic name text, and pick individual products into a selected list. A search first
' lists distinct lowercased brand names in tvwItems, each with a "Loading..." placeholder child;
' expanding a brand or moving it to the list runs AddMeds to load its products. chkUseActiveOnly
' switches every query between fdb_med_single and fdb_medication. When the form closes with
' mbCancel False, CreateMedXML writes the choice into msXmlBuff. On the next Load, a RestoreSQL
' query taken from msXmlBuff is run on activation to refill the selected list. mbLockFlag,
' mbLockExpandFlag and IsInitializing keep event handlers from reacting while the code itself
' changes controls.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System
Imports GalraNo.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports GalraNo.Core

Partial Friend Class frmMedication
	Inherits 	frmCmnDlgs

#Region "Private DataMembers"
    ''' <summary>
    ''' True until the constructor finishes, and set again for the length of Load. The guarded
    ''' change handlers return at once while it is set, so control values set by code do not enable
    ''' search or clear the tree and the list.
    ''' </summary>
    Private IsInitializing As Boolean = True
    ''' <summary>
    ''' Image index for product nodes and selected-list rows. Brand nodes added by FetchTwData use
    ''' index 0.
    ''' </summary>
    Private Const MED_ICON As Short = 2
    ''' <summary>
    ''' Filled by SrchDlgsAux.PopulateCbx together with cboDEA. GetSelCbxItemData reads it back to
    ''' get the dea_id value that GetDynamicFilter quotes into the filter.
    ''' </summary>
    Private msarrDEA() As String
    ''' <summary>
    ''' Counterpart of msarrDEA for cboClass, holding the etc_id values that go into the
    ''' retctbl0.ETC_ID filter.
    ''' </summary>
    Private msarrClass() As String
    ''' <summary>
    ''' Set by SetLockFlag and cleared by ReleaseLockFlag. While it is set, the combo handlers do
    ''' not enable cmdSearch. If it is already True when Load runs, Load returns early.
    ''' </summary>
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' While True, tvwItems_AfterExpand does not call AddMeds, so clearing or filling the tree
    ''' cannot start per-brand product queries.
    ''' </summary>
    Private mbLockExpandFlag As Boolean
    ''' <summary>
    ''' Holds the WHERE clause (or empty string) built by the most recent SelectMedsSQL call.
    ''' </summary>
    Private msLastUsrSrchFilter As String
    ''' <summary>
    ''' Follows chkGenerics. UseGenerics sets it, and a name search or CreateMedXML reads it again
    ''' from the checkbox. It decides whether generic_name is searched and whether CreateMedXML adds
    ''' a brand_name condition.
    ''' </summary>
    Private mbGenericsUsed As Boolean

    ''' <summary>
    ''' SQL taken out of the incoming msXmlBuff in Load. It sets the initial active-only choice and
    ''' is the query LoadPreviousSearch runs.
    ''' </summary>
    Private msRestoreSQL As String
    Private mlCurItemIndex As Integer
#End Region

    ''' <summary>
    ''' InitializeComponent runs while IsInitializing is still True, so the designer's initial
    ''' values do not run handler logic.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        IsInitializing = False
    End Sub

    ''' <summary>
    ''' Gives the controls descending indices so tabbing goes from optDEA (0) through the three
    ''' search modes, the tree, the transfer buttons and the selected list, ending at cmdOK (16).
    ''' </summary>
    Private Sub SetTabOrder()
        Me.cmdOK.TabIndex = 16
        Me.cmdCancel.TabIndex = 15
        Me.cmdAllFromSelected.TabIndex = 14
        Me.cmdFromSelected.TabIndex = 13
        Me.cmdFromSelected.TabIndex = 13
        Me.lvwSelItems.TabIndex = 12
        Me.cmdAllToSelected.TabIndex = 11
        Me.cmdToSelected.TabIndex = 10
        Me.tvwItems.TabIndex = 9
        Me.cmdClear.TabIndex = 8
        Me.cmdSearch.TabIndex = 7
        Me.txtName.TabIndex = 6
        Me.optName.TabIndex = 5
        Me.cboClass.TabIndex = 4
        Me.optClass.TabIndex = 3
        Me.cboDEA.TabIndex = 2
        Me.cboDEAGrp.TabIndex = 1
        Me.optDEA.TabIndex = 0
    End Sub

    ''' <summary>
    ''' Holds whatever msXmlBuff contains after closing: the CreateMedXML output, or "" when cmdOK
    ''' was pressed with an empty list.
    ''' </summary>
    Public ReadOnly Property RetXML() As String
        Get
            Return msXmlBuff
        End Get
	End Property

	''' <summary>
	''' Reports the generics choice as last read from chkGenerics by a name search or CreateMedXML,
	''' or as set through UseGenerics.
	''' </summary>
	Public ReadOnly Property GenericsUsed() As Boolean
		Get
			Return mbGenericsUsed
		End Get
	End Property

	''' <summary>
	''' Sets both the field and the checkbox, so a caller can preset the generics choice before
	''' showing the form.
	''' </summary>
	Public WriteOnly Property UseGenerics() As Boolean
		Set(ByVal value As Boolean)
			mbGenericsUsed = value
			' IIf returns Object, so the result is converted back to CheckState before it is
			' assigned.
			chkGenerics.CheckState = CType(IIf(mbGenericsUsed, CheckState.Checked, CheckState.Unchecked), System.Windows.Forms.CheckState)
		End Set
	End Property

    ''' <summary>
    ''' Only enables cmdSearch, and only when a class is selected and no lock is held. Nothing in
    ''' this handler disables the button.
    ''' </summary>
    Private Sub cboClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboClass.SelectedIndexChanged
        If mbLockFlag = False And cboClass.SelectedIndex <> -1 Then
            cmdSearch.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Repeats the SelectedIndexChanged check for text edits, but skips it during initialization.
    ''' </summary>
    Private Sub cboClass_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClass.TextChanged
        If IsInitializing Then
            Return
        End If
        If mbLockFlag = False And cboClass.SelectedIndex <> -1 Then
            cmdSearch.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Checking optClass fires optClass_CheckedChanged, which fills the class list and clears the
    ''' other modes' criteria.
    ''' </summary>
    Private Sub cboClass_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClass.Enter
        optClass.Checked = True
    End Sub

    ''' <summary>
    ''' A dea_id search needs both a value (cboDEA) and a comparison operator (cboDEAGrp) before
    ''' cmdSearch is enabled.
    ''' </summary>
    Private Sub cboDEA_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDEA.SelectedIndexChanged
        If IsInitializing Then
            Return
        End If
        If mbLockFlag = False And cboDEA.SelectedIndex <> -1 And cboDEAGrp.SelectedIndex <> -1 Then
            cmdSearch.Enabled = True
        End If
    End Sub


    Private Sub cboDEA_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDEA.Enter
        optDEA.Checked = True
    End Sub

    ''' <summary>
    ''' Same condition as cboDEA_SelectedIndexChanged, so either combo can complete the pair.
    ''' </summary>
    Private Sub cboDEAGrp_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDEAGrp.SelectedIndexChanged
        If IsInitializing Then
            Return
        End If
        If mbLockFlag = False And cboDEA.SelectedIndex <> -1 And cboDEAGrp.SelectedIndex <> -1 Then
            cmdSearch.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' True only inside cboDEAGrp_Enter. optDEA_CheckedChanged sees it and leaves focus on
    ''' cboDEAGrp instead of moving it to cboDEA.
    ''' </summary>
    Private mbDEALockFlag As Boolean

    Private Sub cboDEAGrp_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDEAGrp.Enter
        mbDEALockFlag = True
        optDEA.Checked = True
        mbDEALockFlag = False
    End Sub

    ''' <summary>
    ''' Leaves mbCancel unchanged. Only cmdOK_Click sets it False, and that is what makes
    ''' FormClosing build return data.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' OnUserSearch takes and releases the lock itself. The flag is not counted, so its inner
    ''' ReleaseLockFlag already re-enables the form before this outer release.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        Me.SetLockFlag()
        OnUserSearch()
        Me.ReleaseLockFlag()
    End Sub

    ''' <summary>
    ''' Returns False when no database client can be created, and otherwise returns the result of
    ''' FetchTwData. mbLockExpandFlag stays True across the fill so that adding placeholder children
    ''' does not run AddMeds. After the fill, focus moves to the tree and the selected node is
    ''' collapsed.
    ''' </summary>
    Private Function OnUserSearch() As Boolean

        Dim sCountSQL As String = String.Empty
        Dim sSQL As String 'Loaded SQL

        CreateDBCient(msDSN)
        If mcDBClient Is Nothing Then
            Return False
        End If

        SetLockFlag()
        mbLockExpandFlag = True
        ' Fills sCountSQL through ByRef along with the returned select statement.
        sSQL = SelectMedsSQL(sCountSQL)
        ' Shows trvClear and hides and disables the tree while results load. The False call
        ' afterwards reverses this.
        subDisplayClear(True)
        OnUserSearch = FetchTwData(sSQL, sCountSQL)
        subDisplayClear(False)
        ReleaseLockFlag()
        mbLockExpandFlag = False
        ' Focus only moves when the search returned at least one brand. A prompt declined in
        ' FetchTwData leaves the earlier nodes in place.
        If Me.tvwItems.Nodes.Count > 0 Then
            Me.tvwItems.Focus()
            If Not (Me.tvwItems.SelectedNode Is Nothing) Then
                Me.tvwItems.SelectedNode.Collapse()
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a DISTINCT lowercased brand_name query and a matching count query. Active-only reads
    ''' fdb_med_single and otherwise fdb_medication. Example: a name search for asp, with generics
    ''' and chkRet off, gives roughly SELECT DISTINCT {fn LCase(brand_name)} brand_name FROM
    ''' fdb_med_single F WHERE {fn LCase(brand_name)} LIKE {fn LCase('asp%')} AND available_ind =
    ''' 'Y' ORDER BY {fn LCase(brand_name)} (this assumes LChangeFilterSpecialChars leaves asp
    ''' unchanged).
    ''' </summary>
    Private Function SelectMedsSQL(ByRef sCountSQL As String) As String

        ' A class search joins through retcmed0 to retctbl0 because the ETC_ID filter column lives
        ' in retctbl0.
        If optClass.Checked Then  'Med Class
            If UseOnlyActiveMeds() Then 'Limit search to current meds
                SelectMedsSQL = "SELECT DISTINCT {fn LCase(brand_name)} brand_name " &
                  "FROM fdb_med_single F " &
                        " inner join retcmed0 on F.medid = retcmed0.medid " &
                        " inner join retctbl0 on retcmed0.etc_id = retctbl0.etc_id "

                sCountSQL = "SELECT count(DISTINCT brand_name) rowsCount " &
                  "FROM fdb_med_single F " &
                  " inner join retcmed0 on F.medid = retcmed0.medid " &
                  " left join retctbl0 on retcmed0.etc_id = retctbl0.etc_id "
            Else 'search all meds inc discontnd, etc
                SelectMedsSQL = "SELECT DISTINCT {fn LCase(brand_name)} brand_name " & vbCrLf &
                  "FROM fdb_medication F " &
                  " inner join retcmed0 on F.medid = retcmed0.medid " &
                  " inner join retctbl0 on retcmed0.etc_id = retctbl0.etc_id "

                sCountSQL = "SELECT count(DISTINCT brand_name) rowsCount" & vbCrLf &
                  "FROM    fdb_medication F " &
                  " inner join retcmed0 on F.medid = retcmed0.medid " &
                  " inner join retctbl0 on retcmed0.etc_id = retctbl0.etc_id "
            End If
        Else
            ' Name and dea_id searches filter on columns of F itself, so no joins are needed.
            If UseOnlyActiveMeds() Then 'Limit search to current meds
                SelectMedsSQL = "SELECT DISTINCT {fn LCase(brand_name)} brand_name " & vbCrLf &
                  "FROM fdb_med_single F " & vbCrLf


                sCountSQL = "SELECT count(DISTINCT brand_name) rowsCount" & vbCrLf &
                  "FROM    fdb_med_single F "
            Else 'search all meds inc discontnd, etc
                SelectMedsSQL = "SELECT DISTINCT {fn LCase(brand_name)} brand_name " & vbCrLf &
                  "FROM fdb_medication F " & vbCrLf

                sCountSQL = "SELECT count(DISTINCT brand_name) rowsCount" & vbCrLf &
                  "FROM    fdb_medication F "
            End If
        End If

        'We are returning unique brand names, 
        'but need to sort with no case sensetivity
        Dim sOrderBy As String = " ORDER BY {fn LCase(brand_name)}"
        Dim sFilter As String

        ' Returns either "" or a clause that already starts with WHERE, so it can be appended
        ' directly after the FROM part.
        sFilter = GetDynamicFilter()

        ' The filter must come before ORDER BY, so both are appended in that order to the function
        ' result.
        concat3(SelectMedsSQL, sFilter, sOrderBy)

        msLastUsrSrchFilter = sFilter 'save this in case we need to reissue the search
		' The count query gets the same filter but no ORDER BY because it returns a single row.
		concat(sCountSQL, sFilter)
	End Function

    ''' <summary>
    ''' Builds the condition for whichever option is checked. Example: operator &lt;= with a
    ''' selected dea_id of 3 gives WHERE  dea_id &lt;= '3' AND NOT dea_id = 0 AND available_ind =
    ''' 'Y' when chkRet is unchecked. An empty name with chkRet checked returns "", which leaves the
    ''' query unfiltered.
    ''' </summary>
    Private Function GetDynamicFilter() As String
        GetDynamicFilter = "" 'start with blank choice list
        Dim sFilter As String = String.Empty

        If optDEA.Checked Then 'dea
            ' The cboDEAGrp text is one of the operators added by FillDEAGrpsCbx and is placed
            ' as-is between dea_id and the quoted value.
            sFilter = " dea_id " & Me.cboDEAGrp.Text & " '" & SrchDlgsAux.GetSelCbxItemData(Me.cboDEA, Me.msarrDEA) & "'"
            sFilter = sFilter & " AND NOT dea_id = 0" 'Do not allow non controlled
        ElseIf optClass.Checked Then 'by med class
            sFilter = " retctbl0.ETC_ID = '" & SrchDlgsAux.GetSelCbxItemData(Me.cboClass, Me.msarrClass) & "' "
        Else 'by med name
            sFilter = LChangeFilterSpecialChars((Me.txtName.Text))
            ' The generics flag is read from the checkbox at search time, so GenericsUsed reflects
            ' the last name search.
            mbGenericsUsed = (Me.chkGenerics.CheckState = CheckState.Checked)
            If sFilter.Length > 0 Then
                If mbGenericsUsed Then
                    ' strfind returns -1 when no % is present. Only then is a trailing % appended,
                    ' which turns the text into a prefix match.
                    If strfind(sFilter, "%", 1) <> -1 Then 'user gave some wildcards..dont append any
                        sFilter = " {fn LCase(brand_name)}  LIKE {fn LCase('" & sFilter & "')} OR {fn LCase(generic_name)}  LIKE {fn LCase('" & sFilter & "')}" & vbCrLf
                    Else
                        sFilter = " {fn LCase(brand_name)}  LIKE {fn LCase('" & sFilter & "%')} OR {fn LCase(generic_name)}  LIKE {fn LCase('" & sFilter & "%')}" & vbCrLf
                    End If

                    ' Wraps the name test in subqueries on fdb_med_single, so any row that shares
                    ' an ndc_id or gcn with a matching brand or generic name is returned. The
                    ' parentheses keep the OR from binding with the AND added for available_ind
                    ' below.
                    sFilter = " (ndc_id in (select ndc_id from fdb_med_single where " & sFilter & " ) OR gcn in (select gcn from fdb_med_single where " & sFilter & " )) "
                Else
                    If strfind(sFilter, "%", 1) <> -1 Then 'user gave some wildcards..dont append any
                        sFilter = " {fn LCase(brand_name)}  LIKE {fn LCase('" & sFilter & "')}" & vbCrLf
                    Else
                        sFilter = " {fn LCase(brand_name)}  LIKE {fn LCase('" & sFilter & "%')}" & vbCrLf
                    End If
                End If
            End If
        End If

        ' Unless chkRet is checked, only rows with available_ind = 'Y' are kept. The condition is
        ' joined with AND when another condition exists and stands alone otherwise.
        If Me.chkRet.CheckState <> CheckState.Checked Then
            If Len(sFilter) > 0 Then
                concat3(sFilter, " AND ", "available_ind = 'Y'  ")
            Else
                concat(sFilter, " available_ind = 'Y'  ")
            End If
        End If


        If Len(sFilter) > 0 Then GetDynamicFilter = "WHERE " & sFilter

    End Function

    ''' <summary>
    ''' Returns True when the prompt is declined or the fill succeeds, and False after an error (the
    ''' message box path). In both cases the saved cursor is restored at EndLabel. Each row becomes
    ''' a top-level node whose key and text are the lowercased brand name. AddMeds later relies on
    ''' that key to find the node again.
    ''' </summary>
    Private Function FetchTwData(ByRef sSQL As String, Optional ByRef sCountSQL As String = "") As Boolean
        Dim result As DialogResult
        Dim sQuestion As String
        Dim sCaption As Object
        Dim i As Short
        Dim sMsg As String
        Dim sbd_name, sbd_id As String
        Dim iMaxDetchRowsCount, iRowsCount As Integer

        'Start watch glass
        Dim saveCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        On Error GoTo ErrHandler

        CreateDBCient(msDSN)

        ' The count query is read to the end and its last rowsCount is kept. Because it is an
        ' aggregate, that is normally its single row.
        If Len(sCountSQL) > 0 Then
            Using rdr As SmartDataReader = New SmartDataReader(sCountSQL, mcDBClient)
                While rdr.Read
                    iMaxDetchRowsCount = CType(rdr.Item("rowsCount"), NGValue).GetString()
                End While
            End Using

            ' Example: a count of 12000 prompts the user. Answering No returns True without
            ' clearing the tree, so the previous results stay visible.
            If iMaxDetchRowsCount > 10000 Then
                sQuestion = "There are " + CType(iMaxDetchRowsCount, String) + " results for specified search criteria." + vbCrLf + _
                       "Loading may take a long time." + vbCrLf + _
                       "Would you like to continue?"
                sCaption = "Search criteria"
                'Prompt the user
                Dim question As MsgBoxResult
                question = MsgBox(sQuestion, MsgBoxStyle.Question + MsgBoxStyle.YesNo, sCaption)
                If question = MsgBoxResult.No Then
                    FetchTwData = True
                    GoTo EndLabel
                End If
            End If
        End If

        ' The tree is cleared only after the user has agreed to load, never before the prompt.
        ClearTree()

        Dim cntr As Integer = 0

        Using rdr As SmartDataReader = New SmartDataReader(sSQL, mcDBClient)
            While rdr.Read
                cntr += 1

                ' On every 10000th row, pending UI messages are processed and the lock is applied
                ' again, so the form stays disabled with a wait cursor while events run.
                If cntr Mod 10000 = 0 Then
                    'Keep the gui responding
                    System.Windows.Forms.Application.DoEvents()
                    Me.SetLockFlag()
                End If

                sbd_name = CType(rdr.Item("brand_name"), NGValue).ToString()
                '.nodes.add(Node's position between the other items - Node's relative position, Nodes way to access other items - Key, Text belongs -  Text, Picture shown -   image/icon )
                'Add child node to the tree
                Dim newNode As TreeNode = tvwItems.Nodes.Add(sbd_name, sbd_name, 0)
                'Create place holder for 'expand' button
                Me.tvwItems.Nodes(newNode.Index).Nodes.Add("Loading...")
            End While
        End Using

        FetchTwData = True

        GoTo EndLabel
ErrHandler:
        sMsg = "Error #" & CStr(Err.Number) & " - " & Err.Description
        MsgBox(sMsg, MsgBoxStyle.Critical, "FetchTWData()")
EndLabel:
        ' Runs after success, after a declined prompt and after an error alike, so the wait cursor
        ' set above is always replaced.
        Me.Cursor = saveCursor
    End Function

    ''' <summary>
    ''' Activated can fire many times. LoadPreviousSearch guards itself so the restore happens once.
    ''' </summary>
    Private Sub frmMedication_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Call LoadPreviousSearch()
    End Sub

    ''' <summary>
    ''' IsInitializing is set again so that setting chkUseActiveOnly below does not clear the tree
    ''' and the list through its change handler. Returning early when mbLockFlag is set leaves
    ''' IsInitializing True.
    ''' </summary>
    Private Sub frmMedication_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        IsInitializing = True
        SetTabOrder()
        'used in point-of-care
        CenterForm(Me)
        lvwSelItems.HideSelection = True

        'If caller requested not to open, do not open
        If mbLockFlag = True Then
            Return
        End If

        If mbHideCancelBtn = True Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
		' Active-only is checked when the restore SQL mentions fdb_med_single after its first
		' character or is empty. A restore query built from fdb_medication leaves it unchecked, so
		' later searches use the same table the saved selection came from.
		msRestoreSQL = SrchDlgsAux.ExtractSQLFromXML(msXmlBuff, False)
        If msRestoreSQL.IndexOf("fdb_med_single") > 0 Or msRestoreSQL.Length = 0 Then
            chkUseActiveOnly.CheckState = CheckState.Checked
        Else
            chkUseActiveOnly.CheckState = CheckState.Unchecked
        End If


        If mbHideCancelBtn = True Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If
        IsInitializing = False
    End Sub


    ''' <summary>
    ''' The Static flag is per form instance and is never cleared. The restore therefore runs on the
    ''' first activation only, and any activation during the load is ignored.
    ''' </summary>
    Private Sub LoadPreviousSearch()

        Static recursing As Boolean

        If recursing Then Exit Sub
        recursing = True

        'Lock the list box while filling with previously selected items
        LockWindowUpdate(lvwSelItems.Handle.ToInt32)

        SetLockFlag()

        ' A non-empty msRestoreSQL counts as True. FetchTaggedLwData fills lvwSelItems from its
        ' description column and tags the rows with ndc_id and gcn.
        If Len(msRestoreSQL) Then
            CreateDBCient(msDSN)
            SrchDlgsAux.FetchTaggedLwData(mcDBClient, msRestoreSQL, lvwSelItems, "description", "ndc_id", "gcn", "", "", False, 2, "Unable to load previous search result!", "ndc_id", "")
        End If
        UpdateSelItemsCount()

        ReleaseLockFlag()
        'finished updating the window
        LockWindowUpdate(0)
        ' With no focused item, cmdFromSelected_Click skips its single-item removal until the user
        ' focuses a row.
        lvwSelItems.FocusedItem = Nothing
    End Sub

    Private Sub lvwItems_DblClick()
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Delete pressed while the selected list is active removes the focused entry, just like the
    ''' cmdFromSelected button.
    ''' </summary>
    Private Sub frmMedication_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub


    ''' <summary>
    ''' Runs only when optClass becomes checked, not when it is unchecked. FillMedClass queries the
    ''' database on every switch to this mode, unlike FillDEACbx, which fills its combo once.
    ''' </summary>
    Private Sub optClass_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optClass.CheckedChanged
        If IsInitializing Then
            Return
        End If
        If CBool(eventSender.Checked) Then
            Me.SetLockFlag()
            LockAll()
            FillMedClass()
            If Me.cboClass.SelectedIndex <> -1 Then
                cmdSearch.Enabled = True
            End If
            Me.ReleaseLockFlag()
            Me.cboClass.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Fills the value combo once and the operator combo once, and enables search only if a dea_id
    ''' value is still selected after LockAll.
    ''' </summary>
    Private Sub optDEA_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDEA.CheckedChanged
        If IsInitializing Then
            Return
        End If
        If CBool(eventSender.Checked) Then
            Me.SetLockFlag()
            LockAll()
            FillDEACbx()
            FillDEAGrpsCbx()

            If Me.cboDEA.SelectedIndex <> -1 Then
                cmdSearch.Enabled = True
            End If

            Me.ReleaseLockFlag()

            ' When entry came through cboDEAGrp, focus stays there instead of jumping to cboDEA.
            If mbDEALockFlag Then Return 'dont move focus if procedure is called bc other radio is selecetd
            Me.cboDEA.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Clears the criteria of every mode except the one the focused control belongs to, so
    ''' switching modes leaves no stale selections. With no active control, nothing is cleared.
    ''' </summary>
    Private Sub LockAll()
        If Me.ActiveControl Is Nothing Then Return
        Select Case Me.ActiveControl.Name
            Case "cboDEA", "cboDEAGrp", "optDEA"
            Case Else
                Me.cboDEA.SelectedIndex = -1
                Me.cboDEAGrp.SelectedIndex = -1
        End Select

        Select Case Me.ActiveControl.Name
            Case "optClass", "cboClass"
            Case Else
                Me.cboClass.SelectedIndex = -1
        End Select

        Select Case Me.ActiveControl.Name
            Case "optName", "txtName"
            Case Else
                Me.txtName.Text = ""
        End Select

    End Sub

    Private Sub optName_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optName.CheckedChanged

        If IsInitializing Then Return

        If CBool(eventSender.Checked) Then
            Me.txtName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shows the ndc_id from a product node's Tag. Brand nodes and "Loading..." placeholders have
    ''' no Tag, and Len of Nothing is 0, so their tooltip is cleared.
    ''' </summary>
    Private Sub tvwItems_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tvwItems.MouseMove

        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y

        Dim nodex As Windows.Forms.TreeNode
        Dim sNdcID As String

        nodex = Me.tvwItems.GetNodeAt(CInt(X), CInt(Y))
        If nodex Is Nothing Then
            ToolTip1.SetToolTip(Me.tvwItems, "")
            Return
        End If

        If Len(nodex.Tag) = 0 Then
            ToolTip1.SetToolTip(Me.tvwItems, "")
            Return
        End If

        sNdcID = ExtractXMLToken(CStr(nodex.Tag), "ndc_id", False)
        If Len(sNdcID) > 0 Then
            ToolTip1.SetToolTip(Me.tvwItems, "ndc_id: " & sNdcID)
        End If
    End Sub

    ''' <summary>
    ''' An empty name or a lone "*" does not enable search. Nothing here disables the button again
    ''' after text is removed.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtName.TextChanged
        If IsInitializing Then
            Return
        End If
        If Len(Me.txtName.Text) > 0 And Me.txtName.Text <> "*" Then
            cmdSearch.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Clears the other modes' selections and calls TextChanged directly, so text already in the
    ''' box enables cmdSearch at once.
    ''' </summary>
    Private Sub txtName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtName.Enter
        Me.cboDEA.SelectedIndex = -1
        Me.cboDEAGrp.SelectedIndex = -1
        Me.cboClass.SelectedIndex = -1
        If Not Me.optName.Checked Then Me.optName.Checked = True

        txtName.Focus()
        txtName_TextChanged(Me.txtName, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Disables the whole form, sets mbLockFlag and swaps in the given cursor (the wait cursor by
    ''' default). It returns the previous cursor.
    ''' </summary>
    Private Function SetLockFlag(Optional ByRef NewMousePointer As Cursor = Nothing) As Cursor
        If IsNothing(NewMousePointer) Then NewMousePointer = Cursors.WaitCursor
        mbLockFlag = True
        Me.Enabled = False
        SetLockFlag = Me.Cursor
        Me.Cursor = NewMousePointer
    End Function


    ''' <summary>
    ''' With no argument, Cursor is set to Nothing, which WinForms treats as a return to the default
    ''' cursor.
    ''' </summary>
    Private Sub ReleaseLockFlag(Optional ByRef OldMousePointer As Cursor = Nothing)
        Me.Enabled = True
        mbLockFlag = False
        Me.Cursor = OldMousePointer
    End Sub

    ''' <summary>
    ''' Loads dea_classes once per form and leaves out dea_id 0. On a failed load, a message appears
    ''' and the combo stays empty, so the next optDEA switch tries again.
    ''' </summary>
    Private Sub FillDEACbx()
        '********************************************************************************
        'Check if the box is populated, If so get out
        '********************************************************************************
        If cboDEA.Items.Count > 0 Then Return


        Dim sSQL As String = "SELECT   dea_id, description FROM    dea_classes WHERE NOT dea_id = 0 ORDER BY dea_id "
        CreateDBCient(msDSN)
        'Attempt population and alert user on failure from cbx helper
        If SrchDlgsAux.PopulateCbx(mcDBClient, sSQL, "dea_id", "description", Me.cboDEA, msarrDEA, False) = False Then
            ' unable to load cbx from db
            MsgBox("Unable to populate DEA Classes." & vbCrLf & "Please contact the administrator.", MsgBoxStyle.Exclamation, "FillDEACbx()")
        End If

    End Sub

    ''' <summary>
    ''' The first operator "=" is selected, so a dea_id search is ready as soon as a value is
    ''' picked.
    ''' </summary>
    Private Sub FillDEAGrpsCbx()
        With Me.cboDEAGrp
            '********************************************************************************
            'Check if the box is populated, If so get out
            '********************************************************************************
            If cboDEAGrp.Items.Count > 0 Then Return
            'add list items to the search combo and select first found
            .Items.Add("=")
            .Items.Add("<")
            .Items.Add("<=")
            .Items.Add(">=")
            .Items.Add(">")
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Lists only level 2 entries of retctbl0, ordered by name. The ids go to msarrClass for
    ''' GetDynamicFilter.
    ''' </summary>
    Private Sub FillMedClass()
        Dim sSQL As String = "select  etc_id,etc_name from retctbl0 where etc_hierarchy_level = 2 order by etc_name"
        CreateDBCient(msDSN)
        ' Attempt population and alert user on failure from cbx helper
        If SrchDlgsAux.PopulateCbx(mcDBClient, sSQL, "etc_id", "etc_name", cboClass, msarrClass, False) = False Then
            ' unable to load cbx from db
            MsgBox("Unable to populate Med Classes." & vbCrLf & "Please contact the administrator.", MsgBoxStyle.Exclamation, "FillMedClass()")
        End If
    End Sub

    ''' <summary>
    ''' Saves and restores mbLockExpandFlag, so this works both inside OnUserSearch (flag already
    ''' True) and from cmdClear (flag False). LockWindowUpdate stops the tree from repainting during
    ''' the clear.
    ''' </summary>
    Private Sub ClearTree()
        ' clean up the tree before flllinng
        LockWindowUpdate(Me.tvwItems.Handle.ToInt32)
        Dim lbLockFlagTmp As Boolean = mbLockExpandFlag
        mbLockExpandFlag = True
        Me.subDisplayClear(True)
        Me.tvwItems.Nodes.Clear()
        Me.subDisplayClear(False)
        mbLockExpandFlag = lbLockFlagTmp
        LockWindowUpdate(0)
    End Sub


    ''' <summary>
    ''' Resets the tree, both checkboxes and only the current mode's criteria. chkUseActiveOnly and
    ''' the selected list are left as they are.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ClearTree()

        chkGenerics.Checked = False
        chkRet.Checked = False

        If optDEA.Checked Then
            Me.cboDEAGrp.SelectedIndex = -1
            Me.cboDEA.SelectedIndex = -1
        ElseIf optClass.Checked Then
            Me.cboClass.SelectedIndex = -1
        Else
            Me.txtName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Expanding a brand node loads its products on demand. Fills done under mbLockExpandFlag skip
    ''' this.
    ''' </summary>
    Private Sub tvwItems_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwItems.AfterExpand
        Dim Node As System.Windows.Forms.TreeNode = eventArgs.Node

        If mbLockExpandFlag Then Return

        AddMeds(Node)

    End Sub

    Private Sub tvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwItems.DoubleClick
        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Loads the products of a brand node whose first child is still "Loading...". The first row
    ''' overwrites that placeholder, and later rows are added as new children, so 3 rows leave 3
    ''' children. It returns True when loading is done or was not needed. An empty CreateItemData
    ''' result or an error stops it early. With no rows, the placeholder stays and the next expand
    ''' queries again.
    ''' </summary>
    Private Function AddMeds(ByRef selNode As System.Windows.Forms.TreeNode) As Boolean

        Dim saveCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        Dim pNode As Windows.Forms.TreeNode
        Dim sLEBrandName, sNGBrandName, sGCN, sNdcID, sSQL, sMsg As String
        Dim nCount As Short

        On Error GoTo ErrHandler

        CreateDBCient(msDSN)
        If mcDBClient Is Nothing Or selNode Is Nothing Then GoTo EndLabel

        ' A node with no children is a product node, which has nothing to load.
        If selNode.GetNodeCount(False) = 0 Then GoTo EndLabel

        pNode = selNode.FirstNode

        'Retrieve meds. only if the first sub node conatins "Loading..."
        If pNode.Text <> "Loading..." Then
            AddMeds = True
            GoTo EndLabel
        End If

        ' The product query uses the same table as the brand search, so the brand's products come
        ' from the same source. Each description is lowercase "dose route dose_form ", with a
        ' single space in place of any null part.
        If UseOnlyActiveMeds() Then 'Limit search to current meds
            sSQL = "SELECT " & vbCrLf &
              "{fn LCase ( " & vbCrLf &
              "      {fn Concat( " & vbCrLf &
              "             {fn Concat( " & vbCrLf &
              "                 {fn Concat( " & vbCrLf &
              "                           {fn IfNull({fn Rtrim( dose)}, ' ')}, " & vbCrLf &
              "                           ' ' " & vbCrLf &
              "                           )}, " & vbCrLf &
              "                  {fn Concat( " & vbCrLf &
              "                        {fn IfNull({fn Rtrim( route_desc)},' ')}, " & vbCrLf &
              "                           ' ' " & vbCrLf &
              "                      )} " & vbCrLf &
              "               )},  " & vbCrLf &
              "                  {fn Concat( " & vbCrLf &
              "                      {fn IfNull({fn Rtrim(dose_form_desc)}, ' ')}, " & vbCrLf &
              "                      ' ' " & vbCrLf &
              "                  )} " & vbCrLf &
              "      )} " & vbCrLf &
              ")} description, " & vbCrLf &
              "ndc_id, gcn, dose " & vbCrLf &
              "FROM  fdb_med_single " & vbCrLf &
              "WHERE { fn LCase (brand_name)} = { fn LCase ('" & LChangeFilterSpecialChars(selNode.Text) & "')} "
        Else 'search all meds inc discontnd, etc
            sSQL = "SELECT " & vbCrLf &
              "{fn LCase ( " & vbCrLf &
              "      {fn Concat( " & vbCrLf &
              "             {fn Concat( " & vbCrLf &
              "                 {fn Concat( " & vbCrLf &
              "                           {fn IfNull({fn Rtrim( dose)}, ' ')}, " & vbCrLf &
              "                           ' ' " & vbCrLf &
              "                           )}, " & vbCrLf &
              "                  {fn Concat( " & vbCrLf &
              "                        {fn IfNull({fn Rtrim( route_desc)},' ')}, " & vbCrLf &
              "                           ' ' " & vbCrLf &
              "                      )} " & vbCrLf &
              "               )},  " & vbCrLf &
              "                  {fn Concat( " & vbCrLf &
              "                      {fn IfNull({fn Rtrim(dose_form_desc)}, ' ')}, " & vbCrLf &
              "                      ' ' " & vbCrLf &
              "                  )} " & vbCrLf &
              "      )} " & vbCrLf &
              ")} description, " & vbCrLf &
              "ndc_id, gcn, dose " & vbCrLf &
              "FROM  fdb_medication " & vbCrLf &
              "WHERE { fn LCase (brand_name)} = { fn LCase ('" & LChangeFilterSpecialChars(selNode.Text) & "')} "
        End If

        Dim nodex As System.Windows.Forms.TreeNode
        Dim sFullName As String
        Using rdr As SmartDataReader = New SmartDataReader(sSQL, mcDBClient)
            nCount = 0
            While rdr.Read
                ' Reusing the placeholder keeps earlier references to FirstNode valid.
                ' ItemToSelList depends on that.
                If nCount = 0 Then 'fill in the current node with new data
                    pNode.Text = Trim(CType(rdr.Item("description"), NGValue).ToString())
                    sNdcID = CType(rdr.Item("ndc_id"), NGValue).ToString()
                    sGCN = CType(rdr.Item("gcn"), NGValue).ToString()
                    sFullName = SrchDlgsAux.CreateItemData("ndc_id", sNdcID, "gcn", sGCN, "", "")

                    ' Every product node must carry ndc_id and gcn in its Tag, because the
                    ' selected list and CreateMedXML read both values from it.
                    If Len(sFullName) = 0 Then GoTo EndLabel
                    pNode.Tag = sFullName
                    pNode.ImageIndex = MED_ICON
                    pNode.SelectedImageIndex = MED_ICON
                Else
                    ' Does the same every 10000 rows as FetchTwData: processes pending UI messages
                    ' and locks the form again.
                    If nCount Mod 10000 = 0 Then
                        'Keep the gui responding
                        System.Windows.Forms.Application.DoEvents()
                        Me.SetLockFlag()
                    End If

                    sNGBrandName = CType(rdr.Item("description"), NGValue).ToString()
                    sNdcID = CType(rdr.Item("ndc_id"), NGValue).ToString()
                    sGCN = CType(rdr.Item("gcn"), NGValue).ToString()

                    sFullName = SrchDlgsAux.CreateItemData("ndc_id", sNdcID, "gcn", sGCN, "", "")

                    If Len(sFullName) = 0 Then GoTo EndLabel

                    'Create a new node in the tree  to display the data
                    '.nodes.add(Node's position between the other items - 
                    'Node's relative position, Nodes way to access other items - 
                    ' Key, Text belongs -  Text, Picture shown -   image/icon )
                    'Add child node to the tree
                    pNode = Me.tvwItems.Nodes.Find(selNode.Name, True)(0).Nodes.Add("", sNGBrandName, MED_ICON)
                    If pNode Is Nothing Then GoTo EndLabel

                    pNode.Tag = sFullName
                    pNode.ImageIndex = MED_ICON
                    pNode.SelectedImageIndex = MED_ICON
                End If
                nCount = nCount + 1
            End While
        End Using
        AddMeds = True

        GoTo EndLabel
ErrHandler:
        sMsg = "Error #" & CStr(Err.Number) & " - " & Err.Description
        MsgBox(sMsg, MsgBoxStyle.Critical, "FetchTWData")
EndLabel:
        Me.Cursor = saveCursor
    End Function


    'Process the Enter key from the keyboard
    Private Sub frmMedication_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        ' Enter runs a search from the dea_id combos or the name box when search is enabled,
        ' confirms from the selected list, and moves the selected tree node from the tree.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Select Case Me.ActiveControl.Name
                Case "cboDEA", "cboDEAGrp", "txtName"
                    If Me.cmdSearch.Enabled Then
                        cmdSearch_Click(cmdSearch, New System.EventArgs())
                    End If
                Case "lvwSelItems"
                    cmdOK_Click(cmdOK, New System.EventArgs())
                Case "tvwItems"
                    If (tvwItems.SelectedNode) IsNot Nothing Then
                        cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                    End If
            End Select
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub


    ''' <summary>
    ''' Checks the selection limit against the current list count before anything is added.
    ''' ItemToSelList adds one product, or every product of a brand.
    ''' </summary>
    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click


        If SrchDlgsAux.ExceedsSelectionLimit(1, lvwSelItems.Items.Count) Then
            Exit Sub
        End If

        Dim X As Short


        Dim pNode As Windows.Forms.TreeNode = Me.tvwItems.SelectedNode()

        ' With no node selected, the handler does nothing.
        If pNode Is Nothing Then GoTo ExitLabel

        SetLockFlag()
        ItemToSelList(pNode)
        ReleaseLockFlag()
        X = CShort(pNode.Index)

        UpdateSelItemsCount()

        'Make sure the tvwItems is in focus for proper tab navigation
        Me.tvwItems.Focus()
ExitLabel:
    End Sub
    ''' <summary>
    ''' Moves every brand in the tree, loading each brand's products through ItemToSelList. The
    ''' limit is checked once, before the loop, with a count of 1.
    ''' </summary>
    Private Sub AllToSelected()
        Dim pNode As Windows.Forms.TreeNode
        Dim X As Short

        If SrchDlgsAux.ExceedsSelectionLimit(1, Me.lvwSelItems.Items.Count) Then
            Exit Sub
        End If


        For Each pNode In Me.tvwItems.Nodes()
            ItemToSelList(pNode)
            X = CShort(pNode.Index)
        Next pNode
        UpdateSelItemsCount()
        'Make sure the tvwItems is in focus for proper tab navigation
        Me.tvwItems.Focus()
    End Sub

    ''' <summary>
    ''' A product node is added if its Tag is not already in the list. A brand node first has its
    ''' products loaded, then each child is added. Example: brand aspirin with child "81 mg oral
    ''' tablet " gives the row "aspirin: 81 mg oral tablet ", with the child's ndc_id as a subitem.
    ''' </summary>
    Private Sub ItemToSelList(ByVal pNode As System.Windows.Forms.TreeNode)
        Dim pChild As System.Windows.Forms.TreeNode = pNode.FirstNode
        Dim sTag As String
        Dim pItem As System.Windows.Forms.ListViewItem

        If pChild Is Nothing Then 'get the bd data for this brand name..if retail>1 number of records will be returned
            If SrchDlgsAux.FindLstTagItem(Me.lvwSelItems, pNode.Tag) = -1 Then
                pItem = Me.lvwSelItems.Items.Add(pNode.Parent.Text & ": " & RemoveID(pNode.Text, "ndc_id"), MED_ICON)
                pItem.Tag = pNode.Tag
                pItem.SubItems.Add(ExtractXMLToken(pItem.Tag, "ndc_id", False))
            End If
            UpdateSelItemsCount()
        Else 'drill down under brand name..get the retail meds only, all bd meds are under the brand name already in the right pane
            Dim mbEmptySelList As Boolean

            ' pChild was taken before this call. That works because AddMeds rewrites the
            ' placeholder in place instead of replacing it.
            AddMeds(pNode)

            ' Measured once, before the loop. If the list starts empty, no child of this brand is
            ' checked for duplicates.
            mbEmptySelList = Me.lvwSelItems.Items.Count = 0

            Do
                sTag = pChild.Text
                'if there are no items in the selected list then dont bother searching ..go ahead & add
                If mbEmptySelList Then
                    pItem = Me.lvwSelItems.Items.Add(pChild.Parent.Text & ": " & RemoveID(pChild.Text, "ndc_id"), MED_ICON)
                    pItem.Tag = pChild.Tag
                    pItem.SubItems.Add(ExtractXMLToken(pItem.Tag, "ndc_id", False))
                Else
                    'Find if the current item is aleady in selected list, if not add it
                    If SrchDlgsAux.FindLstTagItem(Me.lvwSelItems, pChild.Tag) = -1 Then
                        If Len(pNode.Text) > 0 Then
                            pItem = Me.lvwSelItems.Items.Add(pChild.Parent.Text & ": " & RemoveID(pChild.Text, "ndc_id"), MED_ICON)
                            pItem.Tag = pChild.Tag
                            pItem.SubItems.Add(ExtractXMLToken(pItem.Tag, "ndc_id", False))
                        End If
                    End If
                End If
                pChild = pChild.NextNode
            Loop Until pChild Is Nothing
            UpdateSelItemsCount()
        End If
    End Sub

    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        Me.lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub

    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        AllToSelected()
    End Sub

    ''' <summary>
    ''' Removes the focused row and moves focus to the row above it, if there is one. Then
    ''' RemoveItems runs on the list and the count label is updated.
    ''' </summary>
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        Dim pItem As ListView
        Dim nIndex As Short

        With Me.lvwSelItems
            pItem = Me.lvwSelItems
            If Not (pItem.FocusedItem Is Nothing) Then
                nIndex = pItem.FocusedItem.Index
                pItem.Items.RemoveAt(nIndex)
                nIndex = nIndex - 1
                If nIndex >= 0 Then
                    pItem.FocusedItem = pItem.Items(nIndex)
                    pItem.FocusedItem.EnsureVisible()
                End If
            End If
            If pItem.Enabled Then
                pItem.Focus()
            End If
        End With
        RemoveItems(Me.lvwSelItems)
        UpdateSelItemsCount()
    End Sub

    ''' <summary>
    ''' With an empty list, the buffer is cleared and mbCancel is left alone. Otherwise mbCancel
    ''' becomes False, so FormClosing builds the XML through ReturnData.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If Me.lvwSelItems.Items.Count = 0 Then
            'remove any data in xml buffer
            'to force the pnl to reset itself to empty
            msXmlBuff = ""
        Else
            mbCancel = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds return data only when at least one item is selected. Otherwise msXmlBuff is left as
    ''' it is.
    ''' </summary>
    Private Sub ReturnData()

        If Me.lvwSelItems.Items.Count > 0 Then
            CreateMedXML()
        End If
    End Sub

    ''' <summary>
    ''' Builds msXmlBuff as a Root element. For each row, the ndc_id goes into vals and the gcn
    ''' (sNDCID holds the gcn because sSQLSel is "gcn") goes into the return condition. SQL mode
    ''' adds an SQL token: with active-only it filters by sWhere AND ndc_id IN vals, and otherwise
    ''' by ndc_id IN vals alone. XML fragment mode adds one Rec/PK per row instead, and sSQL stays
    ''' "". The RestoreSQL token is always added, and Load later reads it back.
    ''' </summary>
    Private Function CreateMedXML() As Boolean

        Dim X As Short
        Dim sBrandName As String
        Dim pItem As System.Windows.Forms.ListView
        Dim sNDCID As String
        Dim nCount As Object
        Dim sSQLSel As String
        Dim sWhere As String
        Dim sBuf As String

        Dim pList As String
        Dim sSQL As String = String.Empty

        nCount = Me.lvwSelItems.Items.Count
        If nCount = 0 Then
            CreateMedXML = True
            Exit Function 'Nothing selected
        End If
        On Error GoTo ErrHandler
        Dim Req, Rec, tmpXml As String
		Dim vals As String = String.Empty
        Dim nItem As Short

		Req = GetOpenToken("Root", False)
		X = 0
		sWhere = ""
        mbGenericsUsed = ( Me.chkGenerics.CheckState = CheckState.Checked)
		sSQLSel = "gcn"
		For nItem = 0 To nCount - 1
            X = CShort(X + 1)
            ' Every 10000 rows, pending UI messages are processed and the wait cursor is set
            ' again.
            If X Mod 10000 = 0 Then
                'Keep the gui responding
                System.Windows.Forms.Application.DoEvents()
                Me.Cursor = Cursors.WaitCursor
            End If

            If Len(sWhere) > 0 Then
                concat(sWhere, " OR ")
            Else
                sWhere = " ( "
            End If
            If Len(vals) > 0 Then
                concat(vals, ", ")
            End If
            ' Example: rows tagged with ndc_id 111 and 222 give vals '111', '222', which the IN
            ' lists of both queries use.
            concat(vals, "'" & ExtractXMLToken(Me.lvwSelItems.Items(nItem).Tag, "ndc_id", False) & "'")
            sNDCID = ExtractXMLToken(Me.lvwSelItems.Items(nItem).Tag, sSQLSel, False)
            If mRetMode = NGSearchDialogs.RETURN_MODE.ngReturnSQL Then
                sBuf = sSQLSel & " = '" & sNDCID & "'"
                ' Example: with generics off, a row tagged with gcn 5 and texted "aspirin: 81 mg
                ' ..." gives gcn = '5' AND brand_name = 'aspirin' (if EscapeSpecialChars leaves
                ' aspirin unchanged), because Left keeps only the text before the first colon.
                If Not mbGenericsUsed Then
                    'append brand only if generics are not used 
                    'generics are gcn level
                    'and brand can be anything, if we search for all generics
                    'then we get a resultant sql thaqt returns the entire generic population regardless of brand
                    'so the solution may have not been perfect but gets the concept on the table that  
                    'sql is designed so that the search results in a relation between generics as well as brands
                    sBrandName = Me.lvwSelItems.Items(nItem).Text
                    'NOTE: By chopping off everything following the colon, 
                    'that character cannot be used as part of the search
                    sBuf = sBuf & " AND brand_name = '" & EscapeSpecialChars(Microsoft.VisualBasic.Left(sBrandName, (strfind(sBrandName, ":", 1) - 1))) & "'"
                End If
                ' The terms accumulate as " ( term1 OR term2 ..." and are closed with " )" after
                ' the loop.
                concat3(sWhere, sBuf, vbCrLf)
            Else 'XMLFragList
                Rec = GetOpenToken("Rec", False)
                Dim PK As String = GetOpenToken("PK", False)
                Dim XMLFrag As String = GetXMLToken(sNDCID, sSQLSel)
                AppendChild(PK, XMLFrag)
                concat(PK, GetCloseToken("PK", False))
                AppendChild(Rec, PK)
                concat(Rec, GetCloseToken("Rec", False))
                AppendChild(Req, Rec)
                concat(Req, vbCrLf)
            End If
        Next nItem
        If sWhere.Length > 0 Then
            sWhere = sWhere & " )"
        End If

        If mRetMode = NGSearchDialogs.RETURN_MODE.ngReturnSQL Then
			'add to MAIN XML buffer
			If UseOnlyActiveMeds() Then
				pList = "SELECT ndc_id " & vbCrLf &
					"FROM  fdb_med_single " & vbCrLf &
					"WHERE " & sWhere &
                    " AND ndc_id IN (" & vals & ")" & vbCrLf

                ' The description has the form "brand: dose route form  ( ndc_id: N)", and
                ' LoadPreviousSearch shows it in the list on the next open.
                sSQL = "SELECT " & vbCrLf &
                    "{fn Concat( " & vbCrLf &
                      "{fn Concat( " & vbCrLf &
                      "  {fn Concat( {fn Rtrim( brand_name)},': ')}, " & vbCrLf &
                      "      {fn Concat( " & vbCrLf &
                      "             {fn Concat( " & vbCrLf &
                      "                 {fn Concat( " & vbCrLf &
                      "                           {fn IfNull({fn Rtrim( dose)}, ' ')}, " & vbCrLf &
                      "                           ' ' " & vbCrLf &
                      "                           )}, " & vbCrLf &
                      "                  {fn Concat( " & vbCrLf &
                      "                        {fn IfNull({fn Rtrim( route_desc)},' ')}, " & vbCrLf &
                      "                           ' ' " & vbCrLf &
                      "                      )} " & vbCrLf &
                      "               )},  " & vbCrLf &
                      "                  {fn Concat( " & vbCrLf &
                      "                      {fn IfNull({fn Rtrim(dose_form_desc)}, ' ')}, " & vbCrLf &
                      "                      ' ' " & vbCrLf &
                      "                  )} " & vbCrLf &
                      "      )} )} " & vbCrLf &
                      ",{fn Concat ('( ndc_id: ', {fn Concat(ndc_id,')')} )} )}  " & vbCrLf &
                      "   description, ndc_id, gcn " & vbCrLf &
                        "FROM  fdb_med_single " & vbCrLf &
                        "WHERE ndc_id IN (" & vals & ")" & vbCrLf &
                            "ORDER BY description "
            Else
                pList = "SELECT ndc_id " &
                    "FROM  fdb_medication " &
					"WHERE  ndc_id IN (" & vals & ")"

				sSQL = "SELECT " & vbCrLf &
					"{fn Concat( " & vbCrLf &
					  "{fn Concat( " & vbCrLf &
					  "  {fn Concat( {fn Rtrim( brand_name)},': ')}, " & vbCrLf &
					  "      {fn Concat( " & vbCrLf &
					  "             {fn Concat( " & vbCrLf &
					  "                 {fn Concat( " & vbCrLf &
					  "                           {fn IfNull({fn Rtrim( dose)}, ' ')}, " & vbCrLf &
					  "                           ' ' " & vbCrLf &
					  "                           )}, " & vbCrLf &
					  "                  {fn Concat( " & vbCrLf &
					  "                        {fn IfNull({fn Rtrim( route_desc)},' ')}, " & vbCrLf &
					  "                           ' ' " & vbCrLf &
					  "                      )} " & vbCrLf &
					  "               )},  " & vbCrLf &
					  "                  {fn Concat( " & vbCrLf &
					  "                      {fn IfNull({fn Rtrim(dose_form_desc)}, ' ')}, " & vbCrLf &
					  "                      ' ' " & vbCrLf &
					  "                  )} " & vbCrLf &
					  "      )} )} " & vbCrLf &
					  ",{fn Concat ('( ndc_id: ', {fn Concat(ndc_id,')')} )} )}  " & vbCrLf &
					  "   description, ndc_id, gcn " & vbCrLf &
						"FROM  fdb_medication " & vbCrLf &
						"WHERE ndc_id IN (" & vals & ")" & vbCrLf &
							"ORDER BY description "
			End If
			Dim tmpNode As String = GetXMLToken(pList, "SQL")
			AppendChild(Req, tmpNode)
		End If

        ' Added in both return modes, so Load always finds a RestoreSQL token, even an empty one.
        tmpXml = GetXMLToken(sSQL, "RestoreSQL")
        AppendChild(Req, tmpXml)

        concat(Req, GetCloseToken("Root", False))
        msXmlBuff = Req

        Return True
' On error, Return True is never reached, so the function returns False and msXmlBuff keeps its
' earlier value.
ErrHandler:
        MsgBox("Error #" & CStr(Err.Number) & " - " & Err.Description, MsgBoxStyle.Critical, "CreateMedXML()")
    End Function

	''' <summary>
	''' Shows the trvClear control in place of the tree (True) or restores the tree (False), so the
	''' two are never visible together.
	''' </summary>
	Private Sub subDisplayClear(ByRef pbolShow As Boolean)
		trvClear.Visible = pbolShow
		tvwItems.Visible = Not (pbolShow)
		tvwItems.Enabled = Not (pbolShow)
	End Sub
    Private Function UseOnlyActiveMeds() As Boolean
        UseOnlyActiveMeds = (chkUseActiveOnly.CheckState = CheckState.Checked)
    End Function

    ''' <summary>
    ''' The close goes ahead in every case. Data is built only when cmdOK set mbCancel False.
    ''' </summary>
    Private Sub frmMedication_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        If mbCancel = False Then
            ReturnData()
        End If

    End Sub

    Private Sub UpdateSelItemsCount()
        lblSelItmsNum.Text = "Selected " & Me.lvwSelItems.Items.Count & " items"
    End Sub

	''' <summary>
	''' Finds sIDToken, walks back to the nearest "(" and keeps only the text up to and including
	''' the character before it. Example: "ab (ndc_id: 1)" becomes "ab ". If the token is missing,
	''' or has no "(" before it, the text is returned unchanged. If "(" is the first character and
	''' ")" the last, the result is "".
	''' </summary>
	Public Function RemoveID(ByRef sTxt As String, ByRef sIDToken As String) As String
		Dim nX As Short
		Dim nY, nPos, nTextLen As Integer
		Dim Found As Boolean

		nY = strfind(sTxt, sIDToken, 1)
		nX = CShort(nY)
		nPos = nY
		Do While nX >= 1
			If Mid(sTxt, nX, 1) = "(" Then
				nY = nX - 1 'Drop the space preceding ( or it should be 1
				If nY = 0 Then nY = 1
				Found = True
				Exit Do
			End If
			nX = nX - 1
		Loop
		If (Not Found) Then
			RemoveID = sTxt
			Exit Function
		End If
		nPos = strfind(sTxt, ")", nY)

		nTextLen = Len(sTxt)
		If nY = 1 And nPos = nTextLen Then
			RemoveID = ""
		Else
			RemoveID = Mid(sTxt, 1, nY) & Mid(sTxt, nPos, nTextLen - nPos)
		End If
	End Function

    ''' <summary>
    ''' Each header click flips between ascending and descending order, whichever column was
    ''' clicked. The ListView sorts on the item text, and the focused row is then scrolled back into
    ''' view.
    ''' </summary>
    Private Sub lvwSelItems_ColumnClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ColumnClickEventArgs) Handles lvwSelItems.ColumnClick

        With Me.lvwSelItems
            Dim clickHeader As ColumnHeader = .Columns(eventArgs.Column)

            .Sorting = If(.Sorting = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            .Sort()

            If Not .FocusedItem Is Nothing Then
                .Items(.FocusedItem.Index).EnsureVisible()
            End If
        End With

    End Sub

    ''' <summary>
    ''' The tree and the selected list are cleared because their rows came from the other table.
    ''' Load sets this checkbox while IsInitializing is True, so restored selections survive that
    ''' change.
    ''' </summary>
    Private Sub chkUseActiveOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseActiveOnly.CheckedChanged
        If IsInitializing Then
            Return
        End If

		tvwItems.Nodes.Clear()
		lvwSelItems.Items.Clear()
		UpdateSelItemsCount()
    End Sub
End Class
