' A medication picker dialog: the user types a name and chooses brand, generic or both, and the
' form queries fdb_med_single to fill a tree with one top node per matching name. Each name node
' gets a placeholder child, and expanding it runs a second query that turns the placeholder and
' any further rows into leaf nodes whose Tag holds ndc_id, dose, route and brand name tokens.
' Confirming a leaf builds XML in msXmlBuff, which callers read through RetXML after the form
' hides. In the data return mode the XML is the record itself; otherwise it is a SQL statement
' keyed on the NDC. Two shared flags guard the work: mbLockFlag marks the form as busy and
' disabled, and mbLockExpandFlag stops AfterExpand from loading children while the tree is being
' cleared or refilled.
Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].CmnDlgs
Imports GalraNo.Data
Imports GalraNo.Core
Imports System.Windows.Forms

Partial Friend Class frmDrugs
	Inherits frmCmnDlgs

    ''' <summary>
    ''' While True, Activated and TextChanged return at once, so the initial search and the enabling
    ''' of Search only start after this has been set to False.
    ''' </summary>
    Private IsInitializing As Boolean = True

    ''' <summary>
    ''' Image index for medication leaf nodes; top-level name nodes use index 0 and "Loading..."
    ''' placeholders use index 3.
    ''' </summary>
    Private Const MED_ICON As Short = 2

    ''' <summary>
    ''' Set by SetLockFlag and cleared by ReleaseLockFlag; Load skips its setup while it is set.
    ''' </summary>
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' When True, AfterExpand does not call AddMeds, so node changes made during a search or a
    ''' clear do not fire per-node database queries.
    ''' </summary>
    Private mbLockExpandFlag As Boolean

    'Drug Specific
	Private msDfltDose As String
    ''' <summary>
    ''' Records which radio option produced the last query; it is set only in SelectMedsSQL.
    ''' </summary>
    Private mNameSrchMode As SearchMedications.MedNameSearchType

    ''' <summary>
    ''' Indices run from the label (0) to OK (8), so Tab moves through name box, the three options,
    ''' Search, tree, Cancel and OK in that order.
    ''' </summary>
    Private Sub SetTabOrder()
        cmdOK.TabIndex = 8
        cmdCancel.TabIndex = 7
        tvwItems.TabIndex = 6
        cmdSearch.TabIndex = 5
        optBrNameAndGenerics.TabIndex = 4
        optGenerics.TabIndex = 3
        optBrName.TabIndex = 2
        txtName.TabIndex = 1
        lblName.TabIndex = 0
    End Sub

	''' <summary>
	''' Holds the XML built by CreateDrugXML; Load and every Activated reset it to empty, so it is
	''' empty unless OK succeeded since the last activation.
	''' </summary>
	Public ReadOnly Property RetXML() As String
		Get
			Return msXmlBuff
		End Get
    End Property

    Public ReadOnly Property NameSrchMode() As Boolean
        Get
            Return mNameSrchMode
        End Get
    End Property

	''' <summary>
	''' The base INIT runs first, then the defaults are applied: a non-empty name prefills txtName,
	''' a non-empty dose shows the dose label and its caption, and the search mode checks one radio.
	''' A mode value matching no case leaves the radios as they are, and Load later falls back to
	''' brand name.
	''' </summary>
	Public Overloads Sub Init(ByRef cDBClient As DatabaseClient, ByRef sXML As String, Optional ByRef RetMode As NGSearchDialogs.RETURN_MODE = NGSearchDialogs.RETURN_MODE.ngReturnData, Optional ByRef sDfltBrandName As String = "", Optional ByRef sDfltDose As String = "", Optional ByRef DfltSrchMode As SearchMedications.MedNameSearchType = SearchMedications.MedNameSearchType.ngBrandName, Optional ByRef bHideCancelBtn As Boolean = False)
        MyBase.INIT(cDBClient, sXML, RetMode, bHideCancelBtn)

        If Len(sDfltBrandName) > 0 Then
            txtName.Text = sDfltBrandName
        End If

        msDfltDose = sDfltDose
        If Len(msDfltDose) > 0 Then
            lblDose.Text = msDfltDose
            lblDose.Visible = True
            lblDoseCpt.Visible = True
        End If

        Select Case DfltSrchMode
            Case SearchMedications.MedNameSearchType.ngBrandName
                optBrName.Checked = True
            Case SearchMedications.MedNameSearchType.ngGenericName
                optGenerics.Checked = True
            Case SearchMedications.MedNameSearchType.ngBrandAndGeneric
                optBrNameAndGenerics.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' Only hides the form; msXmlBuff is not touched here, so RetXML keeps whatever the last
    ''' activation or OK left in it.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
    End Sub

    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        SetLockFlag()
        OnUserSearch()
        ReleaseLockFlag()
    End Sub

    ''' <summary>
    ''' Returns False without a database client; otherwise it returns FetchTwData's result. The lock
    ''' calls do not count nesting, so the release here already re-enables the form before the
    ''' caller's own release.
    ''' </summary>
    Private Function OnUserSearch() As Boolean
        If mcDBClient Is Nothing Then
            Return False
        End If

        Dim sSQL As String
        Dim sCount As String = String.Empty

        SetLockFlag()
        mbLockExpandFlag = True
        ' sCount is filled through the ByRef argument with the matching row-count query.
        sSQL = SelectMedsSQL(sCount)
        ' trvClear is shown in place of the tree for the whole fetch, then swapped back
        ' afterwards.
        subDisplayClear(True)
        OnUserSearch = FetchTwData(sSQL, sCount)
        subDisplayClear(False)
        ReleaseLockFlag()
        mbLockExpandFlag = False

        ' Moves focus to the results and collapses whichever node the tree selected, so no
        ' children are shown until the user expands one.
        If tvwItems.Nodes.Count > 0 Then
            tvwItems.Focus()
            If Not tvwItems.SelectedNode Is Nothing Then
                tvwItems.SelectedNode.Collapse()
            End If
        End If
    End Function
    ''' <summary>
    ''' The checked radio picks the query. Brand uses the brand_name filter, generic uses the
    ''' alternate generic_name filter, and the third option unions both. The literal 'B' or 'G' mode
    ''' column is later stored in each node's Tag to choose the expansion query. The count query
    ''' goes back through sCountSQL without ORDER BY. Example: if the filtered text is asp in brand
    ''' mode, the result selects distinct brand_name with LIKE 'asp%' ordered by brand_name.
    ''' </summary>
    Private Function SelectMedsSQL(ByRef sCountSQL As String) As String
        Dim sSQL As String
        Dim sFilter As String
        Dim sOrderBy As String
        Dim sAltFilter As String = String.Empty

        sFilter = GetDynamicFilter(sAltFilter)
        If optBrName.Checked Then
            'Drug Name - Br or Gen
            sSQL = "SELECT DISTINCT brand_name name, 'B' mode " & vbCrLf & "FROM fdb_med_single F " & vbCrLf & sFilter
            sCountSQL = "SELECT count(DISTINCT brand_name) rowsCount " & vbCrLf & " FROM    fdb_med_single F " & sFilter
            sOrderBy = " ORDER BY brand_name"
            mNameSrchMode = SearchMedications.MedNameSearchType.ngBrandName

        ElseIf optGenerics.Checked Then
            'Generic Only
            sSQL = "SELECT DISTINCT generic_name name, 'G' mode " & vbCrLf & " FROM fdb_med_single F " & vbCrLf & sAltFilter
            sCountSQL = "SELECT count(DISTINCT generic_name) rowsCount " & vbCrLf & " FROM    fdb_med_single F " & sAltFilter
            sOrderBy = " ORDER BY generic_name"
            mNameSrchMode = SearchMedications.MedNameSearchType.ngGenericName
        Else
            'Brand and Generic
            sSQL = "SELECT DISTINCT brand_name name, 'B' mode " & vbCrLf & " FROM fdb_med_single F " & vbCrLf & sFilter & " UNION " & vbCrLf & " SELECT DISTINCT generic_name name, 'G' mode " & vbCrLf & " FROM fdb_med_single F " & vbCrLf & sAltFilter
            sCountSQL = "SELECT count(*) rowsCount FROM " & vbCrLf & "( SELECT DISTINCT brand_name name " & vbCrLf & " FROM fdb_med_single F " & vbCrLf & sFilter & vbCrLf & " UNION " & vbCrLf & " SELECT DISTINCT generic_name name " & vbCrLf & " FROM fdb_med_single F " & vbCrLf & sAltFilter & ") TempTbl"
            sOrderBy = " ORDER BY name"
            mNameSrchMode = SearchMedications.MedNameSearchType.ngBrandAndGeneric
        End If

        SelectMedsSQL = sSQL & sOrderBy
    End Function

    ''' <summary>
    ''' Both columns are compared through LCase against the text returned by
    ''' LChangeFilterSpecialChars. If that text contains a '%', it is used as the whole pattern;
    ''' otherwise a '%' is appended for a prefix match. For example, asp becomes LIKE 'asp%', while
    ''' a%n stays LIKE 'a%n'. Both filters also skip rows whose delete_ind is anything other than
    ''' 'N' or NULL. Empty text yields no WHERE at all, so every row is selected, and sAltFilter
    ''' keeps the value the caller passed in.
    ''' </summary>
    Private Function GetDynamicFilter(ByRef sAltFilter As String) As String

        Dim sWhere As String = ""
        Dim sFilterCriteria As String
        Dim sFilter As String = txtName.Text

        sFilterCriteria = modUtilGlobal.LChangeFilterSpecialChars(sFilter)

        If Len(sFilterCriteria) > 0 Then
            sFilter = "%"
            If strfind(sFilterCriteria, sFilter, 1) <> -1 Then
                sWhere = " {fn LCase(brand_name)}  LIKE '" & sFilterCriteria & "'" & vbCrLf & " AND (delete_ind = 'N' OR delete_ind IS NULL)"
                sAltFilter = " {fn LCase(generic_name)}  LIKE '" & sFilterCriteria & "'" & vbCrLf & " AND (delete_ind = 'N' OR delete_ind IS NULL)"
            Else
                sWhere = " {fn LCase(brand_name)}  LIKE '" & sFilterCriteria & "%'" & vbCrLf & " AND (delete_ind = 'N' OR delete_ind IS NULL)"
                sAltFilter = " {fn LCase(generic_name)}  LIKE '" & sFilterCriteria & "%'" & vbCrLf & " AND (delete_ind = 'N' OR delete_ind IS NULL)"
            End If
        End If

        ' The WHERE keyword is added to both filters only when a condition exists, which keeps the
        ' empty case a valid query.
        If Len(sWhere) > 0 Then
            sWhere = "WHERE " & sWhere
            sAltFilter = "WHERE " & sAltFilter
        End If

        GetDynamicFilter = sWhere

    End Function

	''' <summary>
	''' When a count query is given, it runs first. Above 10000 rows the user is asked, and
	''' answering No returns True without clearing the tree, so the earlier results come back when
	''' OnUserSearch swaps the tree back in. Otherwise the tree is cleared, and each row becomes a
	''' top node tagged with its mode and given a placeholder child. Errors show a message and leave
	''' the result False. Every path restores the saved cursor at L1.
	''' </summary>
	Private Function FetchTwData(ByRef sSQL As String, Optional ByRef sCountSQL As String = "") As Boolean
		Dim sMsg As String
        Dim RowCount As Integer
		Dim nRow As Integer
		Dim ItemNode As TreeNode
		Dim sName As String
        Dim sMode As String
        Dim SaveCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

		On Error GoTo ErrorHandler

        If Len(sCountSQL) > 0 Then
            Using rsData As New SmartDataReader(sCountSQL, mcDBClient)
                Do While rsData.Read()
                    ' The loop keeps the last value read; RowCount stays 0 if the count query
                    ' returns no row.
                    RowCount = CInt(CType(rsData.Item("rowsCount"), NGValue).GetString())
                Loop
                rsData.Dispose()
            End Using

            If RowCount > 10000 Then
                Dim msg = "There are " & RowCount & " results for specified search criteria." & vbCrLf & _
                     "Loading may take a long time." & vbCrLf & _
                     "Would you like to continue?"
                Dim style = MsgBoxStyle.YesNo Or MsgBoxStyle.Question
                Dim title = "Search criteria"
                If MsgBox(msg, style, title) = vbNo Then
                    FetchTwData = True
                    GoTo L1
                End If
            End If
        End If

        Call ClearTree()

        nRow = 0
        Using rsData As New SmartDataReader(sSQL, mcDBClient)
            Do While rsData.Read()
                nRow = nRow + 1
                'Allow user feedback
                If (nRow Mod 10000 = 0) Then
                    System.Windows.Forms.Application.DoEvents()
                    SetLockFlag()
                End If
                sName = CType(rsData.Item("name"), NGValue).ToString()
                sMode = CType(rsData.Item("mode"), NGValue).ToString()
                ' The mode token written to Tag here is what AddMeds reads back with
                ' ExtractItemData to choose between the brand and generic detail queries.
                ItemNode = tvwItems.Nodes.Add("", sName, 0)
                ItemNode.Tag = GetXMLToken(sMode, "mode")
                'Add expand symbols
                ItemNode.Nodes.Add("", "Loading...", 3)
            Loop
        End Using

        FetchTwData = True
        GoTo L1
