' Runs a modal employer lookup that searches employer records by name, lists the matches, and
' passes the chosen or new employer to frmAMEmployer, keeping the resulting ID, name and status
' for the caller to read. A caller sets Mode and PersonID, then calls Go, which shows the form as
' a dialog. Load runs InitForm, SQL("LOAD") and FormatForm, and the guarantor modes start a search
' right away. Find, the checkbox and Enter in the name box all go through SQL("FIND"), which fills
' lstListing. A double click, Enter or the popup menu then reaches SelectEmployer or NewEmployer,
' and both hide the form so the dialog ends. msPersonID decides whether the query joins
' person_employers, and hidden list column 2 carries that join's result to the row icons and the
' "already attached" check.
Imports System.Windows.Forms
Imports GalraNo.Epm

Friend Class frmEmployerLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Query descriptor reused by every SQL activity; Init is called before each use so settings
    ''' from an earlier search do not carry over.
    ''' </summary>
    Private mcTrans As Components.Odbc.MITAREXTransType = New Components.Odbc.MITAREXTransType()
    Private miNumCols As Short 'Number of columns returned from a search
    Private mlNumRows As Integer 'Number of rows returned from a search
    ''' <summary>
    ''' Only element 1 is filled (with txtEmployer) before the array is passed to DBSetMaxLengths
    ''' during the LOAD activity.
    ''' </summary>
    Private moTrans(21) As Object
    ''' <summary>
    ''' The instance created here is replaced in FormatListBox, which points this field at the
    ''' lstListing control on the form.
    ''' </summary>
    Private mclstListing As Components.ListBox.MITAREXListBox = New Components.ListBox.MITAREXListBox()
    ''' <summary>
    ''' Sort arrow images; ItemClick compares a header picture with pSortAsc by reference to tell
    ''' whether a column is currently sorted ascending.
    ''' </summary>
    Private pSortAsc As Drawing.Image = New Drawing.Bitmap(1, 1)
    Private pSortDesc As Drawing.Image = New Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' True only while Load runs InitForm, SQL("LOAD") and FormatForm, so that a search started
    ''' during load does not pop up "No records were found!".
    ''' </summary>
    Private mbLoading As Boolean
    Private mbColumnPreferencesDirty As Boolean 'User has resized a column, so this is the indicator to save on close.
    ''' <summary>
    ''' Undefined on load, Cancelled when Close is pressed, and ngAddEmployer after an add in the
    ''' admit mode; other paths leave it as it was.
    ''' </summary>
    Private meSearchStatus As Components.Misc.LookupSearchStatus
    Private meMode As Components.Misc.EmployerLookupSearchMode
    Private msEmployerID As String = String.Empty
    Private msEmployerName As String = String.Empty
    Private msPersonID As String = String.Empty
    Private miEmployerStatus As Short

    ''' <summary>
    ''' InitializeComponent runs first so the controls exist; the shared services are then stored in
    ''' the base-form fields that every method here uses.
    ''' </summary>
    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook, ByVal oSecurity As Components.Security.MITAREXSecurity, ByVal oLicense As GalraNo.Shared.Licensing.License.ZENREROLicense, ByVal oSigEvents As Components.SignificantEvents.MITAREXSigEvents)

        Me.InitializeComponent()
        Me.mcMisc = oMisc
        Me.mcODBC = oODBC
        Me.mcEventSettings = oEventSettings
        Me.mcPlaybook = oPlaybook
        Me.mcSecurity = oSecurity
        Me.mcLicense = oLicense
        Me.mcSigEvents = oSigEvents

    End Sub

#Region " Windows Form Designer generated code "

