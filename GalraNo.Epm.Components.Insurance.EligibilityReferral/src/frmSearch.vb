' Runs a modal picker in which the user searches a code master table and builds a list of either
' ICD-CM diagnosis codes or CPT4 procedure codes, depending on Mode. A caller sets Mode, passes
' any existing selection through LoadDataList, calls Go, and afterwards reads Action, DataList and
' ListCount. On load the form styles its buttons and lays out lstSelectDiag for the mode. It then
' points mcSearch at txtSearch, lstItemList and tmrSearch with a query for the mode's table, and
' copies the stored rows into the selected list. Add and Remove move rows between the search
' results and the selected list under a per-mode limit, and OK writes the selected rows back into
' the mode's array for DataList to return.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Base
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Mode must be set before LoadDataList and Go, because the stored array and every handler branch
''' on miMode.
''' </summary>
Friend Class frmSearch
	Inherits NGEPMBaseForm

	''' <summary>
	''' Set to "OK" by the OK button, and to "CANCEL" by FormClosing when the close reason is None;
	''' exposed through Action.
	''' </summary>
	Private msUserAction As String
	''' <summary>
	''' Wrapper around lstSelectDiag; MMSetupListBoxes rebinds it to that control so its column and
	''' item calls act on the visible selected list.
	''' </summary>
	Private mclstSelectDiag As New ListBox.MITAREXListBox
	''' <summary>
	''' Drives the incremental search: once InitSearch has wired it to the form's controls and set
	''' its query, it reads txtSearch, fills lstItemList and uses tmrSearch.
	''' </summary>
	Private mcSearch As New Search.Search.MITAREXSearch(mcMisc, mcODBC)
	''' <summary>
	''' Holds a SearchType value; any other value makes Go show an error instead of the dialog.
	''' </summary>
	Private miMode As Short
	''' <summary>
	''' Count of selected rows: recounted from the list on load and on add, decremented on remove,
	''' and returned by ListCount.
	''' </summary>
	Private miCount As Short
	''' <summary>
	''' Selected ICD rows as tab-separated strings packed from index 0; the first empty slot ends
	''' the list when it is read back.
	''' </summary>
	Private masICD9() As Object
	''' <summary>
	''' Same layout as masICD9, for CPT4 rows.
	''' </summary>
	Private masCPT4() As Object
	''' <summary>
	''' When True, FormClosing leaves msUserAction untouched; Load resets it to False.
	''' </summary>
	Private mbForceUnload As Boolean
	''' <summary>
	''' Frees the native icon handle that Bitmap.GetHicon creates in MMProcessFormMode.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As System.IntPtr) As Boolean
	''' <summary>
	''' Values accepted through Mode: 0 selects ICD-CM and 1 selects CPT4.
	''' </summary>
	Private Enum SearchType
		mmModeICD9 = 0
		mmModeCPT4
	End Enum
	
	''' <summary>
	''' Stores the shared helpers before InitializeComponent; the Load handler and the search wiring
	''' read mcMisc and mcODBC later.
	''' </summary>
	Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oOdbc As Components.Odbc.NGEPMCDB, oPlaybook As MITAREXPlayBook, ByVal oSigEvents As MITAREXSigEvents)
        MyBase.New()
		
        mcMisc = oMisc
        mcODBC = oOdbc
        mcPlaybook = oPlaybook
        mcSigEvents = oSigEvents

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
	
	''' <summary>
	''' Lays out the selected-codes list for the mode: ICD rows have Code, Description and Type
	''' columns, CPT4 rows only Code and Description, matching the tab-separated lines cmdAdd
	''' builds. It also clears the list, so it has to run before MMProcessFormMode refills it.
	''' </summary>
	Private Sub MMSetupListBoxes()
		
		'UPGRADE_NOTE: Object mclstSelectDiag may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mclstSelectDiag = lstSelectDiag
        Select Case miMode
            Case SearchType.mmModeICD9
                With mclstSelectDiag
                    .SetDefault(lstSelectDiag)
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Clear()
                    .Columns = 3
                    .ColumnWidth(0) = 67
                    .ColumnWidth(1) = 207
                    .ColumnWidth(2) = 13
                    .ColumnText(0) = "Code"
                    .ColumnText(1) = "Description"
                    .ColumnText(2) = "Type"
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                End With
            Case SearchType.mmModeCPT4
                With mclstSelectDiag
                    .SetDefault(lstSelectDiag)
                    .MMMisc = mcMisc
                    .MMODBC = mcODBC
                    .Clear()
                    .Columns = 2
                    .ColumnWidth(0) = 67
                    .ColumnWidth(1) = 133
                    .ColumnText(0) = "Code"
                    .ColumnText(1) = "Description"
                    .SetHeader()
                    .RecalcHorizontalExtent()
                    .AutoRespond = False
                End With
            Case Else
                'nothing to do
        End Select
	End Sub
	
	''' <summary>
	''' Styles the four command buttons; Add and Remove get the "Right" and "Left" images, while OK
	''' and Cancel get none.
	''' </summary>
	Private Sub MMFormUseObjects()
		
		With mcMisc
			'Create our buttions so they have the new Look!
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdAdd. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Call MITAREXImages.SetupCommandButton(cmdAdd, "Right")
			
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdCancel. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Call MITAREXImages.SetupCommandButton(cmdCancel, "")
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdOK. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Call MITAREXImages.SetupCommandButton(cmdOK, "")
			
			'UPGRADE_WARNING: Couldn't resolve default property of object cmdRemove. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Call MITAREXImages.SetupCommandButton(cmdRemove, "Left")
		End With
		
	End Sub
	
	''' <summary>
	''' Starts the search for the mode, sets the captions and image, and loads the stored selection
	''' into the selected list. It then records the resulting row count in miCount.
	''' </summary>
	Private Sub MMProcessFormMode()
		
		Dim iCtr As Short
		
        Select Case miMode
            Case SearchType.mmModeICD9
                Call InitSearch()
                Call MITAREXImages.SetupCommandButton(imgDiag, "DIAGNOSIS")
                Call MITAREXImages.SetupImage(imgDiag, "DIAGNOSIS")
                Me.Text = "ICD-CM Search"
                _lblLabel_1.Text = "ICD-CM Codes"
                _lblLabel_2.Text = "Selected ICD-CM Codes"
                ' GetHicon makes an unmanaged handle that Icon.FromHandle does not own, so the
                ' icon is cloned into a managed copy before DestroyIcon releases the handle.
                ' Without the clone, the form icon would refer to a freed handle.
                Dim hIcon As System.IntPtr = CType(imgDiag.Image, System.Drawing.Bitmap).GetHicon
                Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
                DestroyIcon(hIcon)

                ' UBound needs masICD9 to be allocated, so LoadDataList must run in this mode
                ' before Go. Copying stops at the first empty or Nothing slot, since Nothing
                ' compares equal to an empty string here; for slots A, B, empty, C, only A and B
                ' are shown.
                For iCtr = 0 To UBound(masICD9)
                    If (masICD9(iCtr) <> vbNullString) Then
                        mclstSelectDiag.AddItem(CStr(masICD9(iCtr)), -333)
                    Else
                        Exit For
                    End If
                Next iCtr
            Case SearchType.mmModeCPT4
                Call InitSearch()
                Call MITAREXImages.SetupCommandButton(imgDiag, "NEEDLE")
                Call MITAREXImages.SetupImage(imgDiag, "NEEDLE")
                Me.Text = "CPT4 Search"
                _lblLabel_1.Text = "CPT4 Codes"
                _lblLabel_2.Text = "Selected CPT4 Codes"

                ' Same copy rule as the ICD branch; this branch leaves the form icon unchanged.
                For iCtr = 0 To UBound(masCPT4)
                    If (masCPT4(iCtr) <> vbNullString) Then
                        mclstSelectDiag.AddItem(CStr(masCPT4(iCtr)), -333)
                    Else
                        Exit For
                    End If
                Next iCtr
        End Select
		miCount = mclstSelectDiag.Items.Count
	End Sub
	
	''' <summary>
	''' Switches the search between mmSearchModeAny when checked and mmSearchModeBegin when
	''' unchecked, then returns focus to txtSearch so typing can continue.
	''' </summary>
	Private Sub chkSearch_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSearch.CheckStateChanged
		
		With mcSearch
			If chkSearch.CheckState = System.Windows.Forms.CheckState.Checked Then
				.SearchMode = .mmSearchModeAny
			Else
				.SearchMode = .mmSearchModeBegin
			End If
		End With
		
		If txtSearch.Visible Then txtSearch.Focus()
		
	End Sub
	
	''' <summary>
	''' Moves the highlighted search row into the selected list. It refuses with a message when the
	''' list already holds the mode's limit, when no search row is highlighted, or when column 0 of
	''' an existing row equals the chosen code.
	''' </summary>
	Private Sub cmdAdd_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.ClickEvent
		
		Dim iCsrLine As Short
		
		Dim sNewLine As String
		Dim iMaxListItems As Short
		Dim sMessage As String
		
		Dim iCtr As Short
		Dim sTempCode As String
		
		' Recounted from the list so the limit check sees any removals made since the last add.
		miCount = mclstSelectDiag.ListCount
		sMessage = String.Empty
        Select Case miMode
            Case SearchType.mmModeCPT4
                iMaxListItems = miCPT4sAllowed
                sMessage = "Only " & miCPT4sAllowed & " CPT codes allowed in single transaction."
            Case SearchType.mmModeICD9
                iMaxListItems = miDiagsAllowed
                sMessage = "Only " & miDiagsAllowed & " ICD codes allowed in single transaction."
        End Select
		' The limit is compared with the count before adding: with a limit of 12 and 12 rows, the
		' message shows and nothing is added. A Mode outside SearchType leaves iMaxListItems at 0,
		' so every add is refused.
		If (miCount >= iMaxListItems) Then
			Call mcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Information, "")
			Exit Sub
		End If
		
		'UpgradeWarning: Couldn't resolve default property of object mcSearch.ListIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		iCsrLine = mcSearch.ListIndex
		' A ListIndex below zero means nothing is highlighted in the search results.
		If iCsrLine < 0 Then
			Call mcMisc.ShowMessageBox("Please select a code.", MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If
		
        Select Case miMode
            Case SearchType.mmModeCPT4
                'UpgradeWarning: Couldn't resolve default property of object mcSearch.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                sTempCode = mcSearch.TextMatrix(iCsrLine, 0)
                ' Check for the existance of the line in the listbox
                For iCtr = 0 To (miCount - 1)
                    ' Duplicates are detected on the code column only, so the same code with a
                    ' different description is still rejected.
                    If (mclstSelectDiag.TextMatrix(iCtr, 0, Nothing) = sTempCode) Then
                        '      Display a message that this diag is already in the list
                        mcMisc.ShowMessageBox("This code is already in the selected list.", MsgBoxStyle.Information, "")
                        Exit Sub
                    End If
                Next iCtr
                ' A CPT4 row is the code and the trimmed description joined by a tab, matching the
                ' two columns set in MMSetupListBoxes; the new row is then highlighted.
                sNewLine = sTempCode & Chr(9) & Trim(mcSearch.TextMatrix(iCsrLine, 1))
                mclstSelectDiag.AddItem(sNewLine, -333)
                mclstSelectDiag.ListIndex = (mclstSelectDiag.ListCount - 1)
            Case SearchType.mmModeICD9
                'UpgradeWarning: Couldn't resolve default property of object mcSearch.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                sTempCode = mcSearch.TextMatrix(iCsrLine, 0)
                ' Check for the existance of the line in the listbox
                For iCtr = 0 To (miCount - 1)
                    'UPGRADE_WARNING: Couldn't resolve default property of object mclstSelectDiag.TextMatrix(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If (mclstSelectDiag.TextMatrix(iCtr, 0, Nothing) = sTempCode) Then
                        ' Display a message that this diag is already in the list
                        mcMisc.ShowMessageBox("This code is already in the selected list.", MsgBoxStyle.Information, "")
                        Exit Sub
                    End If
                Next iCtr
                ' ICD rows add the trimmed Type as a third tab-separated field, matching the three
                ' columns of the ICD layout.
                sNewLine = sTempCode & Chr(9) & _
                           Trim(mcSearch.TextMatrix(iCsrLine, 1)) & Chr(9) & _
                           Trim(mcSearch.TextMatrix(iCsrLine, 2))
                mclstSelectDiag.AddItem(sNewLine, -333)
                mclstSelectDiag.ListIndex = (mclstSelectDiag.ListCount - 1)
            Case Else
                ' do nothing
        End Select
		
		miCount = mclstSelectDiag.ListCount
		' Keeps the search cursor inside the results: when the count equals the old cursor, the
		' cursor steps back one, so a count of 5 and a cursor of 5 gives 4; otherwise it stays
		' where it was.
		mcSearch.ListIndex = IIf(mcSearch.ListCount = iCsrLine, iCsrLine - 1, iCsrLine)
		
		' Selects all text in txtSearch so the next typed code replaces the previous search.
		With txtSearch
			If .Visible Then
				.Focus()
				.SelectionStart = 0
				.SelectionLength = Len(.Text)
			End If
		End With
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Commits the selection. An empty list clears the mode's array and closes the form; otherwise
	''' every row is copied into a freshly sized array. msUserAction is set before either path
	''' closes the form.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim iCounter As Short
		
		msUserAction = "OK"
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		
		If (mclstSelectDiag.ListCount = 0) Then
            Select Case miMode
                Case SearchType.mmModeICD9
                    ' Array.Clear resets every slot to Nothing, so a caller reading DataList up to
                    ' the first empty slot sees no codes.
                    System.Array.Clear(masICD9, masICD9.GetLowerBound(0), masICD9.Length)
                Case SearchType.mmModeCPT4
                    System.Array.Clear(masCPT4, masCPT4.GetLowerBound(0), masCPT4.Length)
            End Select

			' Closing goes through cmdCancel_Click, then execution jumps to LalaLand and skips the
			' copy below.
			Call cmdCancel_Click(cmdCancel, New System.EventArgs())
			GoTo LalaLand
		End If
		
		mclstSelectDiag.ListIndex = 0
        Select Case miMode
            Case SearchType.mmModeICD9
                ' ReDim to the limit gives limit + 1 slots and discards the old contents, so rows
                ' removed in the dialog do not linger in later slots; a limit of 12 gives indices
                ' 0 to 12.
                ReDim masICD9(miDiagsAllowed)
                For iCounter = 0 To (mclstSelectDiag.ListCount - 1)
                    If (mclstSelectDiag.List(iCounter) <> vbNullString) Then
                        masICD9(iCounter) = mclstSelectDiag.List(iCounter)
                    Else
                        Exit For
                    End If
                Next iCounter
            Case SearchType.mmModeCPT4
                ReDim masCPT4(miCPT4sAllowed)
                For iCounter = 0 To (mclstSelectDiag.ListCount - 1)
                    If (mclstSelectDiag.List(iCounter) <> vbNullString) Then
                        masCPT4(iCounter) = mclstSelectDiag.List(iCounter)
                    Else
                        Exit For
                    End If
                Next iCounter
        End Select
		
' Shared exit for both paths; the wait cursor set at the top is restored after Close.
LalaLand: 
		Me.Close()
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Removes the highlighted selected row, then highlights the row above it, or the new first row
	''' when the top row was removed, so repeated removes walk up the list. With rows 0 to 4 and row
	''' 3 removed, row 2 is highlighted.
	''' </summary>
	Private Sub cmdRemove_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.ClickEvent
		
		Dim iCsrLine As Short
		
		'UpgradeWarning: Couldn't resolve default property of object mcLstSelectDiag.ListIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		iCsrLine = mclstSelectDiag.ListIndex
		' Nothing is highlighted, so there is nothing to remove.
		If iCsrLine < 0 Then Exit Sub
        Select Case miMode
            Case SearchType.mmModeICD9, SearchType.mmModeCPT4
                With mclstSelectDiag
                    '      Set the initial values for the next remove
                    .RemoveItem(.ListIndex, Nothing, False)
                    If (iCsrLine > 0) Then
                        .Selected(iCsrLine - 1) = True
                        'UPGRADE_WARNING: Couldn't resolve default property of object mclstSelectDiag.ListCount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    ElseIf (mclstSelectDiag.ListCount > 0) Then
                        .Selected(0) = True
                    End If
                    If lstSelectDiag.Visible Then lstSelectDiag.Focus()
                End With
                ' Decremented rather than recounted; cmdAdd and MMProcessFormMode recount from the
                ' list.
                miCount = miCount - 1
        End Select
    End Sub

    ''' <summary>
    ''' Order matters: buttons first, then the selected-list layout, which clears the list, then
    ''' MMProcessFormMode, which starts the search and refills the list from the stored array.
    ''' </summary>
    Private Sub frmSearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        mcMisc.SetFormDefaults(Me, True)

        Call SetTabOrder()

        Call MMFormUseObjects()
        Call MMSetupListBoxes()

        Call MMProcessFormMode()

        ' Cleared on every load, so FormClosing handles closes by their reason until something
        ' sets the flag again.
        mbForceUnload = False
        ' turn off the status bar
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

	''' <summary>
	''' Unless mbForceUnload is set, a close whose reason is None overwrites msUserAction with
	''' CANCEL; other reasons keep the value already set, including OK from cmdOk_Click. The Cancel
	''' flag is written back unchanged, so this handler never stops the close.
	''' </summary>
	Private Sub frmSearch_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		
		If mbForceUnload Then ' Called by someone else
		Else 
			Select Case UnloadMode
				Case System.Windows.Forms.CloseReason.None
					msUserAction = "CANCEL"
			End Select
			eventArgs.Cancel = Cancel
		End If
	End Sub
	
	''' <summary>
	''' Drops the references to the search helper and the list wrapper once the form has closed.
	''' </summary>
	Private Sub frmSearch_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		'UPGRADE_NOTE: Object mcSearch may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mcSearch = Nothing
		'UPGRADE_NOTE: Object mclstSelectDiag may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mclstSelectDiag = Nothing
	End Sub
	
	''' <summary>
	''' Caret, column and click events of lstItemList are forwarded to mcSearch, which owns the
	''' search results.
	''' </summary>
	Private Sub lstItemList_CaretChange(ByVal Index As Integer) Handles lstItemList.CaretChange
		mcSearch.ListBoxItemChange(Index, False)
	End Sub
	
	Private Sub lstItemList_ColumnSize() Handles lstItemList.ColumnSize
		mcSearch.ListBoxColumnSize()
	End Sub
	
	''' <summary>
	''' Double-clicking a result adds it, the same as the Add button.
	''' </summary>
	Private Sub lstItemList_DblClick() Handles lstItemList.ItemDblClick
		Call cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
	End Sub
	
    Private Sub lstItemList_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstItemList.ItemClick
        mcSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)
    End Sub

    ''' <summary>
    ''' Enter in the results list adds the highlighted code.
    ''' </summary>
    Private Sub lstItemList_KeyPress(ByRef KeyAscii As Short) Handles lstItemList.KeyPress
        If KeyAscii = System.Windows.Forms.Keys.Enter Then Call cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
    End Sub

	''' <summary>
	''' Keeps the horizontal scroll extent in step after a column is resized.
	''' </summary>
	Private Sub lstSelectDiag_ColumnSize() Handles lstSelectDiag.ColumnSize
		With mclstSelectDiag
			.RecalcHorizontalExtent()
		End With
	End Sub
	
    ''' <summary>
    ''' Double-clicking a selected row removes it, except when AreaType is 6.
    ''' </summary>
    Private Sub lstSelectDiag_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSelectDiag.ItemDblClick
        If AreaType <> 6 Then Call cmdRemove_ClickEvent(cmdRemove, New System.EventArgs())
    End Sub

	Private Sub SetTabOrder()
		Call SetToTopTabIndex(cmdCancel)
		Call SetToTopTabIndex(cmdOK)
		Call SetToTopTabIndex(lstSelectDiag)
		Call SetToTopTabIndex(lstItemList)
		Call SetToTopTabIndex(txtSearch)
	End Sub
	
	''' <summary>
	''' Nothing until OK or a close sets it; the caller reads it after Go returns.
	''' </summary>
	Public ReadOnly Property Action() As String
		Get
			Action = msUserAction
		End Get
	End Property
	
	''' <summary>
	''' Must hold a SearchType value before LoadDataList and Go are used.
	''' </summary>
	Public Property Mode() As Short
		Get
			Mode = miMode
		End Get
		Set(ByVal Value As Short)
			miMode = Value
		End Set
	End Property
	
	''' <summary>
	''' Reports miCount, the selected row count as last tracked by the form.
	''' </summary>
	Public ReadOnly Property ListCount() As Short
		Get
			ListCount = miCount
		End Get
	End Property
	
	''' <summary>
	''' Returns the mode's array through VB6.CopyArray, and Nothing for any other mode. Its rows are
	''' the tab-separated strings built by cmdAdd or passed in through LoadDataList.
	''' </summary>
	Public ReadOnly Property DataList() As Object
		Get
            Select Case miMode
                Case SearchType.mmModeICD9
                    DataList = VB6.CopyArray(masICD9)
                Case SearchType.mmModeCPT4
                    DataList = VB6.CopyArray(masCPT4)
                Case Else
                    DataList = Nothing
            End Select
		End Get
	End Property
	
	''' <summary>
	''' Allocates the mode's array with limit + 1 slots and copies Value from index 0, so Value may
	''' hold at most limit + 1 elements: 13 for a limit of 12. A longer array throws
	''' IndexOutOfRangeException, and outside the two modes nothing is stored.
	''' </summary>
	Public WriteOnly Property LoadDataList() As Object()
		Set(ByVal Value As Object())
			Dim iCounter As Short
            Select Case (miMode)
                Case SearchType.mmModeICD9
                    ReDim masICD9(miDiagsAllowed)
                    For iCounter = 0 To UBound(Value)
                        masICD9(iCounter) = Value(iCounter)
                    Next iCounter
                Case SearchType.mmModeCPT4
                    ReDim masCPT4(miCPT4sAllowed)
                    For iCounter = 0 To UBound(Value)
                        masCPT4(iCounter) = Value(iCounter)
                    Next iCounter
            End Select
		End Set
	End Property
	
	''' <summary>
	''' Shows the form modally only for the two known modes; the call returns after the form closes,
	''' when Action and DataList can be read.
	''' </summary>
	Public Sub Go()
		Select Case miMode
            Case SearchType.mmModeICD9, SearchType.mmModeCPT4
                Me.ShowDialog()
            Case Else
                Call mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        End Select
	End Sub
	
	''' <summary>
	''' Binds mcSearch to the form's controls and common defaults, then gives it the mode's table,
	''' columns and filter and starts it with Go, fetching at most 50 records.
	''' </summary>
	Private Sub InitSearch()
		
		With mcSearch
			.TextBox = txtSearch
			.ListBox = lstItemList
			.Timer = tmrSearch
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			.SetDefault()
			.Style = .mmStyleTextList
			.ListItems = 10
			.SearchMode = .mmSearchModeBegin
			.ColHeaderAppearance = 1
			
		End With
        Select Case miMode
            Case SearchType.mmModeICD9
                With mcSearch
                    .TransTables = "icd9cm_code_mstr"
                    .TransColumns = "icd9cm_code_id,description, icd_type "
                    ' Excludes rows with delete_ind set to Y and keeps only codes in effect today:
                    ' CONVERT style 112 gives today as yyyymmdd, and a null or empty eff_date or
                    ' exp_date counts as open-ended. The dates are compared as text, which orders
                    ' correctly only when the columns hold the same eight-digit form.
                    .TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y') " & _
                                      "AND (ISNULL(exp_date,'') = '' OR (ISNULL(exp_date,'') <> '' AND exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112))) " & _
                                      "AND (ISNULL(eff_date,'') = '' OR (ISNULL(eff_date,'') <> '' AND eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112)))"
                    .TransMaxRecords = 50

                    .Columns = 3
                    .ColumnWidth(0) = 67
                    .ColumnText(0) = "Code"
                    .ColumnWidth(1) = 200
                    .ColumnText(1) = "Description"
                    .ColumnWidth(2) = 13
                    .ColumnText(2) = "Type"
                    .SearchColumn = 0
                    .Go()
                End With
            Case SearchType.mmModeCPT4
                With mcSearch
                    .TransTables = "cpt4_code_mstr"
                    .TransColumns = "cpt4_code_id,description"
                    ' CPT4 rows are filtered only on delete_ind, with no effective-date check.
                    .TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y')"
                    .TransMaxRecords = 50

                    .Columns = 2
                    .ColumnWidth(0) = 67
                    .ColumnText(0) = "Code"
                    .ColumnWidth(1) = 7
                    .ColumnText(1) = "Description"
                    .SearchColumn = 0
                    .Go()
                End With
            Case Else
                'nothing to do
        End Select
		
	End Sub
	
	''' <summary>
	''' Each tick is handed to mcSearch, which uses tmrSearch for its own timing.
	''' </summary>
	Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
		mcSearch.TimerEvent()
	End Sub
	
	Private Sub txtSearch_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.Enter
		mcSearch.TextBoxGotFocus()
	End Sub
	
    ''' <summary>
    ''' Key-down events go to mcSearch along with the Shift state.
    ''' </summary>
    Private Sub txtSearch_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDownEvent
        mcSearch.TextBoxKeyDown(eventArgs, eventArgs.Shift)
    End Sub

    ''' <summary>
    ''' Enter adds the highlighted result instead of reaching the search; all other keys go to
    ''' mcSearch.
    ''' </summary>
    Private Sub txtSearch_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyPressEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            Call cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
        Else
            mcSearch.TextBoxKeyPress(eventArgs)
        End If
    End Sub
End Class
