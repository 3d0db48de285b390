' A modal dialog that moves document types between an available list and a member list. Membership
' is kept as one string of GUIDs joined with no separator. The caller sets DocTypes and
' GroupDocTypeGUIDS, calls Go, then reads GroupDocTypeGUIDS and Cancelled once the dialog closes.
' Each add or remove edits that string, and LoadDocTypes then rebuilds both lists from it. Typing
' in the search box starts a timer whose tick selects the first available description that begins
' with the typed text.
Option Compare Text

#Region "Imports"

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images

#End Region

Partial Friend Class frmAddRemove

#Region " Class Scope Variable Declarations "

Private mcMisc As MITAREXMisc
Private mcODBC As NGEPMCDB
Private mclstAvailable As MITAREXListBox
Private mclstMembers As MITAREXListBox
Private mpSearch As System.Drawing.Image
Private mbCancelled As Boolean
''' <summary>
''' Working membership string. Membership is found by substring search, so GUIDs need no delimiter;
''' adding B and C to "A" gives "ABC".
''' </summary>
Private msGroupDocTypeGUIDS As String
''' <summary>
''' Snapshot taken by the GroupDocTypeGUIDS setter so that Cancel can restore it.
''' </summary>
Private msGroupDTGOriginal As String
Private msGroupID As String
Private moDocTypes As ZENRERODocTypes
''' <summary>
''' Set by KeyPress for Backspace and Enter so that TextChanged does not start the search timer; any
''' other key clears it.
''' </summary>
Private mbSupress As Boolean

#End Region

#Region " Construction Destruction "
Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
	
	' This call is required by the Windows Form Designer.
	InitializeComponent()
	mcMisc = oMisc
	mcODBC = oODBC
End Sub

''' <summary>
''' Blocks until the form closes. DocTypes must already be set, because Load runs LoadDocTypes,
''' which iterates moDocTypes.
''' </summary>
Public Sub Go()
	Me.ShowDialog()
End Sub

#End Region

#Region " Initialize "

Private Sub InitializeControls()
	tmrSearch.Enabled = False
	mbCancelled = False
	' One-pixel bitmap that SetupImage fills with the search icon shown in the available list's
	' header.
	mpSearch = New System.Drawing.Bitmap(1, 1)
	mcMisc.SetFormDefaults(Me, True)
	MITAREXImages.SetupCommandButton(Me.cmdAdd, "Right")
	MITAREXImages.SetupCommandButton(Me.cmdCancel, "")
	MITAREXImages.SetupCommandButton(Me.cmdOK, "")
	MITAREXImages.SetupCommandButton(Me.cmdRemove, "Left")
	MITAREXImages.SetupImage(mpSearch, "ListSearchCol")
	'Setup the Available list box
	With lstAvailable
		mclstAvailable = lstAvailable
		With mclstAvailable
			.Init(mcMisc, mcODBC)
			.SetDefault((lstAvailable))
			.Columns = 2
			' Column 0 holds the GUID and is hidden by zero width; column 1 shows the description.
			' Add and Remove read column 0, and the search reads column 1.
			.ColumnWidth(0) = 0
			.ColumnText(1) = "Document Types"
			.ColumnPicture(1) = mpSearch
            Me.lstAvailable.MultiSelect = True
			.SetHeader()
			.RecalcHorizontalExtent()
			.ResizeHeader = True
			.Clear()
		End With
	End With
	'Setup the Member list box
	With lstMembers
		mclstMembers = lstMembers
		With mclstMembers
			.Init(mcMisc, mcODBC)
			.SetDefault((lstMembers))
			.Columns = 2
			.ColumnWidth(0) = 0
			.ColumnText(1) = "Document Type"
            Me.lstMembers.MultiSelect = True
			.SetHeader()
			.RecalcHorizontalExtent()
			.ResizeHeader = True
			.Clear()
		End With
	End With
End Sub

#End Region

#Region " Properties "

Private Sub SetTabOrder()
	Me.cmdCancel.TabIndex = 0
	Me.cmdOK.TabIndex = 0
	Me.lstMembers.TabIndex = 0
	Me.lstAvailable.TabIndex = 0
	Me.txtSearch.TabIndex = 0
End Sub

#End Region

#Region " Events "

Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
    On Error GoTo EH
    Dim iCtr As Int16
	With mclstAvailable
        If .SelectCount > 0 Then
            ' Appends the GUID of every selected row. Available rows are by construction absent
            ' from the string, so the loop does not duplicate them.
            For iCtr = 0 To (.ListCount - 1)
                If .Selected(iCtr) Then
                    msGroupDocTypeGUIDS = msGroupDocTypeGUIDS & .TextMatrix(iCtr, 0,Nothing)
                End If
            Next
        End If
	End With
	' The rebuild moves the added rows into the member list and clears the selection.
	LoadDocTypes()
	Me.txtSearch.Text = String.Empty
	Me.txtSearch.Focus()
	Exit Sub
EH:
	mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdAdd_Click")
End Sub

Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
	'If the user clicks Cancel then get the original list back
	msGroupDocTypeGUIDS = msGroupDTGOriginal
	mbCancelled = True
    Me.Close()
End Sub

Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
    Me.Close()
End Sub

Public ReadOnly Property Cancelled() As Boolean
	Get
		Return mbCancelled
	End Get
End Property

Public WriteOnly Property DocTypes() As ZENRERODocTypes
	Set(ByVal Value As ZENRERODocTypes)
		moDocTypes = Value
	End Set
End Property

''' <summary>
''' The setter fills both the working copy and the original, so assign it before showing the form.
''' </summary>
Public Property GroupDocTypeGUIDS() As String
	Get
		Return msGroupDocTypeGUIDS
	End Get
	Set(ByVal Value As String)
		msGroupDocTypeGUIDS = Value
		msGroupDTGOriginal = Value
	End Set
