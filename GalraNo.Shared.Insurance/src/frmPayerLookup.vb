' Implements a modal payer search dialog. The user enters criteria, matching rows from payer_mstr
' fill a sortable list, and double-clicking a row picks that payer for the caller. The constructor
' stores the shared service objects and builds the txtPayer control array. Load shapes the form,
' links the list and prepares the inputs through SQL(ngLoad). Find builds a WHERE clause in
' SetWhere and fills the list through SQL(ngFind). SelectItem either opens frmAMIns or accepts the
' payer directly, depending on PayerLookupMode, and then closes the form. After Go returns, the
' caller reads the result properties (PayerID, PersonPayerID, PayerName, Status, copay values);
' FormClosed leaves these fields in place.
#Region " Option Statements "

Option Explicit On

#End Region

#Region " Imports Statements "

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.[Shared].Insurance.Business_Layer
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.UI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Imports GalraNo.Epm.Base
Imports GalraNo.[Shared].Licensing.License
Imports GalraNo.Epm.Components.SignificantEvents

#End Region

Partial Friend Class frmPayerLookup
    Inherits NGEPMBaseForm

#Region " Constructor "

    ''' <summary>
    ''' The seven service objects are kept in mc* fields that every later step uses, including the
    ''' frmAMIns form opened from SelectItem. The txtPayer array gives the designer text boxes
    ''' numeric indices 0 to 5, so loops, SQL(ngLoad) and SetWhere can address them by number. Index
    ''' 0 shows the insured name and the others hold search criteria.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oEventSettings As MITAREXEventSettings, ByVal oPlaybook As MITAREXPlayBook, ByVal oSecurity As MITAREXSecurity, ByVal oLicense As ZENREROLicense, ByVal oSigEvents As MITAREXSigEvents)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
        mcLicense = oLicense
        mcSigEvents = oSigEvents

        ' The order of the SetIndex calls does not matter; what matters is that each index matches
        ' the column name at the same position in SetWhere's ColName array (1 payer name, 2
        ' address, 3 city, 4 zip, 5 group).
        txtPayer = New MITAREXMaskedTextBoxExArray() ' init control array
        txtPayer.SetIndex(_txtPayer_1, CShort(1))
        txtPayer.SetIndex(_txtPayer_0, CShort(0))
        txtPayer.SetIndex(_txtPayer_2, CShort(2))
        txtPayer.SetIndex(_txtPayer_5, CShort(5))
        txtPayer.SetIndex(_txtPayer_3, CShort(3))
        txtPayer.SetIndex(_txtPayer_4, CShort(4))

        ' Add any initialization after the InitComponent() call
    End Sub
#End Region

#Region " Private Parameters "
    ''' <summary>
    ''' These 1x1 bitmaps are replaced with the sort arrow images in FormUseObjects. SortList tells
    ''' a column's current direction by comparing its picture to these fields with Equals, so the
    ''' arrows must be set from these fields and from nowhere else.
    ''' </summary>
    Private pSortAsc As Image = New Bitmap(1, 1)
    Private pSortDesc As Image = New Bitmap(1, 1)

    ''' <summary>
    ''' These are the only two styles SetupFormStyle accepts; any other value shows an error and
    ''' leaves the layout unchanged.
    ''' </summary>
    Private Const ngCollapsed As Short = 0
    Private Const ngExpanded As Short = 1

    ' Other module level variables
    Private mcTrans As MITAREXTransType = New MITAREXTransType
    ''' <summary>
    ''' moTrans is the control list handed to DBSetMaxLengths. Slots 1 to 5 hold txtPayer(1..5), and
    ''' slots 7 to 10 hold the combos that share their numbers with the CodeListFile entries set in
    ''' SQL(ngLoad).
    ''' </summary>
    Private moTrans() As Object
    Private masSQLData() As String
    ''' <summary>
    ''' DBTransMulti fills these two values on each search. mlNumRows decides whether the form
    ''' expands or shows the no records message.
    ''' </summary>
    Private miNumCols As Short
    Private mlNumRows As Integer
    ''' <summary>
    ''' True only while the Load handler runs.
    ''' </summary>
    Private mbLoading As Boolean
    ''' <summary>
    ''' Forwarded to frmAMIns in SelectItem.
    ''' </summary>
    Private msPatientPersonID As String = String.Empty ' Personid of the patient associated with the payer list.
	''' <summary>
	''' Set to True whenever SelectItem accepts a payer, in either lookup mode.
	''' </summary>
	Private mbAddPayer As Boolean
	''' <summary>
	''' Set by the column resize and reorder events. FormClosing writes the column layout only when
	''' this is True, so an untouched layout is never rewritten.
	''' </summary>
	Private mbColumnPreferencesDirty As Boolean
	Private mclstListing As MITAREXListBox = New MITAREXListBox
	Private mcPopup As MITAREXPopupMenuList = New MITAREXPopupMenuList
    Private mbFormLoaded As Boolean
    Private myAction As Byte

    Private msInsuredName As String
    Private msPayerID As String
    Private msPersonPayerID As String
    Private msPayerName As String
    ''' <summary>
    ''' Load starts this at NGStatusCanceled, so closing without choosing a row reports a cancel.
    ''' SelectItem overwrites it.
    ''' </summary>
    Private miStatus As Short
    Private msPersonID As String
    Private mbExcludeNetPay As Boolean
    Private msEncounterID As String
    Private mbEncounterInd As Boolean
    ''' <summary>
    ''' Both copay fields are filled only when frmAMIns reports an appended status; ClearCriteria
    ''' resets them.
    ''' </summary>
    Private msEncounterCopayAmt As String ' Returned to the patient encounter form.
    Private mbEncounterCopayExempt As Boolean ' Returned to the patient encounter form.

    'Policy Variables
    Private mePayerLookupMode As ZENREROInsurance.InsurancePersonEmployer
