' Runs a provider search dialog that shows matches for name, description, specialty and location,
' practice or enterprise criteria, and returns the chosen providers as an XML string through
' RetXML. The caller calls Init first to hand over the database client, the modes, the enabled
' criteria, any prior result XML and optional criteria collections, and then shows the form. Load
' rebuilds the selected list from that XML, lays out only the enabled controls and fills the
' combos. A search joins the filter from GetDynamicFilter to a base query for the current system,
' and FetchData fills the results list. Pressing OK with a selection clears mbCancel, so
' FormClosing then builds the XML from the selected list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Text
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Shared.CmnDlgs.NGSearchDialogs
Imports GalraNo.Core
Imports GalraNo.Data

''' <summary>
''' Form state is kept in the module fields below, and Init must set them before Load runs, because
''' Load reads the modes, flags and XML buffer.
''' </summary>
Friend Class frmProvider
	Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------
    Private msarrLocation() As String
    ''' <summary>
    ''' Id array kept in step with cboPract by PopulateCbx, so GetSelCbxItemData can turn the chosen
    ''' combo entry into a practice id.
    ''' </summary>
    Private msarrPractice() As String
    ''' <summary>
    ''' Id array kept in step with cboEnterpr, filled and read in the same way as the practice and
    ''' location arrays.
    ''' </summary>
    Private msarrEnterprice() As String
    '------------------------------------------------------------------------------------------

    '5/21/04 Combo sized and re-aligned
    '3/23/05 Added functionality to exclude existing nextmd providers from search
    '11/2/2006 Added checkbox for Rendering and Resized controls
    '11/27/2006 Added ExcludeExistingBRILELIXProviders property
    '3/29/2007 Added check for CURRENT_SYSTEM.ngBRILELIX to mSelMode in Init
    '11/7/2008 Added FormClosing() for closing events


    'Search constants
    Private Const MAIN_TOP_OFFSET As Short = 120
    Private Const MAIN_LEFT_OFFSET As Short = 90
    Private Const TOP_OFFSET As Short = 90
    Private Const LEFT_OFFSET As Short = 75
    Private Const MAIN_OFFSET As Short = 75

    ''' <summary>
    ''' True while SetLockFlag has the form disabled during a search or a bulk move; Load returns
    ''' early when it finds the flag set.
    ''' </summary>
    Private mbLockFlag As Boolean
    ''' <summary>
    ''' The WHERE condition from the latest search, kept so MoveAllToSelLst can run the same
    ''' criteria again when every result is copied to the selected list.
    ''' </summary>
    Private msLastUsrSrchFilter As String

    ''' <summary>
    ''' Handed to each new DatabaseClient that CreateDBCient makes when the connection has dropped.
    ''' </summary>
    Private mInstanceMgr As New InstanceMgr("NGCmnDlgs")
    ''' <summary>
    ''' Connection used by every query; FetchData replaces it through CreateDBCient whenever
    ''' IsConnected is false.
    ''' </summary>
    Private mcDBClient As DatabaseClient
    ''' <summary>
    ''' Data source name taken from the client in Init, so a lost connection can be opened again.
    ''' </summary>
    Private msDSN As String
    ''' <summary>
    ''' On entry it holds the caller's earlier result XML, from which Load restores the selection;
    ''' on exit it holds the new result XML, or an empty string when nothing was chosen.
    ''' </summary>
    Private msXmlBuff As String

    ''' <summary>
    ''' Passed to CreateXML to choose the shape of the returned XML.
    ''' </summary>
    Private mRetMode As NGSearchDialogs.RETURN_MODE
    ''' <summary>
    ''' Single or multiple selection; Init forces single selection in BRILELIX mode whatever the
    ''' caller passed.
    ''' </summary>
    Private mSelMode As NGSearchDialogs.SELECTION_MODE
    ''' <summary>
    ''' Picks the base queries, the table prefix used in filters, the visible fields and the window
    ''' title.
    ''' </summary>
    Private mCurrSystem As SearchUsers.CURRENT_SYSTEM

    ''' <summary>
    ''' The location combo is shown and filled only when this is set; when it is clear, a non-empty
    ''' mcolLoc supplies the location filter instead.
    ''' </summary>
    Private mbSrchByLocation As Boolean
    ''' <summary>
    ''' Same rule as the location flag, applied to the practice combo and mcolPract.
    ''' </summary>
    Private mbSrchByPractice As Boolean
    ''' <summary>
    ''' Controls whether the rendering and referring checkboxes are shown; when clear they are
    ''' hidden and unchecked.
    ''' </summary>
    Private mbSrchByReffering As Boolean
    ''' <summary>
    ''' Same rule as the location flag, applied to the enterprise combo and mcolEnterpr.
    ''' </summary>
    Private mbSrchByEnterprise As Boolean
    ''' <summary>
    ''' Controls whether the specialty row is shown.
    ''' </summary>
    Private mbSrchBySpecialty As Boolean

    ''' <summary>
    ''' Set again on every GetDynamicFilter call, so it tells whether the latest search really
    ''' applied the exclusion condition.
    ''' </summary>
    Private mbExcludeExistingBRILELIXProviders As Boolean

    ''' <summary>
    ''' Caller-owned criteria collections: Load empties them, each search adds the chosen combo item
    ''' unless its Id is already a key, and when a combo is disabled its collection becomes an IN
    ''' filter.
    ''' </summary>
    Private mcolPract As Practices
    Private mcolLoc As Locations
    Private mcolEnterpr As Enterprises

    ''' <summary>
    ''' Stays True from Init until OK is pressed with at least one selected item; FormClosing builds
    ''' the result XML only when it is False.
    ''' </summary>
    Private mbCancel As Boolean


    ''' <summary>
    ''' Reports the value GetDynamicFilter last set, which is True only for an NG search run with
    ''' the exclusion checkbox checked, not simply the value passed to Init.
    ''' </summary>
    Public ReadOnly Property ExcludeExistingBRILELIXProviders() As Boolean
        Get
            ' Reads the flag as it stood after the most recent search.
            ExcludeExistingBRILELIXProviders = mbExcludeExistingBRILELIXProviders
        End Get
    End Property

    ''' <summary>
    ''' Read by the caller after the dialog closes; it is empty after OK with no selection, and the
    ''' incoming XML is emptied in single select mode.
    ''' </summary>
    Public ReadOnly Property RetXML() As String
        Get
            ' Returns the shared buffer that Init, Load, cmdOK_Click and CreateProvXML all write.
            RetXML = msXmlBuff
        End Get
    End Property

    '/*
    'Parameters:
    'cDBConn               -       handle to DB connection
    'sXML                  -        XML string which will contain search results after call
    'ReturnMode            -       search result return mode (ngReturnList, ngReturnIDList, ngReturnData)
    'SelectionMode         -      multiple/single selection mode
    'CurrMode              -        current GalraNo mode (ngPatientMode, ngClinicianMode)
    'bSrchByLocation       -        enable/disable searching by location
    'bSrchByPractice       -        enable/disable searching by practice
    'bSrchByReffering      -        enable/disable searching reffering / rendering physicians
    'bSrchByEnterprise     -        enable/disable searching by enterprise
    'bSrchBySpecialty      -        enable/disable searching by specialty
    '*/
    Public Sub Init(ByRef cDBClient As DatabaseClient, ByRef sXML As String, Optional ByRef RetMode As NGSearchDialogs.RETURN_MODE = NGSearchDialogs.RETURN_MODE.ngReturnData, Optional ByRef SelMode As NGSearchDialogs.SELECTION_MODE = NGSearchDialogs.SELECTION_MODE.ngMultipleSelect, Optional ByRef CurrSystem As SearchUsers.CURRENT_SYSTEM = SearchUsers.CURRENT_SYSTEM.ngNG, Optional ByRef bSrchByLocation As Boolean = True, Optional ByRef bSrchByPractice As Boolean = True, Optional ByRef bSrchByReffering As Boolean = True, Optional ByRef bSrchByEnterprise As Boolean = True, Optional ByRef bSrchBySpecialty As Boolean = True, Optional ByRef bExcludeExistingBRILELIXProviders As Object = False, Optional ByRef colPract As Practices = Nothing, Optional ByRef colLoc As Locations = Nothing, Optional ByRef colEnterpr As Enterprises = Nothing, Optional ByRef bHideCancelBtn As Boolean = False)
        ' A missing client raises error 2010 before any other state is set, so the form cannot run
        ' without a connection.
        If Not cDBClient Is Nothing Then
            mcDBClient = cDBClient
            msDSN = cDBClient.DataSourceName
        Else
            Err.Raise(2010, "frmProvider.Init", "Connection was not initialized.") 'raised when connection is uninitialized
        End If

        ' Concatenating with an empty string turns a Nothing argument into an empty string, so
        ' later Len calls and XML parsing see a real string.
        sXML = sXML & ""
        ' Defaults to cancelled, so closing by any route other than OK with a selection returns no
        ' new XML.
        mbCancel = True
        ' Keeps the incoming XML; in multiple select mode Load pulls SQL out of it to restore the
        ' earlier selection.
        msXmlBuff = sXML

        mRetMode = RetMode

        mCurrSystem = CurrSystem
        ' In BRILELIX mode the selection is always single, which also hides the selected list and
        ' the move buttons in ResizeWindow.
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            mSelMode = NGSearchDialogs.SELECTION_MODE.ngSingleSelect
        Else
            mSelMode = SelMode
        End If

        mbSrchByLocation = bSrchByLocation
        mbSrchByPractice = bSrchByPractice
        mbSrchByReffering = bSrchByReffering
        mbSrchByEnterprise = bSrchByEnterprise
        mbSrchBySpecialty = bSrchBySpecialty
        ' In BRILELIX mode the exclusion checkbox is disabled, and GetDynamicFilter applies that
        ' condition only in NG mode anyway.
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            chkExcludeExisting.Enabled = False
        Else
            ' The argument is declared Object, so with Option Strict Off it is converted to
            ' Boolean at run time here.
            If bExcludeExistingBRILELIXProviders Then
                chkExcludeExisting.CheckState = CheckState.Checked
            End If
        End If

        ' When Cancel is hidden, OK moves into its place so no gap is left where Cancel was.
        If bHideCancelBtn Then
            cmdCancel.Visible = False
            cmdOK.Left = cmdCancel.Left
        End If

        ' The collections are kept by reference, so Load's RemoveAll and the Add calls in
        ' OnUserSearch change the caller's own objects.
        mcolPract = colPract
        mcolLoc = colLoc
        mcolEnterpr = colEnterpr
    End Sub


    'UPGRADE_WARNING: Event cmdAllFromSelected.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdAllFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllFromSelected.Click
        ' Empties the whole selected list and then refreshes the count label.
        lvwSelItems.Items.Clear()
        UpdateSelItemsCount()
    End Sub

    'UPGRADE_WARNING: Event cmdAllToSelected.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdAllToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAllToSelected.Click
        Dim nSelCount As Short

        ' With no results there is nothing to copy, so the limit check and lock are skipped.
        If lvwItems.Items.Count = 0 Then Return
        nSelCount = lvwSelItems.Items.Count

        ' The limit is checked against the full result count plus the items already selected,
        ' before any row is added.
        If SrchDlgsAux.ExceedsSelectionLimit(lvwItems.Items.Count, nSelCount) Then Return
        ' The form is disabled while the provider query runs again, and it is enabled again only
        ' after the move has finished.
        SetLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The duplicate check is on only when the selected list already has items; an empty list
        ' cannot hold duplicates, so that cost is saved.
        MoveAllToSelLst((nSelCount > 0))

        ReleaseLockFlag()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    'UPGRADE_WARNING: Event cmdCancel.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closing with mbCancel still True means FormClosing skips ReturnData and the buffer stays
        ' as it was.
        Me.Close()
    End Sub

    'UPGRADE_WARNING: Event cmdClear.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ' Only the results and the text and combo criteria are cleared; the selected list and the
        ' checkboxes keep their state.
        lvwItems.Items.Clear()

        txtDesc.Text = ""
        txtFName.Text = ""
        txtLName.Text = ""
        txtSpec.Text = ""
        cboPract.SelectedIndex = -1
        cboEnterpr.SelectedIndex = -1
        cboLocation.SelectedIndex = -1
    End Sub

    'UPGRADE_WARNING: Event cmdFromSelected.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdFromSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFromSelected.Click
        ' Removes the focused selected item and moves focus to the row above it; for example,
        ' removing index 3 moves focus to index 2, and removing index 0 leaves no focused row.
        Dim lIdx As Short
        With lvwSelItems
            If Not .FocusedItem Is Nothing Then
                lIdx = .FocusedItem.Index
                .Items.RemoveAt(lIdx)
                lIdx = lIdx - 1
                If lIdx >= 0 Then
                    .FocusedItem = .Items.Item(lIdx)
                    .FocusedItem.EnsureVisible()
                End If
            End If
            ' Focus goes back to the selected list only if it is enabled, because Focus on a
            ' disabled control has no effect.
            If .Enabled Then .Focus()
        End With
        ' RemoveItems runs on the selected list after the focused row has already been removed,
        ' and the count label is refreshed last.
        RemoveItems(lvwSelItems)
        UpdateSelItemsCount()
    End Sub

    'UPGRADE_WARNING: Event cmdOK.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim oNewItem As System.Windows.Forms.ListViewItem
        ' In single select mode the selected list is hidden, so the focused result row is copied
        ' into it here, with its Tag, to be what OK returns.
        If mSelMode = SELECTION_MODE.ngSingleSelect AndAlso Not lvwItems.FocusedItem Is Nothing Then
            lvwSelItems.Items.Clear()
            oNewItem = lvwSelItems.Items.Add(lvwItems.FocusedItem.Text, 0)
            oNewItem.Tag = lvwItems.FocusedItem.Tag
        End If
        ' An empty selection clears the buffer and leaves mbCancel True, so the caller gets an
        ' empty RetXML and FormClosing builds nothing.
        If lvwSelItems.Items.Count = 0 Then
            msXmlBuff = ""
        Else
            mbCancel = False
        End If

        Me.Close()
    End Sub

    'Fills msXmlBuff string with active selected items
    Private Sub ReturnData()
        ' The XML is built only when something is selected, so an empty list leaves msXmlBuff
        ' untouched here.
        If lvwSelItems.Items.Count > 0 Then CreateProvXML()
    End Sub

    'UPGRADE_WARNING: Event cmdSearch.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSearch.Click
        ' The form stays disabled while OnUserSearch queries the database, which blocks further
        ' clicks during the fetch.
        SetLockFlag()
        OnUserSearch()
        ReleaseLockFlag()

        ' Focus moves to the results only after ReleaseLockFlag enables the form again, because a
        ' disabled form cannot take focus.
        lvwItems.Focus()
    End Sub

    'UPGRADE_WARNING: Event cmdToSelected.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdToSelected_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdToSelected.Click
        Dim lSelIdx As Integer 'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC0AE7B25F"'
        Dim oItem As System.Windows.Forms.ListViewItem
        Dim oNewItem As System.Windows.Forms.ListViewItem

        Dim lSelCount As Short

        ' The results list gets focus first, so FocusedItem below refers to that list.
        If lvwItems.Enabled Then lvwItems.Focus()

        '1 is because only one item from one list (all item list) can by moved each time
        lSelCount = 1
        ' The limit check runs before anything else changes, so a refused move leaves both lists
        ' and the lock flag as they were.
        If SrchDlgsAux.ExceedsSelectionLimit(lSelCount, lvwSelItems.Items.Count) Then Exit Sub

        ' With no rows highlighted, the first result row is used; otherwise the focused row is
        ' used.
        If lvwItems.Items.Count = 0 Then Exit Sub
        If lvwItems.SelectedItems.Count = 0 Then
            oItem = lvwItems.Items(0)
        Else
            oItem = lvwItems.FocusedItem
        End If

        ' Leaves before locking, so no path out of this method leaves the form disabled.
        If oItem Is Nothing Then Exit Sub

        SetLockFlag()

        lSelIdx = oItem.Index
        ' With zero or one highlighted rows, only the chosen row is copied, and it is skipped when
        ' FindLstItem finds its Tag already in the selected list (it returns -1 when absent).
        If lvwItems.SelectedItems.Count < 2 Then
            'if no items from multiple items are selected, then only focused item will be moved
            If SrchDlgsAux.FindLstItem(lvwSelItems, "", "", oItem.Tag) = -1 Then
                oNewItem = lvwSelItems.Items.Add(oItem.Text, 0)
                oNewItem.Tag = oItem.Tag
            End If

            'Focus first item
            If lSelIdx < lvwItems.Items.Count - 1 Then
                lvwItems.FocusedItem = lvwItems.Items.Item(lSelIdx + 1)

                lvwItems.Items.Item(lSelIdx).Selected = False
                lvwItems.Items.Item(lSelIdx + 1).Selected = True
                lvwItems.FocusedItem.EnsureVisible()
            End If
        Else
            'multiple selected items
            MoveSelectedItems(lvwItems, lvwSelItems)
        End If

        ' The count label is refreshed before the form is enabled again.
        UpdateSelItemsCount()
        ReleaseLockFlag()
        lvwItems.Focus()
    End Sub

    'UPGRADE_WARNING: Event frmProvider.KeyPress may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmProvider_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Enter is routed by the active control's name, so renaming a control silently breaks
        ' these shortcuts.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Return Then 'Enter key
            Select Case Me.ActiveControl.Name
                ' Enter in any search field runs the search, but only while the Search button is
                ' enabled.
                Case "txtLName", "txtFName", "chkReferring", "chkRendering", "txtSpec", "cboEnterpr", "cboPract", "cboLocation", "txtDesc", "chkExcludeExisting"
                    If (cmdSearch.Enabled) Then cmdSearch_Click(cmdSearch, New System.EventArgs())
                ' Enter in the selected list acts as OK.
                Case "lvwSelItems"
                    cmdOK_Click(cmdOK, New System.EventArgs())
                ' Enter on a focused result adds it in multiple select mode, or confirms it as the
                ' answer in single select mode.
                Case "lvwItems"
                    If lvwItems.FocusedItem IsNot Nothing Then
                        If mSelMode = SELECTION_MODE.ngMultipleSelect Then
                            cmdToSelected_Click(cmdToSelected, New System.EventArgs())
                        Else
                            cmdOK_Click(cmdOK, New System.EventArgs())
                        End If
                    End If
            End Select
        End If

        ' The key is written back unchanged; Handled is set only when the character code is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    'UPGRADE_WARNING: Event lvwItems.DoubleClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub lvwItems_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwItems.DoubleClick
        ' A double click confirms the row in single select mode and adds it to the selection in
        ' multiple select mode.
        If mSelMode = SELECTION_MODE.ngSingleSelect Then
            cmdOK_Click(cmdOK, New System.EventArgs())
        Else
            cmdToSelected_Click(cmdToSelected, New System.EventArgs())
        End If
    End Sub

    'UPGRADE_WARNING: Event frmProvider.KeyDown may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmProvider_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Delete acts only while the selected list is the active control; it removes that list's
        ' focused item.
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.Delete And Me.ActiveControl.Name = "lvwSelItems" Then
            cmdFromSelected_Click(cmdFromSelected, New System.EventArgs())
        End If
    End Sub

    'UPGRADE_WARNING: Event frmProvider.Load may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmProvider_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim sSQL As String
        Dim sErrMsg As String

        ' The tab order is set before the lock check, so it is fixed even when the rest of Load is
        ' skipped.
        SetTabOrder()

        'If form load is locked then return
        If mbLockFlag Then Exit Sub

        'Loading buffer (if any) to selected items listview
        If mSelMode = SELECTION_MODE.ngMultipleSelect Then
            ' In multiple select mode, SQL held in the incoming XML is run again to rebuild the
            ' earlier selection, skipping duplicates and showing sErrMsg if the query fails.
            sSQL = SrchDlgsAux.ExtractSQLFromXML(msXmlBuff, False)
            If Len(sSQL) Then
                sErrMsg = "Unable to load previous search result!"
                FetchData(sSQL, lvwSelItems, , True, sErrMsg)
            End If
        End If

        ' The count label is refreshed after the restore, so it shows the restored item count.
        UpdateSelItemsCount()

        'If Form is used as a single selection form then msXmlBuff doesn't need to be initialized
        If mSelMode = SELECTION_MODE.ngSingleSelect Then msXmlBuff = ""

        'This sub will resize window, hide unused controls and align them
        ResizeWindow()

        ' No selected row starts focused, so Delete or Enter cannot act on a row the user did not
        ' pick.
        lvwSelItems.FocusedItem = Nothing

        ' The window title depends on the current system.
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            Me.Text = "NextMD Provider Search"
        Else
            Me.Text = "Provider Search"
        End If

        ' Each enabled combo is filled from its query, with ids going into the matching array; if
        ' a fill fails, the jump skips the remaining combos, the HideSelection setting and
        ' centering.
        If mbSrchByLocation Then
            If Not SrchDlgsAux.PopulateCbx(mcDBClient, GetLocationSQL(), "location_id", "location_name", cboLocation, msarrLocation, True) Then GoTo Exit_Init
            ' No combo entry starts chosen, so a first search is not narrowed by location.
            If cboLocation.Items.Count > 0 Then cboLocation.SelectedIndex = -1
            'Remove previous selection criteria
            If Not mcolLoc Is Nothing Then mcolLoc.RemoveAll()
        End If

        ' The practice combo is loaded the same way and also starts with no entry chosen.
        If mbSrchByPractice Then
            If Not SrchDlgsAux.PopulateCbx(mcDBClient, GetPracticeSQL(), "practice_id", "practice_name", cboPract, msarrPractice, True) Then GoTo Exit_Init
            If cboPract.Items.Count > 0 Then cboPract.SelectedIndex = -1
            'Remove previous selection criteria
            If Not mcolPract Is Nothing Then mcolPract.RemoveAll()
        End If

        ' The enterprise combo is loaded the same way and also starts with no entry chosen.
        If mbSrchByEnterprise Then
            If Not SrchDlgsAux.PopulateCbx(mcDBClient, GetEnterpriseSQL(), "enterprise_id", "enterprise_name", cboEnterpr, msarrEnterprice, True) Then GoTo Exit_Init
            If cboEnterpr.Items.Count > 0 Then cboEnterpr.SelectedIndex = -1
            'Remove previous selection criteria
            If Not mcolEnterpr Is Nothing Then mcolEnterpr.RemoveAll()
        End If

        ' The selected list hides its highlight when another control has focus.
        lvwSelItems.HideSelection = True
        ' Centering runs only when every enabled combo filled without error.
        CenterForm(Me)
Exit_Init:
    End Sub


    '3rd parameter for the call to FetchData should contain query which will execute count of results first
    'it is a performance option to protect from huge data load (ie > 1,000,000 records)
    Private Function FetchData(ByRef sSQL As String, ByRef pLst As System.Windows.Forms.ListView, Optional ByRef sCountSQL As String = "", Optional ByRef bCheckExisting As Boolean = False, Optional ByRef sErrMsg As String = "") As Boolean
        Dim sMsg As String
		'UPGRADE_NOTE: MsgBoxStyle was upgraded to VbMsgBoxStyle. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="DFCDE711-9694-47D7-9C50-45A99CD8E91E"'
        Dim iBtn As MsgBoxStyle
		Dim iRowCount As Integer
		'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC0AE7B25F"'
		Dim iCount As Integer
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC0AE7B25F"'
        Dim oItem As System.Windows.Forms.ListViewItem

        Dim sId As String
        Dim LstTagItem As String
        Dim sIDFieldName As String
        Dim sDisplay As String

        ' Returns True after a full load and also when the user declines a large load; it stays
        ' False only when the error handler runs.
        FetchData = False

        ' The caller's cursor is saved so EXIT_HANDLER can restore it on every path, including
        ' errors.
        Dim lstPtrSave As System.Windows.Forms.Cursor
        lstPtrSave = Me.Cursor

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        On Error GoTo ERROR_HANDLER

        ' The count pass runs only when sCountSQL is non-empty; the count itself wraps sSQL as a
        ' derived table, so the count text only switches the check on.
        If Len(sCountSQL) > 0 Then
            Dim countSql As String = "SELECT Count(*) rowsCount FROM ( " & vbCrLf & sSQL & " ) temp"
            ' A dropped connection is replaced first; CreateDBCient disposes the old client.
            If Not mcDBClient.IsConnected Then mcDBClient = CreateDBCient(msDSN)
            Using reader As SmartDataReader = New SmartDataReader(countSql, mcDBClient)
                ' Each row overwrites iRowCount, so the last row read supplies the count.
                Do While reader.Read()
                    iRowCount = CInt(reader.Item("rowsCount").GetString())
                Loop
            End Using
            ' More than 10000 rows brings up a Yes/No question prompt (4 + 32); for example, 25000
            ' rows asks, while 10000 exactly does not.
            If iRowCount > 10000 Then
                sMsg = "There are " & CStr(iRowCount) & " results for specified search criteria." & vbNewLine & "Loading may take a long time." & vbNewLine & "Would you like to continue?"
                ' Declining returns True with the list untouched, so callers treat it as an
                ' ordinary finish.
                If MsgBox(sMsg, 4 + 32, "Search criteria") = vbNo Then
                    FetchData = True
                    GoTo EXIT_HANDLER
                End If
            End If
        End If

        ' The ordering is appended to the caller's variable as well (ByRef), so sSQL must end in a
        ' WHERE condition or join and must not already contain ORDER BY.
        sSQL = sSQL & " order by prov_data,prov_id "
        iCount = 0
        If Not mcDBClient.IsConnected Then mcDBClient = CreateDBCient(msDSN)
        Using mcmDataReader As New SmartDataReader(sSQL, mcDBClient)
            Do While mcmDataReader.Read()
                iCount = iCount + 1

                ' Every 10000th row pumps pending window messages to keep the window painting,
                ' then sets the wait cursor again.
                If iCount Mod 10000 = 0 Then
                    Application.DoEvents()
                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                End If

                sDisplay = mcmDataReader.Item("prov_data").ToString()
                ' Rows with an empty display text are reported in a message box and are not added.
                If Len(sDisplay) = 0 Then
                    ' Debug here
                    MsgBox("Invalid Provider ID:" & mcmDataReader.Item("prov_id").ToString() & " :" & sDisplay)
                    Continue Do
                End If

                ' With bCheckExisting, a row is skipped when its provider_id token already matches
                ' a Tag in the target list.
                If bCheckExisting Then
                    If SrchDlgsAux.FindLstItem(pLst, "", "", GetXMLToken(mcmDataReader.Item("prov_id").ToString(), "provider_id")) <> -1 Then Continue Do
                End If
                sId = mcmDataReader.Item("prov_id").ToString()
                sIDFieldName = "provider_id"

                ' The Tag holds the provider_id token that duplicate checks compare and that
                ' CreateXML reads from the selected list.
                LstTagItem = GetXMLToken(sId, sIDFieldName)

                oItem = pLst.Items.Add(sDisplay, 0)
                oItem.Tag = LstTagItem
            Loop
        End Using

        FetchData = True
        GoTo EXIT_HANDLER

' A caller-supplied message uses the information icon; otherwise a critical box shows only the
' error number and text, and both paths then fall through to restore the cursor.
ERROR_HANDLER:
        If Len(sErrMsg) > 0 Then
            sMsg = sErrMsg & vbCrLf & "Error #" & CStr(Err.Number) & " - " & Err.Description
            iBtn = vbInformation
        Else
            sMsg = "Error #" & CStr(Err.Number) & " - " & Err.Description
            iBtn = vbCritical
        End If
        MsgBox(sMsg, iBtn, "FetchData")


EXIT_HANDLER:
        Me.Cursor = lstPtrSave
    End Function

    'Resize window according to search parameters choice
    Public Sub ResizeWindow()
        ' Lays out a left column of text fields and a right column of combos and checkboxes,
        ' hiding disabled ones, then sizes the frame and the two lists to fit; positions are
        ' worked in twips and converted back to pixels.
        Dim ctrl As System.Windows.Forms.Control
        Dim lNewHeight As Object
        Dim lLeftNew As Object
        Dim lLeftOffset As Object
        Dim lLeftOffset2 As Object
        Dim lCbxLeft As Object
        Dim lTopOffset As Short
        Dim lShift As Short
        Dim iCount As Short

        'Get visible controls count in the first column
        iCount = Math.Abs(CInt(mbSrchByLocation)) + Math.Abs(CInt(mbSrchByPractice)) + Math.Abs(CInt(mbSrchByEnterprise)) + Math.Abs(CInt(mbSrchBySpecialty)) 'number of visible controls

        ' The left column's label and field x positions come from the last name row.
        lLeftOffset = PixelsToTwipsX(lblLName.Left)
        lLeftOffset2 = PixelsToTwipsX(txtLName.Left)

        ' The right column's label and combo x positions come from the practice label and combo.
        lLeftNew = PixelsToTwipsX(lblPract.Left) 'it is more reliable to use this label as an indent
        lCbxLeft = PixelsToTwipsX(cboPract.Left) 'left margin of the search control

        ' The gap between the last name and first name boxes becomes the spacing for every row;
        ' for example, a last name box spanning 300 to 585 twips with first name at 675 gives a
        ' gap of 90.
        lTopOffset = PixelsToTwipsY(txtFName.Top) - (PixelsToTwipsY(txtLName.Top) + PixelsToTwipsY(txtLName.Height))
        lNewHeight = PixelsToTwipsY(txtFName.Top) + PixelsToTwipsY(txtFName.Height) + lTopOffset

        ' The description row is placed only in NG mode; in BRILELIX mode it is hidden and the
        ' next row takes its place.
        If mCurrSystem <> SearchUsers.CURRENT_SYSTEM.ngBRILELIX Then
            lblDesc.SetBounds(TwipsToPixelsX(lLeftOffset), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            txtDesc.SetBounds(TwipsToPixelsX(lLeftOffset2), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

            lNewHeight = PixelsToTwipsY(txtDesc.Top) + PixelsToTwipsY(txtDesc.Height) + lTopOffset
        Else
            lblDesc.Visible = False
            txtDesc.Visible = False
        End If
        ' The specialty row is placed only when specialty search is enabled.
        If mbSrchBySpecialty Then
            lblSpec.SetBounds(TwipsToPixelsX(lLeftOffset), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            txtSpec.SetBounds(TwipsToPixelsX(lLeftOffset2), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            lNewHeight = PixelsToTwipsY(txtSpec.Top) + PixelsToTwipsY(txtSpec.Height) + lTopOffset
        Else
            lblSpec.Visible = False
            txtSpec.Visible = False
        End If
        ' The exclusion checkbox sits below the last visible left column row.
        chkExcludeExisting.SetBounds(TwipsToPixelsX(lLeftOffset2), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

        ' ctrl tracks the lowest placed control, which decides the frame height.
        ctrl = chkExcludeExisting
        ' The right column starts again at the top row, level with the last name label.
        lNewHeight = PixelsToTwipsY(lblLName.Top)

        ' Each enabled combo row is stacked one gap below the previous one; disabled rows are
        ' hidden and take no space.
        If mbSrchByLocation Then
            lblLocations.SetBounds(TwipsToPixelsX(lLeftNew), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            cboLocation.SetBounds(TwipsToPixelsX(lCbxLeft), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

            lNewHeight = PixelsToTwipsY(cboLocation.Top) + PixelsToTwipsY(cboLocation.Height) + lTopOffset
            If CtrlBottom(lblLocations) > CtrlBottom(ctrl) Then ctrl = lblLocations
        Else
            lblLocations.Visible = False 'hide lable
            cboLocation.Visible = False 'hide combobox
        End If

        If mbSrchByPractice Then
            lblPract.SetBounds(TwipsToPixelsX(lLeftNew), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            cboPract.SetBounds(TwipsToPixelsX(lCbxLeft), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

            lNewHeight = PixelsToTwipsY(cboPract.Top) + PixelsToTwipsY(cboPract.Height) + lTopOffset
            If CtrlBottom(lblPract) > CtrlBottom(ctrl) Then ctrl = lblPract
        Else
            lblPract.Visible = False
            cboPract.Visible = False
        End If

        If mbSrchByEnterprise Then
            lblEnterpr.SetBounds(TwipsToPixelsX(lLeftNew), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            cboEnterpr.SetBounds(TwipsToPixelsX(lCbxLeft), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

            lNewHeight = PixelsToTwipsY(cboEnterpr.Top) + PixelsToTwipsY(cboEnterpr.Height) + lTopOffset
            If CtrlBottom(lblEnterpr) > CtrlBottom(ctrl) Then ctrl = lblEnterpr
        Else
            lblEnterpr.Visible = False
            cboEnterpr.Visible = False
        End If

        'if all combos are hidden then resize text fields
        If Not (mbSrchByLocation Or mbSrchByPractice Or mbSrchByEnterprise) Then
            lShift = PixelsToTwipsX(cmdSearch.Left) - (CtrlRight(txtFName) + (PixelsToTwipsX(txtFName.Left) - CtrlRight(lblFName)))
            'Resize the text fields by width of the hidden combos plus empty space between
            txtFName.Width = TwipsToPixelsX(PixelsToTwipsX(txtFName.Width) + lShift)
            txtLName.Width = txtFName.Width
            txtDesc.Width = txtFName.Width
            ' Rendering and referring checkboxes then start level with the exclusion checkbox
            ' instead of below the combos.
            lNewHeight = PixelsToTwipsY(chkExcludeExisting.Top)
        End If


        ' The rendering and referring checkboxes are stacked in the right column, and their label
        ' sits left of them with the same padding as between the practice label and combo.
        If mbSrchByReffering Then
            'If searching by rendering provider or referring, then add rendering options
            chkRendering.SetBounds(TwipsToPixelsX(lCbxLeft), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)

            'Padding between Referring and rendering doc
            lShift = PixelsToTwipsX(cboPract.Left) - CtrlRight(lblPract)
            'Referring radio button
            lblRendRef.SetBounds(TwipsToPixelsX(PixelsToTwipsX(chkRendering.Left) - lShift - PixelsToTwipsX(lblRendRef.Width)), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            lNewHeight = PixelsToTwipsY(chkRendering.Top) + PixelsToTwipsY(chkRendering.Height) + lTopOffset
            chkReferring.SetBounds(TwipsToPixelsX(lCbxLeft), TwipsToPixelsY(lNewHeight), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
            If CtrlBottom(chkReferring) > CtrlBottom(ctrl) Then ctrl = chkReferring
        Else
            ' Hidden checkboxes are also unchecked, so GetDynamicFilter adds no provider type
            ' condition for them.
            lblRendRef.Visible = False
            chkRendering.Visible = False
            chkReferring.Visible = False
            chkRendering.CheckState = CheckState.Unchecked
            chkReferring.CheckState = CheckState.Unchecked
        End If

        ' The Clear button also counts, so the frame always encloses it.
        If CtrlBottom(cmdClear) > CtrlBottom(ctrl) Then ctrl = cmdClear

        'resize frame window
        lNewHeight = CtrlBottom(ctrl) + (2 * lTopOffset)
        With fraSrch
            .SetBounds(.Left, .Top, .Width, TwipsToPixelsY(lNewHeight - PixelsToTwipsY(.Top)))
        End With

        ' Both lists start one gap below the frame and keep their old bottom edge; for example, a
        ' list at 2000 with height 3000 moved to 1800 becomes 3200 high.
        lNewHeight = lNewHeight + lTopOffset

        'position listbox controls
        With lvwItems
            .SetBounds(.Left, TwipsToPixelsY(lNewHeight), .Width, TwipsToPixelsY(PixelsToTwipsY(.Height) + PixelsToTwipsY(.Top) - lNewHeight))
        End With

        With lvwSelItems
            .SetBounds(.Left, TwipsToPixelsY(lNewHeight), .Width, TwipsToPixelsY(PixelsToTwipsY(.Height) + PixelsToTwipsY(.Top) - lNewHeight))
        End With
        'Resize window to the minimal size
        If mSelMode <> SELECTION_MODE.ngMultipleSelect Then
            ''center list view
            With lvwItems
                .SetBounds(.Left, .Top, Me.fraSrch.Width, .Height)
                .Columns(0).Width = .Width
            End With

            lvwSelItems.Visible = False
            lblSelItmsNum.Visible = False
            'hide buttons that are not required for the single selection mode
            cmdAllToSelected.Visible = False
            cmdToSelected.Visible = False
            cmdFromSelected.Visible = False
            cmdAllFromSelected.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Tab order runs down the left column, then through the combos and checkboxes, then the
    ''' buttons.
    ''' </summary>
    Private Sub SetTabOrder()

        cmdCancel.TabIndex = 17
        cmdOK.TabIndex = 16
        cmdAllFromSelected.TabIndex = 15
        cmdFromSelected.TabIndex = 14
        cmdToSelected.TabIndex = 13
        cmdAllToSelected.TabIndex = 12
        cmdClear.TabIndex = 11
        cmdSearch.TabIndex = 10
        chkReferring.TabIndex = 9
        chkRendering.TabIndex = 8
        txtSpec.TabIndex = 7
        cboEnterpr.TabIndex = 6
        cboPract.TabIndex = 5
        cboLocation.TabIndex = 4
        chkExcludeExisting.TabIndex = 3
        txtDesc.TabIndex = 2
        txtFName.TabIndex = 1
        txtLName.TabIndex = 0

    End Sub

    'Script to retrieve location data source
    Private Function GetLocationSQL() As String
        ' Lists locations not marked deleted; the name and id columns match the field names
        ' PopulateCbx is given in Load.
        Dim sSQL As String
        sSQL = "SELECT location_name,location_id FROM location_mstr WHERE delete_ind <> 'Y' "

        GetLocationSQL = sSQL
    End Function

    'Script to retrieve practice data source
    Private Function GetPracticeSQL() As String
        ' Lists practices not marked deleted for the practice combo.
        Dim sSQL As String
        sSQL = "SELECT practice_name,practice_id FROM practice " & vbCrLf & "WHERE delete_ind <> 'Y' "

        GetPracticeSQL = sSQL
    End Function

    'Script to retrieve enterprise data source
    Private Function GetEnterpriseSQL() As String
        ' Lists enterprises not marked deleted for the enterprise combo.
        Dim sSQL As String
        sSQL = "SELECT enterprise_name,enterprise_id FROM enterprise " & vbCrLf & "WHERE delete_ind <> 'Y' "

        GetEnterpriseSQL = sSQL
    End Function

    ''' <summary>
    ''' Runs one search: builds the filter, picks the base and count queries for the system, records
    ''' combo choices in the caller's collections, and fills the results list.
    ''' </summary>
    Private Function OnUserSearch() As Boolean
        Dim cPractObj As NGPractice
        Dim cLocObj As NGLocation
        Dim cEnterprObj As NGEnterprise

        ' Without a client it returns False and leaves the results list as it is.
        If mcDBClient Is Nothing Then Exit Function

        Dim sText As String, sCountTextSQL As String
        Dim sSQL As String, sIFilter As String

        sCountTextSQL = String.Empty

        sSQL = GetSQLOrder() 'select filter to limit data returned

        'define if XML is required for SQL query or regular list is in use
        sIFilter = GetDynamicFilter()
        'Saving last user search filter
        msLastUsrSrchFilter = sIFilter

        'should insert filter keys for search results information
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sText = SelectNGProvSQL(sCountTextSQL)
        Else
            sText = SelectBRILELIXProvSQL(sCountTextSQL)
        End If

        'save criteria
        cPractObj = New NGPractice
        cLocObj = New NGLocation
        cEnterprObj = New NGEnterprise

        ' The filter is attached after WHERE on both queries, and the combo choices are recorded
        ' only when a filter exists.
        If Len(sIFilter) > 0 Then
            Concat3(sText, "WHERE ", sIFilter)
            Concat3(sCountTextSQL, "WHERE ", sIFilter)

            ' An Id already present as a key is not added again, so repeated searches with the
            ' same practice keep one entry.
            If (mbSrchByPractice And Len(cboPract.Text) > 0) And Not mcolPract Is Nothing Then
                'Add search criteria to collection
                cPractObj.Id = SrchDlgsAux.GetSelCbxItemData(cboPract, msarrPractice)
                cPractObj.PractName = cboPract.Text
                'check that object doesn't already exist in collection
                If mcolPract.ExistingKey(CStr(cPractObj.Id)) = False Then
                    'add object with unique key
                    mcolPract.Add(cPractObj)
                End If
                cPractObj = Nothing
            End If
            If (mbSrchByLocation And Len(cboLocation.Text) > 0) And Not mcolLoc Is Nothing Then
                'Add search criteria to collection
                cLocObj.Id = SrchDlgsAux.GetSelCbxItemData(cboLocation, msarrLocation)
                cLocObj.LocationName = cboLocation.Text
                'check that object doesn't already exist in collection
                If mcolLoc.ExistingKey(CStr(cLocObj.Id)) = False Then
                    'add object with unique key
                    mcolLoc.Add(cLocObj)
                End If
                cLocObj = Nothing
            End If
            If (mbSrchByEnterprise And Len(cboEnterpr.Text) > 0) And Not mcolEnterpr Is Nothing Then
                'Add search criteria to collection
                cEnterprObj.Id = SrchDlgsAux.GetSelCbxItemData(cboEnterpr, msarrEnterprice)
                cEnterprObj.EnterprName = cboEnterpr.Text
                'check that object doesn't already exist in collection
                If mcolEnterpr.ExistingKey(CStr(cEnterprObj.Id)) = False Then
                    'add object with unique key
                    mcolEnterpr.Add(cEnterprObj)
                End If
                cEnterprObj = Nothing
            End If

        End If

        'Fill list of all providers for user selected search criteria
        lvwItems.Items.Clear()
        OnUserSearch = FetchData(sText, lvwItems, sCountTextSQL)

        ' The first result is focused and highlighted, so Enter or the move button acts on it
        ' straight away.
        If lvwItems.Items.Count Then
            'Set focus to first element in all items list
            lvwItems.FocusedItem = lvwItems.Items.Item(0)
            lvwItems.Items.Item(0).Selected = True
        End If
    End Function

    ''' <summary>
    ''' Both branches give the same ORDER BY text.
    ''' </summary>
    Private Function GetSQLOrder() As String
        Dim sSQL As String

        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sSQL = " ORDER BY last_name"
        Else
            sSQL = " ORDER BY last_name"

        End If

        GetSQLOrder = sSQL
    End Function

    ''' <summary>
    ''' Builds a WHERE condition with parts joined by AND, always starting with the provider table's
    ''' delete_ind = 'N' test and then adding whichever inputs are filled.
    ''' </summary>
    Private Function GetDynamicFilter() As String
        Dim sText As String
        Dim sElem As String
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC0AE7B25F"'
        Dim sTempElem As String
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC0AE7B25F"'
        Dim sProvTable As String

        'Create filter keys
        sText = String.Empty
        sElem = String.Empty
        sTempElem = String.Empty

        ' can use one of the following prefixes:
        '"provider_practice_mstr.", "provider_mstr.", "NLs." and "NPs."
        sProvTable = CStr(IIf(mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngBRILELIX, "brilelix_provider", "provider_mstr"))

        'we are searching only for non deleted providers
        sElem = sProvTable & ".delete_ind = 'N'"
        If sText.Length = 0 Then
            concat(sText, sElem)
        Else
            concat3(sText, " AND ", sElem)
        End If

        sElem = String.Empty
        ' A value containing % is used as the pattern itself; otherwise % is appended for a prefix
        ' match, so smi gives LIKE 'smi%' and %son gives LIKE '%son'.
        sTempElem = LChangeFilterSpecialChars((txtLName.Text))
        If sTempElem.Length > 0 Then
            If strfind(sTempElem, "%", 1) <> -1 Then
                sElem = "{fn LCase(" & sProvTable & ".last_name)}  LIKE '" & sTempElem & "'" & vbCrLf
            Else
                sElem = "{fn LCase(" & sProvTable & ".last_name)}  LIKE '" & sTempElem & "%'" & vbCrLf
            End If
            If sText.Length = 0 Then
                sText = sElem
            Else
                concat3(sText, " AND ", sElem)
            End If
        End If
        sTempElem = LChangeFilterSpecialChars((txtFName.Text))
        If sTempElem.Length > 0 Then
            If strfind(sTempElem, "%", 1) <> -1 Then
                sElem = "{fn LCase(" & sProvTable & ".first_name)}  LIKE '" & sTempElem & "'" & vbCrLf
            Else
                sElem = "{fn LCase(" & sProvTable & ".first_name)}  LIKE '" & sTempElem & "%'" & vbCrLf
            End If
            If sText.Length = 0 Then
                sText = sElem
            Else
                concat3(sText, " AND ", sElem)
            End If
        End If

        sTempElem = LChangeFilterSpecialChars((txtDesc.Text))
        If sTempElem.Length > 0 Then
            If strfind(sTempElem, "%", 1) <> -1 Then
                sElem = "{fn LCase(" & sProvTable & ".description)}  LIKE '" & sTempElem & "'" & vbCrLf
            Else
                sElem = "{fn LCase(" & sProvTable & ".description)}  LIKE '" & sTempElem & "%'" & vbCrLf
            End If
            If sText.Length = 0 Then
                sText = sElem
            Else
                concat3(sText, " AND ", sElem)
            End If
        End If

        ' Specialty, the practice, location and enterprise joins, and the provider type test apply
        ' only in NG mode.
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            ' A specialty value matches if either of the two specialty code columns matches, and
            ' the OR pair is wrapped in brackets so the outer AND joins stay correct.
            sTempElem = LChangeFilterSpecialChars((txtSpec.Text))
            If sTempElem.Length > 0 Then
                If strfind(sTempElem, "%", 1) <> -1 Then
                    sElem = "({fn LCase(" & sProvTable & ".specialty_code_1)}  LIKE '" & sTempElem & "'" & vbCrLf _
                    & " OR {fn LCase(" & sProvTable & ".specialty_code_2)}  LIKE '" & sTempElem & "')" & vbCrLf
                Else
                    sElem = "({fn LCase(" & sProvTable & ".specialty_code_1)}  LIKE '" & sTempElem & "%'" & vbCrLf _
                    & " OR {fn LCase(" & sProvTable & ".specialty_code_2)}  LIKE '" & sTempElem & "%')" & vbCrLf
                End If
                If sText.Length = 0 Then
                    sText = sElem
                Else
                    concat3(sText, " AND ", sElem)
                End If
            End If

            sTempElem = GetLocationFilter()
            If sTempElem.Length > 0 Then
                If sText.Length = 0 Then
                    sText = sTempElem
                Else
                    concat3(sText, " AND ", sTempElem)
                End If
            End If

            sTempElem = GetPracticeFilter()
            If sTempElem.Length > 0 Then
                If sText.Length = 0 Then
                    sText = sTempElem
                Else
                    concat3(sText, " AND ", sTempElem)
                End If
            End If

            sTempElem = GetEntrprFilter()
            If sTempElem.Length > 0 Then
                If sText.Length = 0 Then
                    sText = sTempElem
                Else
                    concat3(sText, " AND ", sTempElem)
                End If
            End If

            ' Provider type is filtered only when exactly one box is checked: referring alone
            ' gives 'Y', rendering alone gives 'N', and both or neither add nothing.
            If Not (chkRendering.CheckState = CheckState.Checked And chkReferring.CheckState = CheckState.Checked) Then
                If chkReferring.CheckState = CheckState.Checked Then
                    sElem = " provider_type_referring_ind = 'Y'"
                    If sText.Length = 0 Then
                        concat(sText, sElem)
                    Else
                        concat3(sText, " AND ", sElem)
                    End If
                End If
                If chkRendering.CheckState = CheckState.Checked Then
                    sElem = " provider_type_referring_ind = 'N'"
                    If sText.Length = 0 Then
                        concat(sText, sElem)
                    Else
                        concat3(sText, " AND ", sElem)
                    End If
                End If
            End If

        Else
            ' In BRILELIX mode the combo filters use the join aliases NLs, NPs and ESx from
            ' SelectBRILELIXProvSQL, so those aliases must stay in step.
            sTempElem = GetCbxFilter(cboLocation, mbSrchByLocation, mcolLoc, msarrLocation, "NLs.location_id")
            If sTempElem.Length > 0 Then
                If sText.Length = 0 Then
                    sText = sTempElem
                Else
                    concat3(sText, " AND ", sTempElem)
                End If
            End If

            sTempElem = GetCbxFilter(cboPract, mbSrchByPractice, mcolPract, msarrPractice, "NPs.practice_id")
            If sTempElem.Length > 0 Then
                If sText.Length = 0 Then
                    sText = sTempElem
                Else
                    concat3(sText, " AND ", sTempElem)
                End If
            End If

            sTempElem = GetCbxFilter(cboEnterpr, mbSrchByEnterprise, mcolEnterpr, msarrEnterprice, "ESx.enterprise_id")
            If sTempElem.Length > 0 Then
                If sText.Length = 0 Then
                    sText = sTempElem
                Else
                    concat3(sText, " AND ", sTempElem)
                End If
            End If
        End If

        ' Providers already present in the cross-reference table are left out; both ids are cast
        ' and stripped of dashes and braces before comparing, so the same id written with or
        ' without them still matches.
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG And chkExcludeExisting.CheckState = CheckState.Checked Then
            mbExcludeExistingBRILELIXProviders = True
            sElem = " NOT EXISTS (SELECT CAST(brilelix_prv_systemxref.provider_id AS VARCHAR(36)) " & vbCrLf & _
                    " FROM brilelix_prv_systemxref " & vbCrLf & _
                    " WHERE ID_TYPE = 'P' " & vbCrLf & _
                    " AND (brilelix_prv_systemxref.delete_ind = 'N' OR brilelix_prv_systemxref.delete_ind IS NULL)" & vbCrLf & _
                    " AND {FN REPLACE( {FN REPLACE( {FN REPLACE(CAST(" & sProvTable & ".provider_id AS CHAR(50)),'-','')},'{','')},'}','')} = " & _
                    "{FN REPLACE( {FN REPLACE( {FN REPLACE(CAST(brilelix_prv_systemxref.provider_id AS CHAR(50)),'-','')},'{','')},'}','')} ) "
            If sText.Length = 0 Then
                sText = sElem
            Else
                concat3(sText, " AND ", sElem)
            End If
        Else
            mbExcludeExistingBRILELIXProviders = False
        End If

        GetDynamicFilter = sText
    End Function

    Private Function GetPracticeFilter() As String
        ' The attending condition is added only when a practice condition exists, so an empty
        ' filter stays empty.
        GetPracticeFilter = GetCbxFilter(cboPract, mbSrchByPractice, mcolPract, msarrPractice, "provider_practice_mstr.practice_id")
        If Len(GetPracticeFilter) > 0 Then GetPracticeFilter = GetPracticeFilter + " AND provider_practice_mstr.attending_ind = 'Y'"
    End Function

    Private Function GetEntrprFilter() As String
        ' Filters on the enterprise table that SelectNGProvSQL joins when enterprise search is in
        ' use.
        GetEntrprFilter = GetCbxFilter(cboEnterpr, mbSrchByEnterprise, mcolEnterpr, msarrEnterprice, "enterprise.enterprise_id")
    End Function

    Private Function GetLocationFilter() As String
        ' Filters on the location table joined through provider_location_xref.
        GetLocationFilter = GetCbxFilter(cboLocation, mbSrchByLocation, mcolLoc, msarrLocation, "location_mstr.location_id")
    End Function

    'UPGRADE_WARNING: Dynamic array was upgraded to dynamic array. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="93AFDEF9-455B-4AEE-8009-0976F8DD84E8"'
    Private Function GetCbxFilter(ByRef cbx As System.Windows.Forms.ComboBox, ByRef bUseUsrSelection As Boolean, ByRef col As Object, ByRef sArr() As String, ByVal sClmnName As String) As String
        ' With the combo enabled, gives an equality test on the chosen id, or nothing when no
        ' entry is chosen, and the collection is ignored; with the combo disabled, gives an IN
        ' list of quoted Ids from the caller's collection.
        On Error GoTo ERROR_HANDLER

        Dim sSel As String
        'UPGRADE_WARNING: Dim has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC0AE7B25F"'
        Dim iIdx As Short
        Dim cList As sItemsList
        Dim vRes As Object

        GetCbxFilter = ""

        'Get selected data from combo
        If bUseUsrSelection Then
            ' Gives nothing when no entry is chosen, so an empty combo adds no condition.
            sSel = SrchDlgsAux.GetSelCbxItemData(cbx, sArr)
            If Len(sSel) > 0 Then
                GetCbxFilter = sClmnName & " = '" & sSel & "'" & vbCrLf
            Else
                Exit Function
            End If
        Else
            ' The collection is read from index 1 to Count, and each Id is quoted; for Ids 5 and 9
            ' the list items are '5' and '9', joined by sItemsList.
            If col Is Nothing Then Exit Function

            cList = New sItemsList
            cList.Init(False, True)
            For iIdx = 1 To col.Count
                vRes = col.Item(iIdx)
                sSel = "'" & vRes.Id & "'"
                cList.Add(sSel)
            Next iIdx
            sSel = cList.GetString
            cList = Nothing

            If Len(sSel) > 0 Then
                GetCbxFilter = sClmnName & " IN (" & sSel & ")"
            Else
                Exit Function
            End If
        End If

        Exit Function