End Property

Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
	On Error GoTo EH
    Dim iCtr As Int16
	Dim sGUID As String = String.Empty
	On Error GoTo EH
	With mclstMembers
		If .SelectCount > 0 Then
			For iCtr = 0 To (.ListCount - 1)
				If .Selected(iCtr) Then
					'Remove from String
					sGUID = .TextMatrix(iCtr, 0,Nothing)
					' Replace removes every occurrence of the GUID. Under Option Compare Text the
					' match ignores case, so removing B from "ABC" gives "AC".
					msGroupDocTypeGUIDS = Replace(msGroupDocTypeGUIDS, sGUID, String.Empty)
				End If
			Next
		End If
	End With
    LoadDocTypes()
    Me.txtSearch.Text = String.Empty
    Me.txtSearch.Focus()
	Exit Sub
EH:
	mcMisc.MMErrorMsg(Err, TypeName(Me), "cmdRemove_Click")
End Sub

Private Sub frmAddRemove_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
	On Error GoTo EH
	SetTabOrder()
	InitializeControls()
    LoadDocTypes()
	Exit Sub
EH:
	mcMisc.MMErrorMsg(Err, TypeName(Me), "frmAddRemove")
End Sub

''' <summary>
''' Clears both lists and sorts every non-hidden document type by whether its GUID occurs in the
''' membership string. Hidden types appear in neither list, but their GUIDs stay in the string
''' unchanged.
''' </summary>
Private Sub LoadDocTypes()
	Dim oDocType As ZENRERODocType
	Dim sIDS As String = String.Empty

	'Clear out the lists
	mclstAvailable.Clear()
	mclstMembers.Clear()
	'Pick values from collection
	sIDS = msGroupDocTypeGUIDS
	For Each oDocType In moDocTypes
		If Not (oDocType.Hidden) Then
			' InStr compares as text here because of Option Compare Text, so a GUID matches
			' regardless of case.
			If InStr(1, sIDS, oDocType.GUID) > 0 Then
				With mclstMembers
					.AddItem(String.Empty, -333)
					.CellText((.ListCount - 1), 0) = oDocType.GUID
					.CellText((.ListCount - 1), 1) = oDocType.Description
				End With
			Else
				With mclstAvailable
					.AddItem(String.Empty, -333)
					.CellText((.ListCount - 1), 0) = oDocType.GUID
					.CellText((.ListCount - 1), 1) = oDocType.Description
				End With
			End If
		End If
	Next
	oDocType = Nothing
    ' Both lists are sorted alphabetically on the description column after filling, so the search
    ' finds matches in that order.
    mclstAvailable.SortDependents(-1, 1, ListBoxSort.ecAlphabetic, False, "")
	mclstMembers.SortDependents(-1, 1, ListBoxSort.ecAlphabetic, False, "")
End Sub

Private Sub frmAddRemove_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
	mclstMembers = Nothing
	mclstAvailable = Nothing
	mpSearch = Nothing
End Sub

Private Sub lstAvailable_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstAvailable.ItemClick
	' Keeps the list's current index in step with the clicked row.
	mclstAvailable.ListIndex = CShort(Index)
End Sub

Private Sub lstAvailable_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstAvailable.ItemDblClick
	' A double-click acts like the Add button on the current selection.
	cmdAdd_Click(cmdAdd, New System.EventArgs())
End Sub
Private Sub lstMembers_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstMembers.ItemDblClick
	cmdRemove_Click(cmdRemove, New System.EventArgs())
End Sub

''' <summary>
''' Runs at most once per enablement, because the exit path always stops the timer. This also
''' cancels the re-enable caused when this method sets txtSearch.Text itself.
''' </summary>
Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSearch.Tick
	On Error GoTo EH
	Dim iLen As Int32
	Dim iCtr As Int16
	Dim sResult As String

	iLen = Len(txtSearch.Text)
	If Not IsNothing(mclstAvailable) AndAlso iLen > 0 Then
		With mclstAvailable
			'Clear out any selected items before searching
			For iCtr = 0 To (.ListCount - 1)
				' Clears earlier selections so that Add afterwards acts only on the new match.
				If .Selected(iCtr) Then .Selected(iCtr) = False
			Next
			For iCtr = 0 To (.ListCount - 1)
				' Case-insensitive prefix match. With "inv" typed, iLen is 3 and the row "Invoice"
				' matches; the text becomes "Invoice" with characters 3 to 6 selected, so further
				' typing overwrites the completed tail.
				sResult = VB.Left(.TextMatrix(iCtr, 1,Nothing), iLen)
				If UCase(sResult) = UCase(txtSearch.Text) Then
					txtSearch.Text = .TextMatrix(iCtr, 1,Nothing)
					txtSearch.SelectionStart = iLen
					txtSearch.SelectionLength = Len(txtSearch.Text) - (iLen)
					.Selected(iCtr) = True
					.ListIndex = iCtr
					Exit For
				End If
			Next
		End With
	End If
	GoTo ExitSub
EH:
	mcMisc.ShowMessageBox(Err.Description & " ZENREROSystem:frmAddRemove:Timer.", MsgBoxStyle.Critical, "")
ExitSub:
	tmrSearch.Enabled = False
End Sub

Private Sub txtSearch_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSearch.TextChanged
	On Error GoTo EH
	If Not mbSupress Then
		tmrSearch.Enabled = True
	End If
	' Emptying the box deselects all available rows, leaving no stale match for Add or Enter to
	' act on.
	If String.IsNullOrEmpty(txtSearch.Text) Then
		Dim iCtr As Int16
		For iCtr = 0 To (mclstAvailable.ListCount - 1)
			If mclstAvailable.Selected(iCtr) Then mclstAvailable.Selected(iCtr) = False
		Next
	End If
	GoTo ExitSub
EH:
	mcMisc.ShowMessageBox(Err.Description & " ZENREROSystem:frmAddRemove:txtSearchChange.", MsgBoxStyle.Critical, "")
ExitSub:
End Sub

Private Sub txtSearch_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSearch.KeyPress
	Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
	Dim iStartPos As Short
	On Error GoTo EH
	With txtSearch
		' After an autocomplete, Backspace would only delete the selected tail. Moving the
		' selection back one character removes the tail and one typed character, so "Invoice" with
		' SelectionStart 3 leaves "in". Because mbSupress blocks TextChanged, the timer is
		' restarted here.
		If KeyAscii = System.Windows.Forms.Keys.Back Then
			'If the BackSpace key is pressed
			mbSupress = True
			iStartPos = CShort(.SelectionStart)
			If iStartPos > 0 Then
				.SelectionStart = iStartPos - 1
				.SelectionLength = Len(.Text) - (iStartPos - 1)
				tmrSearch.Enabled = True
			End If
		Else
			mbSupress = False
		End If
		' Enter adds the matched selection and clears the box. mbSupress keeps that clearing from
		' starting a new search.
		If KeyAscii = System.Windows.Forms.Keys.Return Then
			'If the enter key is pressed
			mbSupress = True
			cmdAdd_Click(cmdAdd, New System.EventArgs())
			.Text = String.Empty
		End If
	End With
	GoTo ExitSub
EH:
	mcMisc.ShowMessageBox(Err.Description & " ZENREROSystem:frmAddRemove:txtSearchKeyPress.", MsgBoxStyle.Critical, "")
ExitSub:
	' Writes the key code back to the event; only a zero code marks the key as handled.
	eventArgs.KeyChar = Chr(KeyAscii)
	If KeyAscii = 0 Then
		eventArgs.Handled = True
	End If
End Sub


#End Region

End Class