#End Region

#Region " Private Constants "
    ' Column constants
    Private Const ngIcon As Short = 0
    ''' <summary>
    ''' These are column indices in the result list. SelectItem reads ngPayerID and ngPayerName from
    ''' the chosen row even though FormatListBox gives the payer ID column zero width.
    ''' </summary>
    Private Const ngPayerID As Short = 1
    Private Const ngPayerName As Short = 2
    Private Const ngInsType As Short = 3
    Private Const ngFinClass As Short = 4
    Private Const ngClaimType As Short = 5
    Private Const ngPlanAddr As Short = 6
    Private Const ngPlanCityStZip As Short = 7
    Private Const ngPlanPhone As Short = 8
    Private Const ngGroupName As Short = 9

    ' List box specific constants
    Private Const ngPrevColumn As Short = -1
    ''' <summary>
    ''' These are the two modes of SQL: ngLoad prepares the input controls, and ngFind runs the
    ''' search.
    ''' </summary>
    Private Const ngLoad As Short = 1
    Private Const ngFind As Short = 2

    ' Control arrays and other constants
    Private Const ngMaxTextBox As Short = 6
    ''' <summary>
    ''' These names match the txtPayer indices, in the same order as the ColName array in SetWhere.
    ''' </summary>
    Private Const ngTIns As Short = 0
    Private Const ngTPayer As Short = 1
    Private Const ngTPlanAddr As Short = 2
    Private Const ngTPlanCity As Short = 3
    Private Const ngTPlanZip As Short = 4
    Private Const ngTGroup As Short = 5
#End Region

#Region " Control Events "
    ''' <summary>
    ''' Each combo reports clicks to the event settings object. CloseUp and Leave call this same
    ''' handler, so closing the drop-down or tabbing away are reported as a click.
    ''' </summary>
    Private Sub cboFinClass_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFinClass.ClickEvent
        mcEventSettings.UseObject(cboFinClass, EventAction.ngEAClickCombo)
    End Sub

    Private Sub cboFinClass_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFinClass.CloseUp
        cboFinClass_ClickEvent(cboFinClass, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only the Down arrow is reported; every other key passes without a call.
    ''' </summary>
    Private Sub cboFinClass_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboFinClass.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboFinClass, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboFinClass_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFinClass.Leave
        cboFinClass_ClickEvent(cboFinClass, New System.EventArgs())
    End Sub

    Private Sub cboInsType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboInsType.ClickEvent
        mcEventSettings.UseObject(cboInsType, EventAction.ngEAClickCombo)
    End Sub

    Private Sub cboInsType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboInsType.CloseUp
        cboInsType_ClickEvent(cboInsType, New System.EventArgs())
    End Sub

    Private Sub cboInsType_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboInsType.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboInsType, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboInsType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboInsType.Leave
        cboInsType_ClickEvent(cboInsType, New System.EventArgs())
    End Sub

    Private Sub cboState_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.ClickEvent
        mcEventSettings.UseObject(cboState, EventAction.ngEAClickCombo)
    End Sub

    Private Sub cboState_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.CloseUp
        cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    Private Sub cboState_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboState.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboState, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboState_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Leave
        cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    Private Sub cboType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.ClickEvent
        mcEventSettings.UseObject(cboType, EventAction.ngEAClickCombo)
    End Sub

    Private Sub cboType_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.CloseUp
        cboType_ClickEvent(cboType, New System.EventArgs())
    End Sub

    Private Sub cboType_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboType.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboType, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboType_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboType.Leave
        cboType_ClickEvent(cboType, New System.EventArgs())
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        ' Clear the search criteria.
        ClearCriteria()
    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the search and moves focus to the result list. After a successful search, the list's
    ''' first row is already selected.
    ''' </summary>
    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        SQL(ngFind)
        lstListing.Focus()
    End Sub
    ''' <summary>
    ''' The order of these steps matters. SetupControls calls FormatListBox, which points
    ''' mclstListing at lstListing, and ClearCriteria then clears that on-form list. SQL(ngLoad)
    ''' needs txtPayer and the combos in place before it sets their limits and code lists. DoEvents
    ''' runs queued messages while mbLoading is still True.
    ''' </summary>
    Private Sub frmPayerLookup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        mbLoading = True ' Prevent any prop procedures from firing.

        ' Set commonbocx properties to global variables
        mcMisc.SetFormDefaults(Me, True)

        ' Set tab order of controls
        SetTabOrder()

        ' Set form style for full or limited display
        SetupFormStyle(ngCollapsed)

        ' Set inital status
        miStatus = modInsurance.NGStatusCanceled

        mbColumnPreferencesDirty = False

        FormatMenu()
        FormUseObjects() ' in toolbar
        SetupControls()

        SQL(ngLoad) ' Get combo box code listing
        ClearCriteria()

        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        mbFormLoaded = True
        System.Windows.Forms.Application.DoEvents()
        mbLoading = False
    End Sub
    ''' <summary>
    ''' Cancel is read and written back unchanged, so closing is never blocked. The only effect is
    ''' saving the column order under the form's name when the user has resized or reordered
    ''' columns.
    ''' </summary>
    Private Sub frmPayerLookup_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If mbColumnPreferencesDirty Then
            mclstListing.SaveColumnOrder(Me.Name)
        End If

        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Releases the sort images and the list and resets the encounter inputs and lookup mode. The
    ''' payer results and miStatus are kept, because the caller reads them after ShowDialog in Go
    ''' returns.
    ''' </summary>
    Private Sub frmPayerLookup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        pSortAsc.Dispose()
        pSortAsc = Nothing

        pSortDesc.Dispose()
        pSortDesc = Nothing

        mcPopup = Nothing
        moTrans = Nothing
        mcTrans = Nothing
        ' mclstListing refers to lstListing at this point, so this disposes the on-form list.
        mclstListing.Dispose()
        mclstListing = Nothing
        masSQLData = Nothing

        msEncounterID = Nothing 'Use this to save time when adding in the encounter form.
        mbEncounterInd = False 'Use this to determine if the Add is being used from the encounters form.
        mePayerLookupMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeUndefined
        myAction = 0
        mbFormLoaded = False
        DisposeFonts()
    End Sub
    ''' <summary>
    ''' Walks only the form's direct child controls, because Me.Controls does not include controls
    ''' nested inside frames. It disposes the Font of each control whose type exposes a Font
    ''' property.
    ''' </summary>
    Private Sub DisposeFonts()
        For Each ctrl As System.Windows.Forms.Control In Me.Controls
            If Not ctrl.GetType().GetProperty("Font") Is Nothing Then
                ctrl.Font.Dispose()
            End If
        Next
    End Sub
    Private Sub lstListing_ColumnSize() Handles lstListing.ColumnSize
        mbColumnPreferencesDirty = True
    End Sub

    Private Sub lstListing_ColumnsReordered() Handles lstListing.ColumnsReordered
        mbColumnPreferencesDirty = True
    End Sub

    ''' <summary>
    ''' Any button other than 1 is ignored, and an empty list ignores clicks. A sort runs only when
    ''' the click lands on a column header. For example, a header click on column 2 sorts by payer
    ''' name; column 0 passes this guard, but SortList does nothing for it.
    ''' </summary>
    Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick
        If Button <> 1 Then Exit Sub

        ' if the list is empty, then exit sub.
        If mclstListing.ListCount = 0 Then Exit Sub

        ' Only allow a sort to occur if the user clicks on a column label.
        If ColNum >= ngPrevColumn AndAlso AreaType = ListBoxAreaType.constColumn Then
            SortList(ColNum)
        End If
    End Sub
    ''' <summary>
    ''' Only a double-click on a row's text selects a payer. A double-click on a header or other
    ''' area is ignored.
    ''' </summary>
    Private Sub lstListing_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemDblClick

        If AreaType <> ListBoxAreaType.constText Then Exit Sub

        ' Select the item and fill in the appropriate controls on
        ' the form.
        SelectItem()
    End Sub

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' If the main application window handle is non-zero, it is brought to the top first.
    ''' ShowDialog blocks until this form closes, so the caller reads the result properties right
    ''' after Go returns.
    ''' </summary>
    Public Sub Go()
        If glMainApphWnd Then BringWindowToTop(glMainApphWnd)
        Me.ShowDialog()
    End Sub

#End Region

#Region " Public Parameters "
    ''' <summary>
    ''' Write-only. It must be set before Go, because SelectItem reads it when a row is chosen.
    ''' </summary>
    Public WriteOnly Property PayerLookupMode() As ZENREROInsurance.InsurancePersonEmployer
        Set(ByVal Value As ZENREROInsurance.InsurancePersonEmployer)
            mePayerLookupMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed to frmAMIns as its PersonID when a payer is chosen.
    ''' </summary>
    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    Public Property PatientPersonID() As String
        Get
            Return msPatientPersonID
        End Get
        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property

    Public ReadOnly Property EncounterCopayAmt() As String
        Get
            Return msEncounterCopayAmt
        End Get
    End Property
    Public ReadOnly Property EncounterCopayExempt() As Boolean
        Get
            Return mbEncounterCopayExempt
        End Get
    End Property
    Public Property EncounterID() As String
        Get
            Return msEncounterID
        End Get
        Set(ByVal Value As String)
            msEncounterID = Value
        End Set
    End Property

    Public Property EncounterInd() As Boolean
        Get
            Return mbEncounterInd
        End Get
        Set(ByVal Value As Boolean)
            mbEncounterInd = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Go: SetupControls copies it into the disabled txtPayer(0) during Load.
    ''' </summary>
    Public Property InsuredName() As String
        Get
            Return msInsuredName
        End Get
        Set(ByVal Value As String)
            msInsuredName = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as a string over a Short field. A non-numeric value makes CShort raise an exception
    ''' in the setter.
    ''' </summary>
    Public Property Status() As String
        Get
            Return CStr(miStatus)
        End Get
        Set(ByVal Value As String)
            miStatus = CShort(Value)
        End Set
    End Property

    ''' <summary>
    ''' Set from the chosen row in SelectItem and emptied by ClearCriteria.
    ''' </summary>
    Public ReadOnly Property PayerID() As String
        Get
            Return msPayerID
        End Get
    End Property

    ''' <summary>
    ''' Filled only when frmAMIns returns an appended status; in employer mode it stays empty.
    ''' </summary>
    Public ReadOnly Property PersonPayerID() As String
        Get
            Return msPersonPayerID
        End Get
    End Property

    Public ReadOnly Property PayerName() As String
        Get
            Return msPayerName
        End Get
    End Property