#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Builds a two-item popup: item 1 (New) is gated by the module's add permission and item 2
    ''' (Open) needs a selected row. The returned position is matched below, and any other value
    ''' falls through the Select without doing anything.
    ''' </summary>
    Private Sub ListingMenu()

        Dim lSelection As Short
        Dim oPopupMenu As Components.PopupMenu.MITAREXPopupMenuList = New Components.PopupMenu.MITAREXPopupMenuList()

        With oPopupMenu
        .AddItem("&New...", 0, True, True, False)
        .AddItem("&Open...", 0, True, True, False) '2
            'Disable the New as needed
            oPopupMenu(1).Enabled = mcSecurity.CheckModuleAddAccess(GalraNo.Epm.Components.Security.PermPosModule.ngMFEmployerSecure)
            'Disable the Open as needed
            oPopupMenu(2).Enabled = CBool(IIf(mclstListing.ListIndex = -1, False, True))

        ' The choice is read before Destroy, and the menu is released before its action runs, so
        ' no menu is left open while frmAMEmployer is shown.
        lSelection = .PopupMenu(2, Nothing)
        .Destroy()
        End With
        oPopupMenu = Nothing

        Select Case lSelection
            Case 1 'New
                NewEmployer()
            Case 2 'Open
                SelectEmployer()
        End Select

    End Sub

    ''' <summary>
    ''' Puts the search back into an editable, empty state without running a query; the checkbox is
    ''' not changed here.
    ''' </summary>
    Private Sub ClearSearch()

        txtEmployer.Text = CType(Nothing, String)
        txtEmployer.BackColor = Drawing.Color.FromName(mcMisc.mmEnabledBackground)
        txtEmployer.Enabled = True
        mclstListing.Clear()
        lblNumRecs.Text = "0"
        If Me.Visible Then txtEmployer.Focus()

    End Sub

    ''' <summary>
    ''' Checking limits the search to the employers linked to the current person, so the name box is
    ''' emptied, disabled and searched at once. Unchecking only re-enables the box and empties the
    ''' list, without querying.
    ''' </summary>
    Private Sub chkCurrentEmp_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkCurrentEmp.CheckStateChanged

        If chkCurrentEmp.CheckState = System.Windows.Forms.CheckState.Checked Then
            txtEmployer.Text = CType(Nothing, String)
            txtEmployer.BackColor = Drawing.Color.FromName(mcMisc.mmDisabledBackground)
            txtEmployer.Enabled = False
            cmdFind_Click(cmdFind, New System.EventArgs())
        Else
            txtEmployer.BackColor = Drawing.Color.FromName(mcMisc.mmEnabledBackground)
            txtEmployer.Enabled = True
            mclstListing.Clear()
            lblNumRecs.Text = "0"
            If Me.Visible Then txtEmployer.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Status is set before Close so that a caller reading Status after Go can tell that the user
    ''' cancelled.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click

        meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngLookupStatusCancelled
        Close()

    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ClearSearch()
    End Sub

    ''' <summary>
    ''' Runs the search, then shows the results frame. Focus moves to the list only when it is
    ''' visible and has rows; SQL("FIND") may already have focused it.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusSearching, Nothing)
        SQL("FIND")

        fraSearchResults.Visible = True
        fraSearchResults.BringToFront()

        If (lstListing.Visible And mclstListing.ListCount > 0) Then
            lstListing.Focus()
        End If

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' For each of the four known modes, this opens frmAMEmployer to add an employer (no employer
    ''' ID, Mode2 set to add), then copies back its status, name and ID. msEmployerID is cleared
    ''' first, so any other mode returns no ID. Only the admit mode marks the search status as
    ''' ngAddEmployer. The insurance mode passes no person.
    ''' </summary>
    Private Sub NewEmployer()

        Dim poEmployer As frmAMEmployer

        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        msEmployerID = Nothing

        If meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngAdmitRegDischargeSearch Then

            poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
            With poEmployer
                .PersonID = msPersonID
                .Mode = frmAMEmployer.EmployerModificationMode.ngAddEmployer
                .Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
                .EmployerID = Nothing
                .Go()
                miEmployerStatus = .Status
                msEmployerName = .EmployerName
                msEmployerID = .EmployerID
                meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngAddEmployer
            End With

        ElseIf meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar Then

            poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
            With poEmployer
                .PersonID = msPersonID
                .Mode = frmAMEmployer.EmployerModificationMode.ngChartGuarEmployer
                .Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
                .EmployerID = Nothing
                .Go()
                miEmployerStatus = .Status
                msEmployerName = .EmployerName
                msEmployerID = .EmployerID

            End With

        ElseIf meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar Then

            poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
            With poEmployer
                .PersonID = msPersonID
                .Mode = frmAMEmployer.EmployerModificationMode.ngEncGuarEmployer
                .Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
                .EmployerID = Nothing
                .Go()
                miEmployerStatus = .Status
                msEmployerName = .EmployerName
                msEmployerID = .EmployerID

            End With

        ElseIf meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchInsEmp Then

            poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
            With poEmployer
                .PersonID = CType(Nothing, String)
                .Mode = frmAMEmployer.EmployerModificationMode.ngInsEmployer
                .Mode2 = frmAMEmployer.EmployerModificationMode.ngAddMFEmployer
                .EmployerID = Nothing
                .Go()
                miEmployerStatus = .Status
                msEmployerName = .EmployerName
                msEmployerID = .EmployerID

            End With

        End If

        ' Hiding a form shown with ShowDialog ends the dialog, so Go returns while the fields stay
        ' readable. FormClosed, which clears them, does not run on Hide.
        If FormLoaded("frmEmployerLookup") Then Me.Hide()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Acts on the selected row only, and does nothing when no row is selected. The employer ID and
    ''' name come from the hidden column 1 and column 3. The branch then depends on whether a person
    ''' was supplied and on the mode, and opens frmAMEmployer to link, edit or update that employer.
    ''' </summary>
    Private Sub SelectEmployer()

        Dim poEmployer As frmAMEmployer

        If mclstListing.ListIndex < 0 Then Exit Sub
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        ' The column indexes follow the layout set in FormatListBox: 1 is EM.employer_id, 2 is
        ' PE.employer_id and 3 is the name.
        msEmployerID = mclstListing.TextMatrix(mclstListing.ListIndex, 1, Nothing)
        msEmployerName = mclstListing.TextMatrix(mclstListing.ListIndex, 3, Nothing)

        ' In VB, comparing a string with Nothing also matches an empty string, so an empty
        ' PersonID takes the no-person branch.
        If msPersonID <> CType(Nothing, String) Then
            'Here for all calls where a person is associated with the employer (e.g. INS postings).
            If meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngAdmitRegDischargeSearch Then
                ' An empty column 2 means the outer join found no person_employers row for this
                ' person, so the employer is not yet attached and can be added.
                If mclstListing.TextMatrix(mclstListing.ListIndex, 2, Nothing) = CType(Nothing, String) Then
                    poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
                    With poEmployer
                        .PersonID = msPersonID
                        .EmployerID = msEmployerID
                        .Mode = frmAMEmployer.EmployerModificationMode.ngAddEmployer
                        .Go()
                        miEmployerStatus = .Status
                        msEmployerName = .EmployerName
                    End With
                    ' Set only after the add path; the chart and encounter guarantor paths below
                    ' update just the employer status.
                    meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngAddEmployer
                Else
                    mcMisc.ShowMessageBox("This employer is already attached to this person.  Please select another.", MsgBoxStyle.Exclamation, String.Empty)
                End If

            ElseIf meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar Then

                poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
                With poEmployer
                    .PersonID = msPersonID
                    .EmployerID = msEmployerID
                    .Mode = frmAMEmployer.EmployerModificationMode.ngChartGuarEmployer
                    .Go()
                    miEmployerStatus = .Status
                End With

            ElseIf meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar Then

                poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
                With poEmployer
                    .PersonID = msPersonID
                    .EmployerID = msEmployerID
                    .Mode = frmAMEmployer.EmployerModificationMode.ngEncGuarEmployer
                    .Go()
                    miEmployerStatus = .Status
                End With

            End If

        Else
            'Here for the insurance responsibilities
            If meMode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchInsEmp Then

                ' For the insurance mode no person is passed; only this path hands the selected
                ' name to frmAMEmployer.
                poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
                With poEmployer
                    .PersonID = CType(Nothing, String)
                    .EmployerID = msEmployerID
                    .EmployerName = msEmployerName
                    .Mode = frmAMEmployer.EmployerModificationMode.ngInsEmployer
                    .Go()
                    miEmployerStatus = .Status
                End With

            Else
                ' With no person and any mode other than insurance, the selected employer is
                ' opened for update.
                poEmployer = New frmAMEmployer(Me.mcMisc, Me.mcODBC, Me.mcEventSettings, Me.mcPlaybook, Me.mcSecurity, Me.mcLicense, Me.mcSigEvents)
                With poEmployer
                    .PersonID = CType(Nothing, String)
                    .EmployerID = msEmployerID
                    .Mode = frmAMEmployer.EmployerModificationMode.ngUpdateEmployer
                    .Go()
                    miEmployerStatus = .Status
                End With
            End If
        End If

        ' Each path, the warning included, reaches this hide, which ends the dialog opened by Go.
        If FormLoaded("frmEmployerLookup") Then Me.Hide()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

    End Sub

    Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent
        ListingMenu()
    End Sub

	''' <summary>
	''' The order matters here. InitForm binds mclstListing to lstListing, SQL("LOAD") sets the name
	''' box limits, and FormatForm may search straight away. mbLoading wraps these three steps so
	''' that a search returning nothing during load stays silent.
	''' </summary>
	Private Sub frmEmployerLookup_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusLoading, Nothing)

        MyBase.HelpFile = GalraNo.Epm.Components.Misc.HelpFileEnum.PMA
        MyBase.HelpTopic = GalraNo.Epm.Components.Misc.HelpTopicEnum.Employer_Lookup

        ' The status is reset on each load so that a value left from an earlier use of the form is
        ' not reported.
        meSearchStatus = GalraNo.Epm.Components.Misc.LookupSearchStatus.ngLookupStatusUndefined
        SetTabOrder()

        mbLoading = True
        InitForm()
        SQL("LOAD")
        FormatForm(meMode)
        mbLoading = False

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

	End Sub

	''' <summary>
	''' Column order is saved only when the dirty flag is set. Cancel is written back unchanged, so
	''' closing is never blocked here.
	''' </summary>
	Private Sub frmEmployerLookup_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        If mbColumnPreferencesDirty Then
            mclstListing.SaveColumnOrder(Me.Name)
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Runs after Close, not after the Hide used by the selection paths, so the results stay
    ''' available to the caller in those cases.
    ''' </summary>
    Private Sub frmEmployerLookup_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        'Memory clean-up
        pSortAsc = Nothing
        pSortDesc = Nothing
        mcTrans = Nothing
        mclstListing = Nothing
        Array.Clear(moTrans, 0, moTrans.Length)
        msPersonID = Nothing

	End Sub

	''' <summary>
	''' Must be set before Go, because Load reads meMode to choose the layout in FormatForm.
	''' </summary>
	Public WriteOnly Property Mode() As Components.Misc.EmployerLookupSearchMode
		Set(ByVal Value As Components.Misc.EmployerLookupSearchMode)
			meMode = Value
		End Set
	End Property

	''' <summary>
	''' Read by the caller after Go returns. The select and new paths overwrite it, and NewEmployer
	''' sets it to Nothing first.
	''' </summary>
	Public Property EmployerID() As String
		Get
			Return msEmployerID
		End Get
		Set(ByVal Value As String)
			msEmployerID = Value
		End Set
	End Property

	Public Property EmployerName() As String
		Get
			Return msEmployerName
		End Get
		Set(ByVal Value As String)
			msEmployerName = Value
		End Set
	End Property

	''' <summary>
	''' The caller checks this after Go to tell a cancel (Close button) from an add in the admit
	''' mode.
	''' </summary>
	Public ReadOnly Property Status() As Components.Misc.LookupSearchStatus
		Get
			Return meSearchStatus
		End Get
	End Property

    ''' <summary>
    ''' A copy of frmAMEmployer.Status from the last employer form opened here, or zero if none was
    ''' opened.
    ''' </summary>
    Public ReadOnly Property EmployerStatus() As Short
        Get
            Return miEmployerStatus
        End Get
    End Property

    ''' <summary>
    ''' Set before Go. When non-empty, searches join person_employers on this ID, with its single
    ''' quotes doubled; when empty, the general employer search is used.
    ''' </summary>
    Public WriteOnly Property PersonID() As String
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' In the guarantor modes, the person's linked employers are searched first, by checking the
    ''' box (which runs its handler) or by repeating those steps if it is already checked. If that
    ''' finds no rows, the method calls itself with the admit mode and falls into Case Else, which
    ''' switches to the general Employer Lookup layout with the checkbox hidden. For example, a
    ''' guarantor with no linked employers ends up with an empty "Employer Lookup".
    ''' </summary>
    Private Sub FormatForm(ByRef eMode As Components.Misc.EmployerLookupSearchMode)
        Select Case eMode
            Case (GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchChartGuar), (GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchEncGuar)
                Me.Text = "Guarantor Search"

                If chkCurrentEmp.CheckState = System.Windows.Forms.CheckState.Unchecked Then
                    chkCurrentEmp.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    txtEmployer.Text = CType(Nothing, String)
                    txtEmployer.BackColor = Drawing.Color.FromName(mcMisc.mmDisabledBackground)
                    txtEmployer.Enabled = False
                    cmdFind_Click(cmdFind, New System.EventArgs())
                End If
                chkCurrentEmp.Visible = True


                If mclstListing.ListCount = 0 Then
                    FormatForm(GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngAdmitRegDischargeSearch)
                Else
                    Exit Sub
                End If

            Case Else
                ' The layout is sized in twips and converted back to pixels. At 15 twips per
                ' pixel, a 300-pixel frame gives 4500 - 615 = 3885 twips, which is 259 pixels for
                ' the list, and the labels sit 300 twips (20 pixels) above the frame bottom.
                lstListing.Height = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.fraSearchResults.Height) - 615))
                lblSearchResults.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.fraSearchResults.Height) - 300))
                lblNumRecs.Top = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(Me.fraSearchResults.Height) - 300))
                fraSearchResults.Visible = True
                fraSearchResults.BringToFront()

                Me.Text = "Employer Lookup"
                txtEmployer.BackColor = Drawing.Color.FromName(mcMisc.mmEnabledBackground)
                txtEmployer.Enabled = True
                mclstListing.Clear()
                lblNumRecs.Text = "0"
                If Me.Visible Then txtEmployer.Focus()

                fraSearchResults.Visible = True
                fraSearchResults.BringToFront()

                ' Unchecking a box that was checked runs the checkbox handler's else branch, which
                ' again enables the box and clears the list.
                chkCurrentEmp.CheckState = System.Windows.Forms.CheckState.Unchecked
                chkCurrentEmp.Visible = False

                Me.Refresh()

        End Select

    End Sub

    ''' <summary>
    ''' Columns 1 and 2 have zero width so they stay hidden; they still hold the IDs that
    ''' SelectEmployer and the row icons read. Column 0 holds the row picture.
    ''' </summary>
    Private Sub FormatListBox()
        mclstListing = lstListing
        With mclstListing
            .Columns = 9
            .ColumnWidth(0) = 20
            .ColumnWidth(1) = 0 'ID
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = 127
            .ColumnWidth(4) = 127
            .ColumnWidth(5) = 90
            .ColumnWidth(6) = 33
            .ColumnWidth(7) = 67
            .ColumnWidth(8) = 7
            .ColumnText(0) = vbNullString
            .ColumnText(1) = vbNullString 'Employer ID
            .ColumnText(2) = vbNullString 'Person Employer ID
            .ColumnText(3) = "Name"
            .ColumnText(4) = "Address"
            .ColumnText(5) = "City"
            .ColumnText(6) = "State"
            .ColumnText(7) = "Zip"
            .ColumnText(8) = "Country"
            .ColumnTextStyle(3) = GalraNo.Epm.Components.ListBox.HeaderStyles.Left
            .ColumnTextStyle(4) = GalraNo.Epm.Components.ListBox.HeaderStyles.Left
            .ColumnTextStyle(5) = GalraNo.Epm.Components.ListBox.HeaderStyles.Left
            .ColumnTextStyle(6) = GalraNo.Epm.Components.ListBox.HeaderStyles.Left
            .ColumnTextStyle(7) = GalraNo.Epm.Components.ListBox.HeaderStyles.Left
            .ColumnTextStyle(8) = GalraNo.Epm.Components.ListBox.HeaderStyles.Left
            ' SetHeader is called only after all the widths, captions and styles above have been
            ' assigned.
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub

    ''' <summary>
    ''' Form defaults, button images, the row icons and the sort arrows are set up before
    ''' FormatListBox binds and lays out the list.
    ''' </summary>
    Private Sub InitForm()

        mcMisc.SetFormDefaults(Me, True)


        '------------------------------------------------------------------
        ' Command Buttons
        '------------------------------------------------------------------
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClose, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdClear, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdFind, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdMenu, "")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgEmployer, "Factory")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgMyEmployer, "LISTFOLDER")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgOtherEmployer, "WorldTiny")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(Me.pSortAsc, "LISTSORTASC")
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(Me.pSortDesc, "LISTSORTDESC")

        ' The form icon is made from the employer image, which must be a Bitmap for this cast to
        ' work.
        Me.Icon = System.Drawing.Icon.FromHandle(CType(imgEmployer.Image, System.Drawing.Bitmap).GetHicon)

        FormatListBox()

    End Sub

	''' <summary>
	''' Runs after the user resizes a column. It restores the picture column to the configured
	''' width, and resets column 1 if it has any width, otherwise column 2.
	''' </summary>
	Private Sub lstListing_ColumnSize() Handles lstListing.ColumnSize
        With mclstListing

            'Default Columns to the widths specified in the Misc routine.
      If (.ColumnWidth(0) <> mcMisc.mmListBoxPictureWidth) Then .ColumnWidth(0) = CType(mcMisc.mmListBoxPictureWidth, Short)

      'Never display ID 
      If (.ColumnWidth(1) > 0) Then
        .ColumnWidth(1) = 0
      ElseIf (.ColumnWidth(2) > 0) Then
        .ColumnWidth(2) = 0
      End If

      .RecalcHorizontalExtent()
    End With
  End Sub

  ''' <summary>
  ''' ColumnCurr is Static, so it keeps the last column sorted ascending between clicks and its
  ''' arrow can be cleared later. For example, the first click on Name (3) clears column 0's
  ''' picture, sorts ascending and shows the up arrow. A second click finds pSortAsc and sorts
  ''' descending. A third click sorts ascending again.
  ''' </summary>
  Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick

        Static ColumnCurr As Short

        With lstListing
            '----------------------------
            ' Not interested in selected columns.
            '----------------------------
            If ColNum < 3 Then Exit Sub

            '----------------------------
            ' When description is clicked sort it
            '----------------------------
            If (AreaType = 6) And (Button = 1) Then
                ' Equals on the image compares references, so only the exact pSortAsc object set
                ' below counts as ascending.
                If .ColumnPicture(ColNum).Equals(Me.pSortAsc) Then
                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortDescending, False, "")
                    .ColumnPicture(ColNum) = Me.pSortDesc
                Else
                    .ColumnPicture(ColumnCurr) = Nothing
                    .SortDependents(-1, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.sortAscending, False, "")
                    .ColumnPicture(ColNum) = Me.pSortAsc
                    ColumnCurr = ColNum
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Only a double click in area type 5 opens the employer; other areas are ignored.
    ''' </summary>
    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick

        If Not AreaType = 5 Then Exit Sub
        SelectEmployer()

    End Sub

    ''' <summary>
    ''' Enter opens the selected row; SelectEmployer returns at once if nothing is selected.
    ''' </summary>
    Private Sub lstListing_KeyPress(ByRef KeyAscii As Short) Handles lstListing.KeyPress
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            SelectEmployer()
        End If
    End Sub

    ''' <summary>
    ''' The controls are set from last to first, so txtEmployer, set last, ends up at the top.
    ''' </summary>
    Private Sub SetTabOrder()

        SetToTopTabIndex(cmdClose)
        SetToTopTabIndex(cmdFind)
        SetToTopTabIndex(cmdClear)
        SetToTopTabIndex(lstListing)
        SetToTopTabIndex(txtEmployer)

    End Sub

    ''' <summary>
    ''' LOAD applies the stored length of employer_mstr.name to txtEmployer through moTrans(1). FIND
    ''' builds the table and filter from four inputs: the checkbox, whether a name was typed,
    ''' whether the parser produced a clause, and whether a person was supplied. The result is then
    ''' loaded into lstListing and each row is given an icon.
    ''' </summary>
    Private Sub SQL(ByRef Activity As String)

        ' Purpose: Perform all SQL functions

        Dim i As Short
        Dim lRet As Short
        Dim sWhere As String
        Dim oSearchParse As New Components.Search.Parse.MITAREXSearchParse()

        Select Case Activity
            Case "LOAD"

                ' Only the name column is described, since moTrans has only the name box to limit.
                mcTrans.Init()
                mcTrans.Table = "employer_mstr"
                mcTrans.Columns = "name"

                moTrans(1) = txtEmployer 'Employer
                'UPGRADE_WARNING: Couldn't resolve default property of object Process(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lRet = mcMisc.Process(mcODBC.DBSetMaxLengths(CType(moTrans, Object()), mcTrans, Nothing))

            Case "FIND"

                mclstListing.Clear()

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    '** Set Trans in the FIND/PRT series
                    .Columns = "EM.employer_id, PE.employer_id, EM.name, EM.address_line_1, EM.address_line_2, " & "EM.city, EM.state, EM.zip, EM.country_id"
                    ' Checked: with simple text, or with no text, an inner join returns only this
                    ' person's employers; a clause from the parser uses an outer join filtered by
                    ' that clause.
                    If chkCurrentEmp.CheckState = System.Windows.Forms.CheckState.Checked Then
                        If txtEmployer.Text <> CType(Nothing, String) Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object oSearchParse.MMParse. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            sWhere = oSearchParse.MMParse(txtEmployer.Text, "EM.name")
                            ' A result of " AND " or an empty string means the parser gave no
                            ' usable clause, so a prefix LIKE on the name is used instead.
                            If sWhere = " AND " Or sWhere = CType(Nothing, String) Then 'CHange code to use this only if current
                                .Table = "employer_mstr EM INNER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' "
                                .Where = "Where EM.name LIKE '" & mcODBC.DBCheckSingleQuotes(txtEmployer.Text) & "%' and (EM.delete_ind = 'N') "

                            Else
                                .Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "'} "
                                .Where = "Where " & sWhere & " and (EM.delete_ind = 'N') "
                            End If
                        Else
                            ' With no text, the deleted-record filter goes in the join condition,
                            ' and no Where is set.
                            .Table = "employer_mstr EM INNER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' and (EM.delete_ind = 'N') "
                        End If
                    Else
                        If txtEmployer.Text <> CType(Nothing, String) Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object oSearchParse.MMParse. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            sWhere = oSearchParse.MMParse(txtEmployer.Text, "EM.name")
                            If sWhere = " AND " Or sWhere = CType(Nothing, String) Then

                                ' Unchecked with no person: the second column is the literal '',
                                ' so every row's column 2 is empty and every row gets the
                                ' other-employer icon. For example, typing Acme with no clause
                                ' gives "Where (EM.delete_ind = 'N') and EM.name LIKE 'Acme%'".
                                If msPersonID = CType(Nothing, String) Then
                                    .Columns = "EM.employer_id, '', EM.name, EM.address_line_1, EM.address_line_2, " & "EM.city, EM.state, EM.zip, EM.country_id"
                                    .Table = "employer_mstr EM"
                                    .Where = "Where (EM.delete_ind = 'N') and EM.name LIKE '" & mcODBC.DBCheckSingleQuotes(txtEmployer.Text) & "%' "
                                Else
                                    ' With a person, the left outer join keeps all employers, and
                                    ' PE.employer_id is filled only for those already linked to
                                    ' that person.
                                    .Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' } "
                                    .Where = "Where (EM.delete_ind = 'N') and EM.name LIKE '" & mcODBC.DBCheckSingleQuotes(txtEmployer.Text) & "%' "
                                End If

                            Else
                                If msPersonID = CType(Nothing, String) Then
                                    .Columns = "EM.employer_id, '', EM.name, EM.address_line_1, EM.address_line_2, " & "EM.city, EM.state, EM.zip, EM.country_id"
                                    .Table = "employer_mstr EM"
                                    .Where = "Where (EM.delete_ind = 'N') and " & sWhere & " "
                                Else
                                    .Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' } "
                                    .Where = "Where (EM.delete_ind = 'N') and " & sWhere & " "
                                End If
                            End If
                        Else
                            If msPersonID = CType(Nothing, String) Then
                                .Columns = "EM.employer_id, '', EM.name, EM.address_line_1, EM.address_line_2, " & "EM.city, EM.state, EM.zip, EM.country_id"
                                .Table = "employer_mstr EM"
                                .Where = "Where (EM.delete_ind = 'N')"
                            Else
                                .Table = "{oj employer_mstr EM LEFT OUTER JOIN person_employers PE ON em.employer_id = pe.employer_id and pe.person_id = '" & Replace(msPersonID, "'", "''") & "' } "
                                .Where = "Where (EM.delete_ind = 'N')"
                            End If
                        End If
                    End If
                    ' The ordering, the column formats, the country code list and BlankCol are all
                    ' passed to DBTransMulti through mcTrans.
                    .OrderBy = "order by EM.name"
                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatFullAddress
                    .FormatCol(8) = GalraNo.Epm.Components.Odbc.TransTypeFormat.ngTransColFormatListCode
                    .CodeListFile(8) = "ml_country"
                    .BlankCol = 1
                End With

                'UPGRADE_WARNING: Couldn't resolve default property of object Process(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lRet = mcMisc.Process(mcODBC.DBTransMulti(lstListing, mcTrans, miNumCols, mlNumRows))

                lblNumRecs.Text = CStr(mlNumRows)

                ' During load an empty result takes the else branch, but with no rows the loop and
                ' the selection step do nothing.
                If mlNumRows = 0 And Not mbLoading Then
                    mcMisc.ShowMessageBox("No records were found!", MsgBoxStyle.Information, String.Empty)
                Else
                    'Attach the pictures to the list items
                    mclstListing.BulkUpdate = True
                    ' A non-empty column 2 marks an employer already linked to the person, which
                    ' gets imgMyEmployer; every other row gets imgOtherEmployer. BulkUpdate wraps
                    ' the loop.
                    For i = 0 To mclstListing.ListCount - 1
                        If mclstListing.TextMatrix(i, 2, Nothing) <> CType(Nothing, String) Then
                            mclstListing.CellPicture(i, 0, Nothing) = imgMyEmployer
                        Else
                            mclstListing.CellPicture(i, 0, Nothing) = imgOtherEmployer
                        End If
                        mclstListing.CellPictureAlign(i, 0, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.Center
                    Next i

                    If mclstListing.ListCount > 0 Then
                        ' Selecting the first row lets Enter or Open act at once, without a click
                        ' first.
                        mclstListing.ListIndex = 0
                        If lstListing.Visible Then lstListing.Focus()
                    End If
                    mclstListing.BulkUpdate = False
      End If

    End Select
    oSearchParse = Nothing

  End Sub

    ''' <summary>
    ''' A right-button release over the list opens the same New/Open menu as cmdMenu.
    ''' </summary>
    Private Sub lstListing_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstListing.MouseUp

        If Button = 2 Then
            ListingMenu()
        End If

    End Sub

    ''' <summary>
    ''' Enter starts a search only while the Find button is visible; the key is written back
    ''' unchanged, and Handled is set only for a zero key.
    ''' </summary>
    Private Sub txtEmployer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtEmployer.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If cmdFind.Visible Then
            If KeyAscii = System.Windows.Forms.Keys.Return Then
                cmdFind_Click(cmdFind, New System.EventArgs())
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The form is registered with the playbook only while the dialog is open. The main window is
    ''' brought to the top if its handle is non-zero. ShowDialog returns after Close or after the
    ''' Hide in the selection paths, and the caller then reads the properties.
    ''' </summary>
    Public Sub Go()

        mcPlaybook.MMRegObject(Me)
        If (glMainApphWnd) Then BringWindowToTop(glMainApphWnd)
        Me.ShowDialog()
        mcPlaybook.MMUnRegObject(Me)

    End Sub

#End Region

End Class