' Errors are shown in a message box, and the function returns whatever text was built before the
' error.
ERROR_HANDLER:
        MsgBox("Error #" & CStr(Err.Number) & " - " & Err.Description, _
               MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly + _
               MsgBoxStyle.Critical, "GetCbxFilter()")
    End Function

    ''' <summary>
    ''' Builds the NG provider query: distinct providers shown as last name, first name and
    ''' description through ODBC escape functions, with joins added only for the criteria in use.
    ''' </summary>
    Private Function SelectNGProvSQL(ByRef sCountSQL As String) As String
        Dim sText As String

        sText = "SELECT  DISTINCT " & vbCrLf _
            & "provider_mstr.provider_id prov_id," _
            & "{fn concat({fn rtrim(provider_mstr.last_name)}, {fn concat(', ',{fn concat({fn rtrim(provider_mstr.first_name)},{fn concat(': ',provider_mstr.description)})})})} prov_data " & vbCrLf _
            & "FROM provider_mstr " & vbCrLf

        ' The count query counts distinct last names, and FetchData uses its content only as a
        ' switch for the count check.
        sCountSQL = "SELECT count(DISTINCT provider_mstr.last_name) rowsCount" & vbCrLf _
            & "FROM provider_mstr " & vbCrLf

        ' A join is added when its combo is enabled or the caller's collection holds entries,
        ' matching the two sources GetCbxFilter can filter on.
        If UsePracticeFilter() Then
            concat(sText, "LEFT JOIN provider_practice_mstr ON provider_mstr.provider_id = provider_practice_mstr.provider_id AND provider_practice_mstr.delete_ind = 'N' AND provider_mstr.delete_ind = 'N'" & vbCrLf _
                & "LEFT JOIN practice ON practice.practice_id = provider_practice_mstr.practice_id AND practice.delete_ind = 'N'   AND provider_practice_mstr.attending_ind = 'Y' " & vbCrLf)
            concat(sCountSQL, "LEFT JOIN provider_practice_mstr ON provider_mstr.provider_id = provider_practice_mstr.provider_id AND provider_practice_mstr.delete_ind = 'N' AND provider_mstr.delete_ind = 'N' " & vbCrLf _
                & "LEFT JOIN practice ON practice.practice_id = provider_practice_mstr.practice_id AND practice.delete_ind = 'N'  AND provider_practice_mstr.attending_ind = 'Y'" & vbCrLf)
        End If

        ' The enterprise join links through provider_practice_mstr.
        If UseEnterpriseFilter() Then
            concat(sText, "LEFT JOIN enterprise ON provider_practice_mstr.enterprise_id = enterprise.enterprise_id AND enterprise.delete_ind = 'N'" & vbCrLf)
            concat(sCountSQL, "LEFT JOIN enterprise ON provider_practice_mstr.enterprise_id = enterprise.enterprise_id AND  enterprise.delete_ind = 'N'" & vbCrLf)
        End If

        If UseLocationFilter() Then
            concat(sText, "LEFT JOIN provider_location_xref ON provider_location_xref.provider_id = provider_mstr.provider_id " _
                & "LEFT JOIN location_mstr ON provider_location_xref.location_id = location_mstr.location_id " & vbCrLf)
            concat(sCountSQL, "LEFT JOIN provider_location_xref ON provider_location_xref.provider_id = provider_mstr.provider_id " _
                & "LEFT JOIN location_mstr ON provider_location_xref.location_id = location_mstr.location_id " & vbCrLf)
        End If

        SelectNGProvSQL = sText
    End Function

    ''' <summary>
    ''' Builds the BRILELIX provider query shown as last name, first name and middle initial, with a
    ''' blank in place of any missing first name or initial, joined through the system
    ''' cross-references to enterprise, practice and location.
    ''' </summary>
    Private Function SelectBRILELIXProvSQL(ByRef sCountSQL As String) As String
        Dim sText As String

        sText = "SELECT " & vbCrLf _
         & "{fn Concat({fn rtrim(last_name)}, " & " " & vbCrLf _
         & "   {fn Concat(', ', " & vbCrLf _
         & "       {fn concat( " & vbCrLf _
         & "           {fn concat( " & vbCrLf _
         & "               {fn IfNull({fn rtrim(first_name)}, ' ')}, " & vbCrLf _
         & "               ' ' " & vbCrLf _
         & "           )}, " & vbCrLf _
         & "           {fn IfNull({fn rtrim(middle_initial)}, ' ')} " & vbCrLf _
         & "       )} " & vbCrLf _
         & "   )}  " & vbCrLf _
         & ")} prov_data, brilelix_provider.nx_provider_id prov_id " & vbCrLf _
         & "FROM " & vbCrLf _
         & " brilelix_provider INNER JOIN brilelix_prv_systemxref PSx " & vbCrLf _
         & " ON ( brilelix_provider.nx_provider_id = PSx.nx_provider_id AND (brilelix_provider.delete_ind is NULL or brilelix_provider.delete_ind = 'N') ) " & vbCrLf _
         & " INNER JOIN brilelix_enterprise_system_xref ESx " & vbCrLf _
         & " ON ( PSx.nx_system_id = ESx.nx_system_id AND (ESx.delete_ind is NULL or ESx.delete_ind = 'N') ) " & vbCrLf _
         & " INNER JOIN brilelix_practice_systemxref NPs  " & vbCrLf _
         & " on PSx.nx_system_id = NPs.nx_system_id " & vbCrLf _
         & " INNER JOIN brilelix_loc_systemxref NLs " & vbCrLf _
         & " ON PSx.nx_system_id = NLs.nx_system_id" & vbCrLf

        ' The count query has the same joins as the main query but no DISTINCT.
        sCountSQL = "SELECT " & vbCrLf _
        & "COUNT(last_name) rowsCount " & vbCrLf _
        & "FROM " & vbCrLf _
        & "brilelix_provider  INNER JOIN brilelix_prv_systemxref PSx " & vbCrLf _
        & "       ON ( brilelix_provider.nx_provider_id = PSx.nx_provider_id AND (brilelix_provider.delete_ind is NULL or brilelix_provider.delete_ind = 'N') ) " & vbCrLf _
        & "INNER JOIN brilelix_enterprise_system_xref ESx " & vbCrLf _
        & "      ON ( PSx.nx_system_id = ESx.nx_system_id AND (ESx.delete_ind is NULL or ESx.delete_ind = 'N') ) " & vbCrLf _
        & "INNER JOIN brilelix_practice_systemxref NPs " & vbCrLf _
        & "      on PSx.nx_system_id = NPs.nx_system_id " & vbCrLf _
        & " INNER JOIN brilelix_loc_systemxref NLs " & vbCrLf _
        & " ON PSx.nx_system_id = NLs.nx_system_id" & vbCrLf

        SelectBRILELIXProvSQL = sText
    End Function


    ''' <summary>
    ''' The flag is set before the form is disabled, so Load sees it set for the whole operation.
    ''' </summary>
    Private Sub SetLockFlag()
        mbLockFlag = True
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the form again and then clears the flag; every path that calls SetLockFlag calls
    ''' this before returning.
    ''' </summary>
    Private Sub ReleaseLockFlag()
        Me.Enabled = True
        mbLockFlag = False
    End Sub

    ''' <summary>
    ''' Rebuilds the base query with the saved filter from the last search and loads all matches
    ''' into the selected list, with no large-result prompt.
    ''' </summary>
    Private Function MoveAllToSelLst(ByRef bCheckExisting As Boolean) As Boolean
        Dim sErrMsg As String
        Dim sText As String
        Dim sOrderBy As String

        sErrMsg = String.Empty

        ' Without a client it returns False and does not fetch.
        If mcDBClient Is Nothing Then Exit Function

        sOrderBy = GetSQLOrder()
        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sText = SelectNGProvSQL(sErrMsg)
        Else
            sText = SelectBRILELIXProvSQL(sErrMsg)
        End If

        ' With no earlier search, the base query runs without a WHERE condition.
        If Len(msLastUsrSrchFilter) > 0 Then
            concat3(sText, "WHERE ", msLastUsrSrchFilter)
        End If

        ' bCheckExisting decides whether rows already in the selected list are skipped.
        MoveAllToSelLst = FetchData(sText, lvwSelItems, , True)

        UpdateSelItemsCount()
    End Function

    ''' <summary>
    ''' Hands the selected list, a query that ends in WHERE for the current system, and the return
    ''' mode to CreateXML, and stores the returned XML in msXmlBuff.
    ''' </summary>
    Private Function CreateProvXML() As Boolean
        Dim sSQL As String, sKeyFld As String
        Dim objPtr As System.Windows.Forms.Cursor

        objPtr = Me.Cursor
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        CreateProvXML = False

        If mCurrSystem = SearchUsers.CURRENT_SYSTEM.ngNG Then
            sSQL = "SELECT {fn concat({fn rtrim(last_name)}, {fn concat(', ',{fn concat({fn rtrim(first_name)},{fn concat(': ',description)})})})} prov_data, " & vbCrLf & "last_name, first_name, description, provider_id prov_id " & vbCrLf & "FROM provider_mstr " & vbCrLf & "WHERE "
            sKeyFld = "provider_id"
        Else
            sSQL = "SELECT last_name prov_data, nx_provider_id prov_id " & vbCrLf & "FROM brilelix_provider prov_id " & vbCrLf & "WHERE "
            sKeyFld = "nx_provider_id"
        End If

        ' The key name passed is provider_id in both modes, which matches the token FetchData
        ' writes into every Tag.
        msXmlBuff = SrchDlgsAux.CreateXML(mcDBClient, lvwSelItems, sSQL, "provider_id", mRetMode, "", "", False)

        ' Reports success only when the produced XML is non-empty.
        CreateProvXML = Len(msXmlBuff) > 0
    End Function

    ''' <summary>
    ''' The practice join is needed when the combo is enabled or the caller's collection already
    ''' holds practices.
    ''' </summary>
    Private Function UsePracticeFilter() As Boolean
        UsePracticeFilter = False

        If mbSrchByPractice Then
            UsePracticeFilter = True
        Else
            If Not mcolPract Is Nothing Then
                If mcolPract.Count > 0 Then
                    UsePracticeFilter = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same rule for location, deciding whether SelectNGProvSQL adds the location joins.
    ''' </summary>
    Private Function UseLocationFilter() As Boolean
        UseLocationFilter = False

        If mbSrchByLocation Then
            UseLocationFilter = True
        Else
            If Not mcolLoc Is Nothing Then
                If mcolLoc.Count > 0 Then
                    UseLocationFilter = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same rule for enterprise, deciding whether the enterprise join is added.
    ''' </summary>
    Private Function UseEnterpriseFilter() As Boolean
        UseEnterpriseFilter = False

        If mbSrchByEnterprise Then
            UseEnterpriseFilter = True
        Else
            If Not mcolEnterpr Is Nothing Then
                If mcolEnterpr.Count > 0 Then
                    UseEnterpriseFilter = True
                End If
            End If
        End If
    End Function

    'UPGRADE_WARNING: Event frmProvider.Closing may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub frmProvider_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close, whatever its cause, comes here, but the XML is built only after OK with a
        ' non-empty selection.
        Dim Cancel As Boolean = eventArgs.Cancel
        If Me.mbCancel = False Then
            Me.ReturnData()
        End If
    End Sub

    Private Sub UpdateSelItemsCount()
        ' Shows the current number of items in the selected list.
        lblSelItmsNum.Text = "Selected " & lvwSelItems.Items.Count & " items"
    End Sub

    ''' <summary>
    ''' The old client is disposed before the new one is created with the same instance manager; the
    ''' field is set here and also returned, so callers may assign it again.
    ''' </summary>
    Private Function CreateDBCient(ByVal strDsnName As String) As DatabaseClient
        If mcDBClient IsNot Nothing Then
            mcDBClient.Dispose()
        End If
        mcDBClient = New DatabaseClient(mInstanceMgr, strDsnName)
        Return (mcDBClient)
    End Function

End Class