#End Region

#Region " Private Code "
    ''' <summary>
    ''' Pressing Enter in any txtPayer box runs the same search as the Find button.
    ''' </summary>
    Private Sub txtPayer_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPayer.KeyPressEvent
        Dim Index As Short = txtPayer.GetIndex(CType(eventSender, MITAREXMaskedTextBoxEx))
        ' Support searching from the text boxes.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Starts at index 1, so the insured name in box 0 is kept. Besides the criteria, it empties
    ''' the list, the record count and the payer and copay results, so an earlier selection is not
    ''' returned after Clear. msPayerName and miStatus are left as they are.
    ''' </summary>
    Private Sub ClearCriteria()
        For Index As Short = 1 To ngMaxTextBox - 1
            Me.txtPayer(Index).Text = vbNullString
        Next Index

        cboState.ListIndex = -1 : cboState.Text = vbNullString

        modInsurance.ClearCombo(cboType)
        modInsurance.ClearCombo(cboFinClass)
        modInsurance.ClearCombo(cboInsType)

        mclstListing.Clear()
        lblNumRecs.Text = CStr(0)
        msPayerID = vbNullString
        msPersonPayerID = vbNullString
        msEncounterCopayAmt = vbNullString
        mbEncounterCopayExempt = False
    End Sub

    ''' <summary>
    ''' In ngLoad mode, it applies column lengths and code lists to the input controls. In ngFind
    ''' mode, it selects payers into the list and reacts to the row count. Any runtime error jumps
    ''' to Trap, which reports it through MMErrorMsg. In that case Return True is skipped, so the
    ''' function returns False.
    ''' </summary>
    Private Function SQL(ByRef yMode As Byte) As Boolean
        On Error GoTo Trap
        Dim RetVal As Short
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' Resets the transaction object so settings from an earlier call do not carry into this
        ' one; the ngFind branch calls Init again before building its select.
        mcTrans.Init()

        Select Case yMode
            Case ngLoad
                With mcTrans
                    .Table = "payer_mstr"
                    .Columns = "payer_name, payer_name, " & "address_line_1, city, zip, group_name"
                    .CodeListFile(7) = "ct_ins_type"
                    .FormatCol(7) = 10000
                    .CodeListFile(8) = "ml_fin_class"
                    .FormatCol(8) = 10000
                    .CodeListFile(9) = "ct_claim_type"
                    .FormatCol(9) = 10000
                    .CodeListFile(10) = "ct_state"
                End With

                ' set_up generic array to load codelist values
                ReDim moTrans(10)
                For Index As Short = 1 To ngMaxTextBox - 1
                    moTrans(Index) = Me.txtPayer(Index)
                Next Index
                moTrans(7) = cboInsType
                moTrans(8) = cboFinClass
                moTrans(9) = cboType
                moTrans(10) = Me.cboState

                RetVal = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans))

            Case ngFind

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "payer_mstr"
                    ' The leading '' selects an empty value for the icon column, so payer_id and
                    ' payer_name land in columns 1 and 2, which are the indices SelectItem reads.
                    .Columns = "'', payer_id, payer_name, ins_type, financial_class, claim_type, " & _
                        "address_line_1, city, state, zip, country_id, contact_phone, contact_ext, group_name"
                    ' SetWhere always returns a clause that begins with WHERE and ends with the
                    ' delete_ind = 'N' filter, so the join condition below can be appended with a
                    ' plain " and ".
                    .Where = SetWhere()
                    .CodeListFile(4) = "ct_ins_type"
                    .CodeListFile(5) = "ml_fin_class"
                    .CodeListFile(6) = "ct_claim_type"
                    .FormatCol(8) = 64
                    .FormatCol(9) = 12
                    ' The row cap comes from a user preference, converted with CInt.
                    .MaxRecords = CInt(mcODBC.GetUserPref(Epm.Components.App.PreferenceKeyID.NGGetCommBoxUserPref))
                    ' When this enterprise preference is on, the query joins practice_mstr_files,
                    ' so only payers linked to the current practice are returned. Single quotes in
                    ' PracticeID are doubled before it goes into the SQL literal.
                    If mcODBC.GetEnterprisePref(Epm.Components.App.EnterprisePreferenceKeyID.ngPayerFilter) Then
                        .Table = .Table & ", practice_mstr_files pmf"
                        .Where = .Where & " and pmf.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & _
                            "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = payer_mstr.payer_id "
                    End If
                End With

                ' Fills the list and sets miNumCols and mlNumRows.
                RetVal = mcMisc.Process(mcODBC.DBTransMulti(mclstListing, mcTrans, miNumCols, mlNumRows))
                ' Str puts a leading space before non-negative numbers; for example, 12 rows show
                ' as " 12".
                lblNumRecs.Text = Str(mlNumRows)

                ' By default populate list box. If # of recs found
                ' is non-zero, then display lst box, and set focus
                ' otherwise display error & clear the box.
                If mlNumRows > 0 Then
                    ' The first successful search expands the form and sorts by payer name. The
                    ' name column has no arrow yet, so that sort is ascending. Later searches find
                    ' the frame already visible and reapply the last sort column and direction.
                    If fraEncounters.Visible = False Then
                        SetupFormStyle(ngExpanded)
                        SortList(ngPayerName)
                    Else
                        SortList(ngPrevColumn)
                    End If
                    ' Selecting row 0 gives SelectItem a valid ListIndex if the user confirms
                    ' without clicking a row.
                    Me.lstListing.Selected(0) = True
                Else
                    RetVal = mcMisc.ShowMessageBox("No records were found!", MsgBoxStyle.Information)
                End If

                mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady)

        End Select

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return True