ErrorHandler:

        sMsg = "Error #" & Err.Number & " - " & Err.Description
        MsgBox(sMsg, MsgBoxStyle.Critical, "FetchTWData()")
L1:
        Me.Cursor = SaveCursor
    End Function

	''' <summary>
	''' LoadInitialSearch acts only on the first activation of this instance, but msXmlBuff is
	''' cleared on every activation. A confirmed result must therefore be read through RetXML before
	''' the form is activated again.
	''' </summary>
	Private Sub frmDrugs_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If IsInitializing Then
            Exit Sub
        End If

        LoadInitialSearch()

		msXmlBuff = ""

	End Sub


	''' <summary>
	''' Search stays disabled until TextChanged sees usable text, and OK stays disabled until a leaf
	''' is selected. When Init asked to hide Cancel, OK takes over Cancel's position.
	''' </summary>
	Private Sub frmDrugs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        SetTabOrder()
        CenterForm(Me)

		cmdSearch.Enabled = False

		If mbLockFlag Then
			Exit Sub
		End If

        ' Brand name is the fallback when Init checked neither of the other options.
        If Not optGenerics.Checked AndAlso Not optBrNameAndGenerics.Checked Then
            optBrName.Checked = True
        End If
        cmdOK.Enabled = False

        'Initialize return string 
        msXmlBuff = ""

        If mbHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If

    End Sub

    ''' <summary>
    ''' Static locals in an instance method are kept per instance, so this runs at most once per
    ''' form. It searches only when txtName already has text, such as a default name passed to Init.
    ''' LockWindowUpdate(0) then releases any redraw lock.
    ''' </summary>
    Private Sub LoadInitialSearch()
        Static mbWillBeActivated As Boolean
        If mbWillBeActivated Then
            Exit Sub
        End If

        mbWillBeActivated = True

        SetLockFlag()
        If Len(txtName.Text) > 0 Then
            OnUserSearch()
        End If

        ReleaseLockFlag()

        LockWindowUpdate(0)

    End Sub

	''' <summary>
	''' OK is enabled only for childless nodes, so double-clicking a name node with children does
	''' nothing.
	''' </summary>
	Private Sub tvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tvwItems.DoubleClick
		If cmdOK.Enabled Then
			Call cmdOK_Click(cmdOK, New System.EventArgs())
		End If
	End Sub

	''' <summary>
	''' Name nodes always start with a placeholder child, so only nodes without children, such as
	''' medication leaves, enable OK.
	''' </summary>
	Private Sub tvwItems_NodeClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvwItems.NodeMouseClick
		Dim selNode As TreeNode
		selNode = eventArgs.Node
		If selNode Is Nothing Then
			cmdOK.Enabled = False
		Else
			cmdOK.Enabled = selNode.GetNodeCount(False) = 0
		End If

	End Sub

	Private Sub tvwItems_AfterSelect(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwItems.AfterSelect
		If eventArgs.Node Is Nothing Then
			cmdOK.Enabled = False
		Else
			cmdOK.Enabled = eventArgs.Node.GetNodeCount(False) = 0
		End If
	End Sub

	''' <summary>
	''' Search is enabled for any non-empty text except a lone "*".
	''' </summary>
	Private Sub txtName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtName.TextChanged
        If IsInitializing Then
            Exit Sub
        End If

        If Len(txtName.Text) > 0 And Not txtName.Text = "*" Then
            cmdSearch.Enabled = True
        Else
            cmdSearch.Enabled = False
        End If
	End Sub

	''' <summary>
	''' Marks the form busy, disables it and switches to the given cursor (wait by default). It
	''' returns the cursor that was active before the switch.
	''' </summary>
	Private Function SetLockFlag(Optional ByRef NewMousePointer As Cursor = Nothing) As Cursor
		If IsNothing(NewMousePointer) Then
			NewMousePointer = Cursors.WaitCursor
		End If
		mbLockFlag = True
		Me.Enabled = False
		SetLockFlag = Me.Cursor
		Me.Cursor = NewMousePointer
	End Function

	''' <summary>
	''' Assigns whatever cursor is passed in; called with no argument, it assigns Nothing.
	''' </summary>
	Private Sub ReleaseLockFlag(Optional ByRef OldMousePointer As Cursor = Nothing)
		Me.Enabled = True
		mbLockFlag = False
        Me.Cursor = OldMousePointer
    End Sub


	''' <summary>
	''' LockWindowUpdate on the tree handle suppresses redraw while nodes are removed.
	''' mbLockExpandFlag is forced True during the clear and then restored, so the clear cannot
	''' trigger AddMeds and the caller's setting survives.
	''' </summary>
	Private Sub ClearTree()
		LockWindowUpdate(tvwItems.Handle.ToInt32)
		Dim tmpexpandflag As Boolean
		tmpexpandflag = mbLockExpandFlag
		mbLockExpandFlag = True
		subDisplayClear(True)
		tvwItems.Nodes.Clear()
		subDisplayClear(False)
		mbLockExpandFlag = tmpexpandflag
		LockWindowUpdate(0)
	End Sub

	''' <summary>
	''' Resets to an empty tree and an empty name box in brand-name mode; emptying the text disables
	''' Search through TextChanged once initialization is over.
	''' </summary>
	Private Sub cmdClear_Click()
		ClearTree()
		txtName.Text = ""
		optBrName.Checked = True
	End Sub
	''' <summary>
	''' Children are loaded lazily on the first expansion unless a search or clear has set
	''' mbLockExpandFlag.
	''' </summary>
	Private Sub tvwItems_AfterExpand(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.TreeViewEventArgs) Handles tvwItems.AfterExpand
		Dim selNode As TreeNode
		selNode = eventArgs.Node

		If mbLockExpandFlag Then
			Exit Sub
		End If
		AddMeds(selNode)

	End Sub

    ''' <summary>
    ''' Returns False early when there is no client, no node or no child. When the first child is no
    ''' longer the "Loading..." placeholder, the node was already filled and the method returns True
    ''' without querying. Otherwise the node's mode picks a query on brand_name ('B') or
    ''' generic_name (anything else). The first row reuses the placeholder node and later rows are
    ''' appended as leaves. Example description for brand mode: X: 10 mg ORAL TABLET; generic mode
    ''' prefixes the generic name and puts (Brand Name: X) before it.
    ''' </summary>
    Private Function AddMeds(ByRef selNode As TreeNode) As Boolean
        Dim sCode As String = String.Empty
        Dim SaveCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        On Error GoTo ErrorHandler

        If mcDBClient Is Nothing Or selNode Is Nothing Then
            Exit Function
        End If

        If selNode.GetNodeCount(False) = 0 Then
            Exit Function
        End If
        ' BaseNode starts as the placeholder and is reassigned to each newly added leaf for later
        ' rows.
        Dim BaseNode = selNode.FirstNode
        If BaseNode.Text <> "Loading..." Then
            AddMeds = True
            GoTo ExitProc
        End If

        Call ExtractItemData(selNode.Tag, "mode", sCode, "", "", "", "")

        Dim sSQL As String
        Dim sName As String
        Dim sDose As String
        Dim sRtn As String
        Dim sNdc As String
        Dim sRoute As String
        Dim sBrandName As String

        If sCode = "B" Then
            sSQL = "SELECT " & vbCrLf &
                "{fn Concat( " & vbCrLf &
                "  {fn Concat( brand_name,': ')}, " & vbCrLf &
                "      {fn Concat( " & vbCrLf &
                "             {fn Concat( " & vbCrLf &
                "                 {fn Concat( " & vbCrLf &
                "                           {fn IfNull(dose, ' ')}, " & vbCrLf &
                "                           ' ' " & vbCrLf &
                "                           )}, " & vbCrLf &
                "                  {fn Concat( " & vbCrLf &
                "                        {fn IfNull(route_desc,' ')}, " & vbCrLf &
                "                           ' ' " & vbCrLf &
                "                      )} " & vbCrLf &
                "               )},  " & vbCrLf &
                "                  {fn Concat( " & vbCrLf &
                "                      {fn IfNull(dose_form_desc, ' ')}, " & vbCrLf &
                "                      ' ' " & vbCrLf &
                "                  )} " & vbCrLf &
                "      )} " & vbCrLf &
                "   )} description, " & vbCrLf &
                " ndc_id, dose, route_desc, brand_name " & vbCrLf &
                " FROM  fdb_med_single " & vbCrLf &
                " WHERE brand_name = '" & modUtilGlobal.LChangeFilterSpecialChars(selNode.Text) & "' "
        Else
            sSQL = "SELECT " & vbCrLf &
                "{fn Concat( " & vbCrLf &
                "  {fn Concat( generic_name,{fn Concat( ' (Brand Name: ',{fn Concat(brand_name, '): ')} )})}, " & vbCrLf &
                "      {fn Concat( " & vbCrLf &
                "             {fn Concat( " & vbCrLf &
                "                 {fn Concat( " & vbCrLf &
                "                           {fn IfNull(dose, ' ')}, " & vbCrLf &
                "                           ' ' " & vbCrLf &
                "                           )}, " & vbCrLf &
                "                  {fn Concat( " & vbCrLf &
                "                        {fn IfNull(route_desc,' ')}, " & vbCrLf &
                "                           ' ' " & vbCrLf &
                "                      )} " & vbCrLf &
                "               )},  " & vbCrLf &
                "                  {fn Concat( " & vbCrLf &
                "                      {fn IfNull(dose_form_desc, ' ')}, " & vbCrLf &
                "                      ' ' " & vbCrLf &
                "                  )} " & vbCrLf &
                "      )} " & vbCrLf &
                "   )} description, " & vbCrLf &
                " ndc_id, dose, route_desc,brand_name " & vbCrLf &
                " FROM  fdb_med_single " & vbCrLf &
                " WHERE generic_name = '" & modUtilGlobal.LChangeFilterSpecialChars(selNode.Text) & "' "
        End If

        Using rsData As New SmartDataReader(sSQL, mcDBClient)
            Dim nRow As Short = 0

            Do While rsData.Read()

                ' Only the first row overwrites the placeholder, and only its description is
                ' trimmed.
                If nRow = 0 Then
                    'Replace the "Loading..." child node
                    BaseNode.Text = Trim(CType(rsData.Item("description"), NGValue).ToString)
                    sNdc = CType(rsData.Item("ndc_id"), NGValue).ToString
                    sDose = CType(rsData.Item("dose"), NGValue).ToString
                    sRoute = CType(rsData.Item("route_desc"), NGValue).ToString
                    sRtn = CreateItemData("ndc_id", sNdc, "dose", sDose, "route_desc", sRoute)
                    sBrandName = CType(rsData.Item("brand_name"), NGValue).ToString
                    'Add brand name to xml
                    concat(sRtn, GetXMLToken(sBrandName, "brand_name"))
                    ' If no item data was built, the placeholder keeps its new text but gets no
                    ' Tag or medication icon.
                    If Len(sRtn) = 0 Then
                        GoTo Continue_Renamed
                    End If

                    BaseNode.Tag = sRtn
                    BaseNode.ImageIndex = MED_ICON
                    BaseNode.SelectedImageIndex = MED_ICON
                Else
                    'Allow Windows to process events
                    If (nRow Mod 10000) = 0 Then
                        System.Windows.Forms.Application.DoEvents()
                        SetLockFlag()
                    End If
                    sName = CType(rsData.Item("description"), NGValue).ToString
                    sNdc = CType(rsData.Item("ndc_id"), NGValue).ToString
                    sDose = CType(rsData.Item("dose"), NGValue).ToString
                    sRoute = CType(rsData.Item("route_desc"), NGValue).ToString
                    sRtn = CreateItemData("ndc_id", sNdc, "dose", sDose, "route_desc", sRoute)
                    sBrandName = CType(rsData.Item("brand_name"), NGValue).ToString
                    'Add brand name to xml
                    concat(sRtn, GetXMLToken(sBrandName, "brand_name"))

                    BaseNode = selNode.Nodes.Add("", sName, MED_ICON)
                    If BaseNode Is Nothing Then
                        GoTo Continue_Renamed
                    End If

                    BaseNode.Tag = sRtn
                End If

' Skipped rows still advance nRow, so the placeholder branch runs for the first row only.
Continue_Renamed:
                nRow = nRow + 1
            Loop

        End Using

        AddMeds = True
        GoTo ExitProc

ErrorHandler:
        Dim sMsg = "Error #" & Err.Number & " - " & Err.Description
        MsgBox(sMsg, MsgBoxStyle.Critical, "FetchTWData")

ExitProc:
        Me.Cursor = SaveCursor

    End Function

	''' <summary>
	''' Enter in the name box acts like Search, and Enter in the tree acts like OK, each only when
	''' that button is enabled.
	''' </summary>
	Private Sub frmDrugs_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		If KeyAscii = System.Windows.Forms.Keys.Return Then
			Dim sName As String

			sName = Me.ActiveControl.Name

			Select Case sName
				Case "txtName"
					If cmdSearch.Enabled Then
						Call cmdSearch_Click(cmdSearch, New System.EventArgs())
					End If

				Case "tvwItems"
					If cmdOK.Enabled Then
						Call cmdOK_Click(cmdOK, New System.EventArgs())
					End If

			End Select

		End If

		eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub

	''' <summary>
	''' The form hides only when ReturnData reports success; a failure keeps it open for another
	''' choice.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		'Return XML Code from selected Item
		Select Case ReturnData()
			Case OnOKResult.ngCANCEL, OnOKResult.ngFALSE
				Exit Sub
			Case Else
				Me.Hide()

		End Select
	End Sub

	''' <summary>
	''' Converts CreateDrugXML's Boolean into OnOKResult, with success mapping to ngTRUE.
	''' </summary>
	Private Function ReturnData() As OnOKResult
		Dim selNode As TreeNode
		selNode = tvwItems.SelectedNode

		Return IIf(CreateDrugXML(selNode), OnOKResult.ngTRUE, OnOKResult.ngFALSE)
	End Function

	''' <summary>
	''' The four tokens are read from the selected leaf's Tag. In data mode, the result is a Root
	''' holding a Rec, which contains a PK wrapping ndc_id followed by dose, route_desc and
	''' brand_name. In the other mode, Root holds a SQL element with a query for the rows matching
	''' this NDC, in the brand or generic description form of the parent's mode. msXmlBuff is
	''' written only on success. A missing selection fails at the first Tag read and lands in the
	''' error handler, which returns False.
	''' </summary>
	Private Function CreateDrugXML(ByRef selNode As TreeNode) As Boolean
		Dim sBrName As String
		Dim sDose As String
		Dim sRouteDesc As String
		Dim sKey As String = String.Empty

        On Error GoTo ErrorHandler

        Dim sXML As String
        Dim sRec As String
        Dim sPK As String
		Dim sSQL As String
		Dim sWhere As String
		Dim sRtn As String
		Dim sNDC As String

        sXML = GetOpenToken("Root", False)
		sNDC = ExtractXMLToken(selNode.Tag, "ndc_id", False)
		sDose = ExtractXMLToken(selNode.Tag, "dose", False)
		sRouteDesc = ExtractXMLToken(selNode.Tag, "route_desc", False)
		sBrName = ExtractXMLToken(selNode.Tag, "brand_name", False)
		sWhere = "ndc_id" & " = '" & sNDC & "'"
		If mRetMode = NGSearchDialogs.RETURN_MODE.ngReturnData Then
			sRec = GetOpenToken("Rec", False)
			sPK = GetOpenToken("PK", False)
			sRtn = GetXMLToken(sNDC, "ndc_id")
			AppendChild(sPK, sRtn)
			concat(sPK, GetCloseToken("PK", False))
			AppendChild(sRec, sPK)
            'Add dose and route_desc and brand name to xml
            sRtn = GetXMLToken(sDose, "dose") & GetXMLToken(sRouteDesc, "route_desc") & GetXMLToken(sBrName, "brand_name")
			AppendChild(sRec, sRtn)
			concat(sRec, GetCloseToken("Rec", False))
			AppendChild(sXML, sRec)
			concat(sXML, vbCrLf)
		Else
            ' The mode comes from the parent name node, because leaves carry only medication
            ' tokens in their Tag.
            Call ExtractItemData(selNode.Parent.Tag, "mode", sKey, "", "", "", "")
            If sKey = "B" Then
                sSQL = "SELECT " & vbCrLf &
                 "{fn Concat( " & vbCrLf &
                 "  {fn Concat( brand_name,': ')}, " & vbCrLf &
                 "      {fn Concat( " & vbCrLf &
                 "             {fn Concat( " & vbCrLf &
                 "                 {fn Concat( " & vbCrLf &
                 "                           {fn IfNull(dose, ' ')}, " & vbCrLf &
                 "                           ' ' " & vbCrLf &
                 "                           )}, " & vbCrLf &
                 "                  {fn Concat( " & vbCrLf &
                 "                        {fn IfNull(route_desc,' ')}, " & vbCrLf &
                 "                           ' ' " & vbCrLf &
                 "                      )} " & vbCrLf &
                 "               )},  " & vbCrLf &
                 "                  {fn Concat( " & vbCrLf &
                 "                      {fn IfNull(dose_form_desc, ' ')}, " & vbCrLf &
                 "                      ' ' " & vbCrLf &
                 "                  )} " & vbCrLf &
                 "      )} " & vbCrLf &
                 "   )} description, " & vbCrLf &
                 " ndc_id, dose, route_desc " & vbCrLf &
                 " FROM  fdb_med_single " & vbCrLf &
                 " WHERE " & sWhere & vbCrLf &
                 " ORDER BY description "
            Else
                sSQL = "SELECT " & vbCrLf &
                 "{fn Concat( " & vbCrLf &
                 "  {fn Concat( generic_name,{fn Concat( ' (Brand Name: ',{fn Concat(brand_name, '):')} )})}, " & vbCrLf &
                 "      {fn Concat( " & vbCrLf &
                 "             {fn Concat( " & vbCrLf &
                 "                 {fn Concat( " & vbCrLf &
                 "                           {fn IfNull(dose, ' ')}, " & vbCrLf &
                 "                           ' ' " & vbCrLf &
                 "                           )}, " & vbCrLf &
                 "                  {fn Concat( " & vbCrLf &
                 "                        {fn IfNull(route_desc,' ')}, " & vbCrLf &
                 "                           ' ' " & vbCrLf &
                 "                      )} " & vbCrLf &
                 "               )},  " & vbCrLf &
                 "                  {fn Concat( " & vbCrLf &
                 "                      {fn IfNull(dose_form_desc, ' ')}, " & vbCrLf &
                 "                      ' ' " & vbCrLf &
                 "                  )} " & vbCrLf &
                 "      )} " & vbCrLf &
                 "   )} description, " & vbCrLf &
                 " ndc_id, dose, route_desc " & vbCrLf &
                 " FROM  fdb_med_single " & vbCrLf &
                 " WHERE " & sWhere & vbCrLf &
                 " ORDER BY description "
            End If

			sRtn = GetXMLToken(sSQL, "SQL")

            AppendChild(sXML, sRtn)
        End If

        concat(sXML, GetCloseToken("Root", False))

        msXmlBuff = sXML
        CreateDrugXML = True
        Exit Function

ErrorHandler:
        MsgBox("Error #" & Err.Number & " - " & Err.Description, MsgBoxStyle.Critical, "CreateMedXML()")
        Exit Function
    End Function

    ''' <summary>
    ''' True shows the trvClear placeholder and hides and disables the tree; False reverses this, so
    ''' calls are made in pairs around long work.
    ''' </summary>
    Private Sub subDisplayClear(ByRef pbolShow As Boolean)
		trvClear.Visible = pbolShow
		tvwItems.Visible = Not pbolShow
		tvwItems.Enabled = Not pbolShow
	End Sub

	''' <summary>
	''' With Cancel hidden, closing the window runs the OK path so a selection is still captured.
	''' The original Cancel value is written back, so the close itself is never blocked here.
	''' </summary>
	Private Sub frmDrugs_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

		If Not cmdCancel.Visible Then
			Call cmdOK_Click(cmdOK, New System.EventArgs())
		End If

        eventArgs.Cancel = Cancel
	End Sub
End Class