Trap:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
    End Function
    ''' <summary>
    ''' Tab order follows the screen layout: insured name, payer, the three code combos, address,
    ''' city, state, zip, group, then the buttons.
    ''' </summary>
    Private Sub SetTabOrder()
        Me.txtPayer(0).TabIndex = 0
        Me.txtPayer(1).TabIndex = 1
        cboInsType.TabIndex = 2
        cboFinClass.TabIndex = 3
        cboType.TabIndex = 4
        Me.txtPayer(2).TabIndex = 5
        Me.txtPayer(3).TabIndex = 6
        cboState.TabIndex = 7
        Me.txtPayer(4).TabIndex = 8
        Me.txtPayer(5).TabIndex = 9
        cmdClear.TabIndex = 10
        cmdFind.TabIndex = 11
        cmdClose.TabIndex = 12
    End Sub

    ''' <summary>
    ''' Places the Clear button 120 twips below the filter frame (collapsed) or the encounters frame
    ''' (expanded). Find and Close are aligned with it. The form height is set to the buttons'
    ''' bottom plus 525 and 150 twips. For example, a frame ending at 3000 twips puts the buttons at
    ''' 3120 and makes the form 3120 + button height + 675 twips tall.
    ''' </summary>
    Private Sub SetupFormStyle(ByRef iStyle As Short)
        Select Case iStyle
            Case ngCollapsed
                cmdClear.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraFilter.Top) + VB6.PixelsToTwipsY(fraFilter.Height) + 120)
                Me.fraEncounters.Visible = False
                ' In collapsed style the list is not a tab stop; the expanded style turns tab
                ' stopping back on.
                lstListing.TabStop = False

            Case ngExpanded
                cmdClear.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraEncounters.Top) + VB6.PixelsToTwipsY(fraEncounters.Height) + 120)
                Me.fraEncounters.Visible = True

                lstListing.TabStop = True

            ' An unknown style shows the message and returns before the buttons or the form height
            ' are changed.
            Case Else
                mcMisc.ShowMessageBox("Internal formatting error.  Unsupported appt search mode found." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
                Exit Sub

        End Select
        Dim iYCmdBtns As Integer = VB6.PixelsToTwipsY(cmdClear.Top)
        cmdFind.Top = VB6.TwipsToPixelsY(iYCmdBtns)
        cmdClose.Top = VB6.TwipsToPixelsY(iYCmdBtns)

        Me.Height = VB6.TwipsToPixelsY(iYCmdBtns + VB6.PixelsToTwipsY(cmdClear.Height) + 525 + 150)
    End Sub

    Private Sub FormatMenu()
        ' Setup the code for the right click menu
        With mcPopup
            .AddItem("&Select", MITAREXPopupMenuList.MenuItemSelect, True, True)
        End With
    End Sub
    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates in FormUseObjects.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Besides setting the button and sort images, this builds the form icon from the encounter
    ''' image. Icon.FromHandle does not take ownership of the handle from GetHicon, so the icon is
    ''' cloned first. The clone stays valid after the temporary icon is disposed and DestroyIcon
    ''' frees the handle.
    ''' </summary>
    Private Sub FormUseObjects()
        Images.MITAREXImages.SetupCommandButton(cmdClear)
        Images.MITAREXImages.SetupCommandButton(cmdClose)
        Images.MITAREXImages.SetupCommandButton(cmdFind)

        Images.MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
        Images.MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")

        Images.MITAREXImages.SetupImage(imgEncounter, "BCBS")
        Dim hIcon As IntPtr = CType(imgEncounter.Image, System.Drawing.Bitmap).GetHicon()
        Using oTempIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(oTempIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)
    End Sub

    ''' <summary>
    ''' FormatListBox runs first because it links mclstListing to the on-form list. txtPayer(0)
    ''' shows the insured name passed in by the caller; it is disabled and shaded with the disabled
    ''' background colour, so it is neither edited nor searched. txtPayer(4), the zip box, gets a
    ''' KeyPress action.
    ''' </summary>
    Private Sub SetupControls()

        ' Set default values for formatting the list box.
        FormatListBox()

        txtPayer(0).Text = msInsuredName
        txtPayer(0).Enabled = False
        txtPayer(0).BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)

        mcEventSettings.UseObject(Me.txtPayer(4), EventAction.KeyPress)

    End Sub
    ''' <summary>
    ''' The Static iPrevCol keeps the last sorted column between calls on this instance. A positive
    ''' column toggles direction: if it already shows the ascending arrow, it sorts descending,
    ''' otherwise ascending. Before that, the arrow on the previous column is cleared. For example,
    ''' clicking Payer Name twice gives ascending and then descending; clicking Fin Class next
    ''' removes the Payer Name arrow and sorts Fin Class ascending.
    ''' </summary>
    Private Sub SortList(ByRef ColNum As Short)
        Static iPrevCol As Short
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        With Me.lstListing
            .Refresh()

            ' If the initial load from the find button is the cause of the sort
            ' do not switch the arrow direction.
            If ColNum = ngPrevColumn Then
                ' Zero means no column has been sorted yet, so payer name is used.
                If iPrevCol = 0 Then iPrevCol = ngPayerName
                ' Set correct picture & sort direction
                If .ColumnPicture(iPrevCol).Equals(pSortAsc) Then
                    .SortDependents(-1, mclstListing.SortColumn(iPrevCol), ListBoxSort.sortAscending)
                    .ColumnPicture(iPrevCol) = pSortAsc
                Else
                    .SortDependents(-1, mclstListing.SortColumn(iPrevCol), ListBoxSort.sortDescending)
                    .ColumnPicture(iPrevCol) = pSortDesc
                End If
            Else
                ' Column 0, the icon column, is never sorted and does not change iPrevCol.
                If ColNum > 0 Then
                    If .ColumnPicture(ColNum).Equals(pSortAsc) Then
                        .ColumnPicture(iPrevCol) = Nothing
                        .SortDependents(-1, mclstListing.SortColumn(ColNum), ListBoxSort.sortDescending)
                        .ColumnPicture(ColNum) = pSortDesc
                    Else
                        .ColumnPicture(iPrevCol) = Nothing
                        .SortDependents(-1, mclstListing.SortColumn(ColNum), ListBoxSort.sortAscending)
                        .ColumnPicture(ColNum) = pSortAsc
                    End If
                    iPrevCol = ColNum
                End If
            End If
        End With

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Takes the payer ID and name from the selected row. Outside employer mode, it opens frmAMIns
    ''' in new mode, prefilled with this form's person, payer and encounter values. Any status
    ''' frmAMIns returns is copied into miStatus, but the person payer ID and copay values are
    ''' copied only when the status is appended. In employer mode, the payer is accepted at once
    ''' with an appended status and no person payer ID. Both paths close this form.
    ''' </summary>
    Private Sub SelectItem()

        'Initialize records
        'Set values from current record
        With mclstListing
            ' Relies on a selected row; SQL(ngFind) selects row 0 after each search.
            msPayerID = .TextMatrix(.ListIndex, ngPayerID)
            msPayerName = .TextMatrix(.ListIndex, ngPayerName)
        End With

		If mePayerLookupMode <> ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer Then
			Using oAddPayerForm As New frmAMIns(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)
				With oAddPayerForm
					.PersonID = msPersonID
					.PayerID = msPayerID
					.Mode = frmAMIns.InsListMode.ngModeNew ' A default filled Add mode will accomodate matching encounters, translations, etc. That a specific billing entity may need.
					.PatientPersonID = msPatientPersonID
					.EncounterID = msEncounterID ' If null, frmAMins will display the appropriate message if required.
					.EncounterInd = mbEncounterInd ' If encounter summary then frmAMIns will immediately close the form upon adding.
					.EncounterCopayAmt = Nothing
					.EncounterCopayExempt = False
					.PersonPayerID = Nothing 'This insures that if a policy was declined, then frmAMIns gets a null value for the personpayer
					.Go()
					' frmAMIns exposes Status as text, so it is converted back to Short here.
					miStatus = CShort(.Status)
					If miStatus = modInsurance.NGStatusAppended Then
						If msPayerName <> .PayerName Then msPayerName = .PayerName
						msPersonPayerID = .PersonPayerID
						msEncounterCopayAmt = .EncounterCopayAmt
						mbEncounterCopayExempt = .EncounterCopayExempt
						mbAddPayer = True
					End If
					' The form is closed here and then disposed when the Using block ends.
					.Close()
				End With
			End Using
		Else
			'Payer mode
			mbAddPayer = True
			miStatus = modInsurance.NGStatusAppended
		End If
        ' Close this form.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause from the criteria. Each non-blank text box is parsed by MMParse
    ''' against the column name at the same index. The state adds an equality test, and each code
    ''' combo adds a DBBuildMultiSelectSQL clause. Parts are joined with AND, and the deleted payer
    ''' filter always comes last. With no criteria at all, the result is "WHERE  delete_ind = 'N'".
    ''' </summary>
    Private Function SetWhere() As String
        Dim ColName As Object
        Dim HasCriteria As Boolean
        Dim LocalParse As MITAREXSearchParse
        Dim Index As Short
        Dim TempStr, SearchStr, retval As String

        SearchStr = String.Empty
        LocalParse = New MITAREXSearchParse
        TempStr = String.Empty

        ' Positions in this array match the txtPayer indices. Index 0 is never reached, because
        ' the loop below starts at 1.
        ColName = New Object() {"insured_person_id", "payer_name", "address_line_1", "city", "zip", "group_name"}

        ' text fields
        For Index = 1 To ngMaxTextBox - 1
            ' The comparison is true only when the trimmed raw text is non-empty, so blank boxes
            ' add nothing.
            If Trim(Me.txtPayer(Index).RawData) > vbNullString Then
                TempStr = LocalParse.MMParse(Me.txtPayer(Index).RawData, ColName(Index))
                ' MMParse can return an empty string; in that case nothing is added and
                ' HasCriteria is unchanged.
                If TempStr <> vbNullString Then
                    If HasCriteria = True Then SearchStr = SearchStr & " AND "
                    SearchStr = SearchStr & TempStr
                    HasCriteria = True
                End If
                TempStr = vbNullString
            End If
        Next Index

        If cboState.ListIndex > -1 Then
            If HasCriteria = True Then SearchStr = SearchStr & " AND "
            ' The state code comes from column 1 of the selected combo row, with single quotes
            ' doubled before it is placed in the literal.
            SearchStr = SearchStr & " state = '" & Replace(Convert.ToString(mcMisc.MMGetCurrentComboValue(cboState, 1, cboState.ListIndex)), "'", "''") & "'"
            HasCriteria = True
        End If

        ' add parsing for codelist multicolumn combos
        If cboType.Text <> vbNullString Then
            If HasCriteria = True Then SearchStr = SearchStr & " AND "
            SearchStr = SearchStr & mcODBC.DBBuildMultiSelectSQL("claim_type", cboType, 1)
            HasCriteria = True
        End If
        If cboFinClass.Text <> vbNullString Then
            If HasCriteria Then SearchStr = SearchStr & " AND "
            SearchStr = SearchStr & mcODBC.DBBuildMultiSelectSQL("financial_class", cboFinClass, 1)
            HasCriteria = True
        End If
        If cboInsType.Text <> vbNullString Then
            If HasCriteria Then SearchStr = SearchStr & " AND "
            SearchStr = SearchStr & mcODBC.DBBuildMultiSelectSQL("ins_type", cboInsType, 1)
            HasCriteria = True
        End If

        ' don't show deleted payers
        If SearchStr > vbNullString Then SearchStr = SearchStr & " AND "
        SearchStr = SearchStr & " delete_ind = 'N'"


        retval = "WHERE " & SearchStr
        LocalParse = Nothing

        Return retval
    End Function

    Private Sub FormatListBox()

        ' After this line mclstListing and lstListing are the same control, so the field's initial
        ' New MITAREXListBox is replaced. Clear, sort and TextMatrix on either one act on the
        ' visible list.
        mclstListing = lstListing ' get default

        'format list box
        With mclstListing

            .SetDefault(lstListing)

            .MMMisc = mcMisc
            .MMODBC = mcODBC
            ' Ten columns, indexed 0 to 9 by the column constants.
            .Columns = 10

            'set column widths
            .ColumnWidth(ngIcon) = 0
            ' Width 0 hides the icon and payer ID columns, while their cell values stay readable
            ' through TextMatrix.
            .ColumnWidth(ngPayerID) = 0
            .ColumnWidth(ngPayerName) = 100
            .ColumnWidth(ngInsType) = 80
            .ColumnWidth(ngFinClass) = 80
            .ColumnWidth(ngClaimType) = 80
            .ColumnWidth(ngPlanAddr) = 100
            .ColumnWidth(ngPlanCityStZip) = 67
            .ColumnWidth(ngPlanPhone) = 67
            .ColumnWidth(ngGroupName) = 40

            'Set column names
            .ColumnText(ngIcon) = vbNullString
            .ColumnText(ngPayerName) = "Payer Name"
            .ColumnText(ngInsType) = "Ins Type"
            .ColumnText(ngFinClass) = "Fin Class"
            .ColumnText(ngClaimType) = "Claim Type"
            .ColumnText(ngPlanAddr) = "Address"
            .ColumnText(ngPlanCityStZip) = "City,St,Zip"
            .ColumnText(ngPlanPhone) = "Phone"
            .ColumnText(ngGroupName) = "Group Name"

            'set style of tooltips in order of appearance
            'make first column not clickable (style 0)
            .ColumnStyle(ngIcon) = 0 + ColumnStylesEx.NGNoClick

            ' Marked no-click like the icon column, so these two hidden columns do not act on
            ' clicks.
            .ColumnStyle(ngPayerID) = 0 + ColumnStylesEx.NGNoClick

            .SetHeader()
            .AutoRespond = False
            .RecalcHorizontalExtent()
            ' Restores the column order saved under the form's name. FormClosing saves it under
            ' the same key through SaveColumnOrder.
            .CustomReorderColumns(Me.Name)
        End With

    End Sub
#End Region

#Region "CCOW Implementation"
    ''' <summary>
    ''' This form always reports itself as not dirty and returns no defined message, so it never
    ''' blocks or annotates a context change.
    ''' </summary>
    Public Function CCOWDirtyFlag() As Boolean
        Return False
    End Function

    Public Function CCOWDefinedMessage() As String
        Return Nothing
    End Function

#End Region
End Class
