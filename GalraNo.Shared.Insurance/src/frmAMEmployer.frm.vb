' Backs an employer maintenance form that reads and edits one employer, links it to a person and
' opens related insurance screens. The constructor stores the service objects it is given, and
' Load runs the setup steps while mbLoading is raised. The combo, check box and button handlers
' then keep mbDirty, the mode fields and miStatus current until OK, Cancel or another button ends
' the session. Person-employer rows are written as a batch in the shared macTransTS array, which
' MakePrimary reuses for two plain SQL updates. Load and cmdIns read Mode, so callers set Mode,
' Mode2, EmployerID and PersonID before showing the form, and read Status and EmployerName after
' it closes.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmAMEmployer
    Inherits NGEPMBaseForm

    Public WithEvents Label1 As System.Windows.Forms.Label

#Region "Private Variables"

    ''' <summary>
    ''' SetupExternal replaces this starting instance with the designer's lstExternal, so after Load
    ''' the field and its handlers refer to the control on the form.
    ''' </summary>
    Private WithEvents mclstExternal As MITAREXListBox = New MITAREXListBox

    ''' <summary>
    ''' Backing store for both EmployerID and KeyID. An empty value is treated as no employer, as
    ''' the test in cmdIns_Click shows.
    ''' </summary>
    Private msEmployerID As String = String.Empty
    Private msEmployerName As String = String.Empty
    ''' <summary>
    ''' When empty, InsertPersonEmployer and UpdatePersonEmployer return at once without touching
    ''' the database.
    ''' </summary>
    Private msPersonID As String = String.Empty
    Private mcTrans As MITAREXTransType = New MITAREXTransType
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private mcEventSettings As MITAREXEventSettings
    Private mcPlaybook As MITAREXPlayBook
    Private mcSecurity As MITAREXSecurity
    Private mcLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense
    Private mcSigEvents As MITAREXSigEvents

    Private mlSaveLabelColor(6) As Integer

    Private moTrans(32) As Object
    Private mlOldTransNo As Integer

#End Region

#Region "Properties"

    ''' <summary>
    ''' Read in Load to choose the starting dirty state. cmdIns_Click changes it from ngAddEmployer
    ''' to ngUpdateEmployer once the employer has been inserted.
    ''' </summary>
    Public Property Mode() As EmployerModificationMode
        Get
            Mode = meMode
        End Get
        Set(ByVal Value As EmployerModificationMode)
            meMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Only ngAddMFEmployer makes cmdIns_Click insert the employer first, and cmdIns_Click resets
    ''' it to ngUndefined after a successful insert.
    ''' </summary>
    Public WriteOnly Property Mode2() As EmployerModificationMode
        Set(ByVal Value As EmployerModificationMode)
            meMode2 = Value
        End Set
    End Property

    Public Property EmployerID() As String
        Get
            EmployerID = msEmployerID
        End Get
        Set(ByVal Value As String)
            msEmployerID = Value
        End Set
    End Property

    Public Property EmployerName() As String
        Get
            EmployerName = msEmployerName
        End Get
        Set(ByVal Value As String)
            msEmployerName = Value
        End Set
    End Property

    Public WriteOnly Property PersonID() As String
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' Alias of EmployerID, because both accessors read and write msEmployerID.
    ''' </summary>
    Public Property KeyID() As String
        Get
            KeyID = msEmployerID
        End Get
        Set(ByVal Value As String)
            msEmployerID = Value
        End Set
    End Property

    ''' <summary>
    ''' Set to 3006 when Cancel closes the form and to 3011 when OK passes validation and the hide
    ''' check.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Status = miStatus
        End Get
    End Property

    Public WriteOnly Property ListHwnd() As Integer
        Set(ByVal Value As Integer)
            mlListhWnd = Value
        End Set
    End Property

    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' InitializeComponent runs before the services are stored so the controls exist first. mcZip
    ''' is built last because it takes four of the services that were just assigned.
    ''' </summary>
    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oEventSettings As MITAREXEventSettings,
                   ByVal oPlaybook As MITAREXPlayBook, ByVal oSecurity As MITAREXSecurity, ByVal oLicense As GalraNo.[Shared].Licensing.License.ZENREROLicense, ByVal oSigEvents As MITAREXSigEvents)
        MyBase.New()
        InitializeComponent()
        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        mcSecurity = oSecurity
        mcLicense = oLicense
        mcSigEvents = oSigEvents
        mcZip = New MITAREXZipCode(mcMisc, mcODBC, mcEventSettings, mcPlaybook)
    End Sub

#Region "Person/Employer"

    ''' <summary>
    ''' Runs a one-entry batch that calls ng_add_person_employer. Plain values are passed with
    ''' AddParmVar and the form controls themselves with AddParmObject. It then reads po_result_code
    ''' and po_result_message back from the same procedure object.
    ''' </summary>
    Private Sub InsertPersonEmployer()
        On Error GoTo PROC_ERR
        Dim SQLReturnCode As Short
        Dim lReturnCodeProc As Short
        Dim lResultCode As Short
        Dim sResultMessage As String

        If msPersonID = vbNullString Then Exit Sub
        ' ReDim gives slots 0 and 1, and the entry is placed in slot 1. This replaces any batch
        ' left in the shared array by earlier calls.
        ReDim macTransTS(1)
        macTransTS(1) = New MITAREXTransTSType
        With macTransTS(1).Procedure
            .ProcedureName = "ng_add_person_employer"
            .AddParmVar("pi_person_id", msPersonID)
            .AddParmVar("pi_created_by", mcMisc.User, TransTypeFormat.ttString)
            .AddParmVar("pi_employer_id", msEmployerID)
            .AddParmObject("pi_occupation", cboOccupation)
            .AddParmObject("pi_phone", txtWorkPhone)
            .AddParmObject("pi_extension", txtWorkPhoneExt)
            .AddParmObject("pi_emp_status", cboEmpStatus)
            .AddParmObject("pi_retire_date", txtRetiredDt)
            .AddParmObject("pi_primary_ind", chkPrimaryInd)
        End With

        lReturnCodeProc = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
        lResultCode = macTransTS(1).Procedure.Parm("po_result_code").ParmValue
        sResultMessage = macTransTS(1).Procedure.Parm("po_result_message").ParmValue
        ' A nonzero result code shows the returned message and skips MakePrimary, so a failed link
        ' is never marked as primary.
        If lResultCode <> 0 Then
            mcMisc.ShowMessageBox(sResultMessage, MsgBoxStyle.Exclamation)
            GoTo PROC_EXIT
        End If
        ' Any state other than Unchecked makes the link primary, so an indeterminate check also
        ' counts.
        If chkPrimaryInd.CheckState <> CheckState.Unchecked Then MakePrimary()
PROC_EXIT:
        Exit Sub
' Any runtime error is reported through MMErrorMsg under this method's name, and Resume PROC_EXIT
' then leaves the method normally.
PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertPersonEmployer")
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Sends two updates in one batch. Order matters: the first clears every 'Y' row for the
    ''' person, and the second sets 'Y' on this person and employer row, which leaves at most that
    ''' row primary.
    ''' </summary>
    Private Sub MakePrimary()
        ReDim macTransTS(2)
        macTransTS(1) = New MITAREXTransTSType
        ' Single quotes are doubled so they stay inside the SQL literal. For example, an ID of A'1
        ' is written as 'A''1'.
        macTransTS(1).Sql = "Update person_employers set primary_ind = 'N' where person_id = '" + Replace(msPersonID, "'", "''") + "'" +
                    " and primary_ind = 'Y'"
        macTransTS(1).Signature = -1
        macTransTS(2) = New MITAREXTransTSType
        macTransTS(2).Sql = "Update person_employers set primary_ind = 'Y' where person_id = '" + Replace(msPersonID, "'", "''") + "'" +
                    " and employer_id = '" + Replace(msEmployerID, "'", "''") + "'"
        macTransTS(2).Signature = -1
        mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
    End Sub

    ''' <summary>
    ''' Mirrors InsertPersonEmployer but calls ng_update_person_employer with pi_modified_by. It
    ''' does not read a result code and does not call MakePrimary.
    ''' </summary>
    Private Sub UpdatePersonEmployer()
        On Error GoTo PROC_ERR
        Dim SQLReturnCode As Short
        Dim lReturnCodeProc As Short

        If msPersonID = vbNullString Then Exit Sub
        ReDim macTransTS(1)
        macTransTS(1) = New MITAREXTransTSType
        With macTransTS(1).Procedure
            .ProcedureName = "ng_update_person_employer"
            .AddParmVar("pi_person_id", msPersonID)
            .AddParmVar("pi_modified_by", mcMisc.User, TransTypeFormat.ttString)
            .AddParmVar("pi_employer_id", msEmployerID)
            .AddParmObject("pi_occupation", cboOccupation)
            .AddParmObject("pi_phone", txtWorkPhone)
            .AddParmObject("pi_extension", txtWorkPhoneExt)
            .AddParmObject("pi_emp_status", cboEmpStatus)
            .AddParmObject("pi_retire_date", txtRetiredDt)
            .AddParmObject("pi_primary_ind", chkPrimaryInd)
        End With
        lReturnCodeProc = mcMisc.Process(mcODBC.DBExecManyTS(macTransTS))
PROC_EXIT:
        Exit Sub
PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePersonEmployer")
        Resume PROC_EXIT
    End Sub

#End Region

#Region "ZeroInit"

    ''' <summary>
    ''' Hands the address controls to the zip helper, along with the control that gets focus next
    ''' and the Cancel button. The phone and fax boxes are registered for area codes. MMInit comes
    ''' last, after every property has been assigned.
    ''' </summary>
    Private Sub InitZip()
        With mcZip
            .Zip = txtZip
            .City = txtCity
            .State = cboState
            .Country = cboCountry
            .County = cboCounty
            .NextFocus = txtEmpPhone
            .Cancel = cmdCancel
            .AddAreaCode(txtEmpPhone)
            .AddAreaCode(txtFax)
            .SetDefault()
            .TabIndexBlankZip = 5
            .MMInit()
        End With
    End Sub

#End Region

#Region "Combo/Mask/Text/Numeric Events"

    ''' <summary>
    ''' Typing into the combo goes through the same path as a click, so it also marks the form
    ''' dirty.
    ''' </summary>
    Private Sub cboCountry_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCountry.Change

        cboCountry_ClickEvent(cboCountry, New System.EventArgs())
    End Sub

    Private Sub cboCountry_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCountry.ClickEvent

        On Error Resume Next
        ' Leaving the combo for Cancel does not fire hooks or mark the form dirty. If no control
        ' is active, Resume Next skips the failed comparison and the handler goes on.
        If VB6.GetActiveControl().Handle.ToInt32 = cmdCancel.Handle.ToInt32 Then Exit Sub
        ' Values set by code during Load are ignored, which keeps the hooks and mbDirty quiet
        ' until setup ends.
        If mbLoading Then Exit Sub
        mcEventSettings.UseObject(cboCountry, EventAction.ngEAClickCombo, vbNullString)

        mbDirty = True
        On Error GoTo 0
    End Sub

    Private Sub cboCountry_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCountry.CloseUp

        cboCountry_ClickEvent(cboCountry, New System.EventArgs())
    End Sub

    Private Sub cboCountry_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboCountry.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboCountry, EventAction.ngEADownArrowCombo, vbNullString)
        End If
    End Sub

    ''' <summary>
    ''' The text is saved before the lost-focus hook runs and then matched again with
    ''' ComboFindString. This way the entry in the box is selected again after UseObject. An empty
    ''' text skips the match.
    ''' </summary>
    Private Sub cboCountry_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCountry.Leave
        Dim sDefault As String
        cboCountry_ClickEvent(cboCountry, New System.EventArgs())
        sDefault = cboCountry.Text
        mcEventSettings.UseObject(cboCountry, EventAction.ngEALostFocusStateCombo, "ml_country")
        If sDefault <> vbNullString Then mcMisc.ComboFindString(cboCountry, sDefault)
        ' The zip helper is told after the country has settled, so it sees the final selection.
        mcZip.CountryLostFocus()
    End Sub

    Private Sub cboCounty_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCounty.Change

        cboCounty_ClickEvent(cboCounty, New System.EventArgs())
    End Sub

    Private Sub cboCounty_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCounty.ClickEvent

        If mbLoading Then Exit Sub
        mcEventSettings.UseObject(cboCounty, EventAction.ngEAClickCombo, vbNullString)

        mbDirty = True
    End Sub

    Private Sub cboCounty_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCounty.CloseUp

        cboCounty_ClickEvent(cboCounty, New System.EventArgs())
    End Sub

    Private Sub cboCounty_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboCounty.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboCounty, EventAction.ngEADownArrowCombo, vbNullString)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the country Leave handler, without notifying the zip helper.
    ''' </summary>
    Private Sub cboCounty_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboCounty.Leave
        Dim sDefault As String
        cboCounty_ClickEvent(cboCounty, New System.EventArgs())
        sDefault = cboCounty.Text
        mcEventSettings.UseObject(cboCounty, EventAction.ngEALostFocusStateCombo, "ml_county")
        If sDefault <> vbNullString Then mcMisc.ComboFindString(cboCounty, sDefault)
    End Sub

    ''' <summary>
    ''' Sets mbDirty here because the ClickEvent handler for this combo neither sets it nor checks
    ''' mbLoading.
    ''' </summary>
    Private Sub cboEmpStatus_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEmpStatus.Change

        mbDirty = True
        cboEmpStatus_ClickEvent(cboEmpStatus, New System.EventArgs())
    End Sub

    Private Sub cboEmpStatus_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEmpStatus.ClickEvent

        mcEventSettings.UseObject(cboEmpStatus, EventAction.ngEAClickCombo, vbNullString)
    End Sub

    Private Sub cboEmpStatus_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboEmpStatus.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboEmpStatus, EventAction.ngEADownArrowCombo, vbNullString)
        End If
    End Sub

    Private Sub cboEmpStatus_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEmpStatus.Leave

        cboEmpStatus_ClickEvent(cboEmpStatus, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Like the employment status combo, dirtiness is set in Change because the ClickEvent handler
    ''' does not set it.
    ''' </summary>
    Private Sub cboOccupation_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboOccupation.Change

        mbDirty = True
        cboOccupation_ClickEvent(cboOccupation, New System.EventArgs())
    End Sub

    Private Sub cboOccupation_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboOccupation.ClickEvent

        mcEventSettings.UseObject(cboOccupation, EventAction.ngEAClickCombo, vbNullString)
    End Sub

    Private Sub cboOccupation_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboOccupation.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboOccupation, EventAction.ngEADownArrowCombo, vbNullString)
        End If
    End Sub

    Private Sub cboOccupation_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboOccupation.Leave
        Dim sDefault As String
        cboOccupation_ClickEvent(cboOccupation, New System.EventArgs())
        sDefault = cboOccupation.Text
        mcEventSettings.UseObject(cboOccupation, EventAction.ngEALostFocusStateCombo, "ml_occupation")
        If sDefault <> vbNullString Then mcMisc.ComboFindString(cboOccupation, sDefault)
    End Sub

    Private Sub cboState_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboState.Change

        cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    Private Sub cboState_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboState.ClickEvent

        If mbLoading Then Exit Sub
        mcEventSettings.UseObject(cboState, EventAction.ngEAClickCombo, vbNullString)

        mbDirty = True
    End Sub

    Private Sub cboState_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboState.CloseUp

        cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    Private Sub cboState_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboState.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboState, EventAction.ngEADownArrowCombo, vbNullString)
        End If
    End Sub

    Private Sub cboState_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboState.Leave

        cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' mbHideDirtyFlag records a change to the hide box on its own. cmdOK_Click passes it to
    ''' HideList together with the check state.
    ''' </summary>
    Private Sub chkHide_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkHide.CheckStateChanged

        mbHideDirtyFlag = True
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Saves first and then clears mbDirty. It then posts two playbook messages, one to view
    ''' policies for this employer with "E" and one to add insurance with "NEW". Each post checks
    ''' that the playbook object exists.
    ''' </summary>
    Private Sub cmdAccount_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAccount.Click

        SaveAndExit()

        mbDirty = False
        If Not mcPlaybook Is Nothing Then mcPlaybook.MMPostMessage(QBCalls.ngQBAddViewPolicy, Nothing, msEmployerID, "E")
        If Not mcPlaybook Is Nothing Then mcPlaybook.MMPostMessage(QBCalls.ngQBAddViewInsurance, Nothing, "NEW")
    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click

        miStatus = 3006
        Me.Close()
    End Sub

    ''' <summary>
    ''' mbDirty is cleared before the change request is handed off with the current mode and person.
    ''' </summary>
    Private Sub cmdChange_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdChange.Click

        mbDirty = False
        ProcessChangeEvent(meMode, msPersonID)
    End Sub

    ''' <summary>
    ''' In the multifacility add mode, the employer is validated and inserted before any insurance
    ''' list opens. A failed validation or a set mbDupFlag leaves the method at that point.
    ''' </summary>
    Private Sub cmdIns_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdIns.Click

        Cursor.Current = Cursors.WaitCursor
        If meMode2 = EmployerModificationMode.ngAddMFEmployer Then 'Insert Employer for Multifacility only
            If ValidateData(True) Then
                SQL("INSERT")
                If Not mbDupFlag Then
                    InsertPersonEmployer()
                    ' After an add, the mode becomes an update and Mode2 is cleared, so the next
                    ' click skips the insert. The guarantor modes clear only Mode2.
                    If meMode = EmployerModificationMode.ngAddEmployer Then
                        meMode = EmployerModificationMode.ngUpdateEmployer
                        meMode2 = EmployerModificationMode.ngUndefined
                    ElseIf meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Then
                        meMode2 = EmployerModificationMode.ngUndefined
                    End If
                Else
                    Exit Sub
                End If
            Else
                Exit Sub
            End If
        End If

        ' With no insurance maintenance object, OpenInsList is called. Otherwise the object is set
        ' to list insurance by employer for this ID and name, and then Go is called.
        If mcInsuranceMaint Is Nothing Then
            OpenInsList(msEmployerID, txtEmployer.Text)
        ElseIf meMode = EmployerModificationMode.ngAddEmployer And msEmployerID = vbNullString Then
            With mcInsuranceMaint
                .Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceInsList
                .InsListMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
                .EmpID = msEmployerID
                .EmpName = txtEmployer.Text
                .Go()
            End With
        Else
            With mcInsuranceMaint
                .Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceInsList
                .InsListMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
                .EmpID = msEmployerID
                .EmpName = txtEmployer.Text
                .Go()
            End With
        End If
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub cmdMenu_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdMenu.ClickEvent

        ExternalMenu(cmdMenu)
    End Sub

    ''' <summary>
    ''' Saves only after ValidateData and HideList both return True. The status and employer name
    ''' are set before SaveAndExit so callers can read them after the form closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click

        If ValidateData(True) Then
            If mcMisc.HideList(txtEmployer.Text, mbHideDirtyFlag, chkHide.CheckState) Then
                Cursor.Current = Cursors.WaitCursor
                miStatus = 3011
                msEmployerName = txtEmployer.Text
                SaveAndExit()
                Cursor.Current = Cursors.Default
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a transaction object that names the employer_mstr row for this ID, with quotes
    ''' doubled as in MakePrimary. It hands the object to the who-when helper and releases both
    ''' objects after Go returns.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim cWho As MITAREXTransType
        Dim cWhoWhen As MITAREXWhoWhen

        cWho = New MITAREXTransType
        cWhoWhen = New MITAREXWhoWhen(mcMisc, mcODBC)
        With cWho
            .Init()
            .Table = "employer_mstr"
            .Where = "WHERE employer_id = '" & Replace(msEmployerID, "'", "''") & "'"
        End With
        With cWhoWhen
            .TransObject = cWho
            .Go()
        End With
        cWho = Nothing
        cWhoWhen = Nothing
    End Sub

    ''' <summary>
    ''' The order of steps matters. mbLoading is raised before InitForm and SQL("LOAD") so the combo
    ''' handlers ignore changes made by code, and it is lowered only at the end.
    ''' </summary>
    Private Sub frmAMEmployer_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        mcMisc.SetFormDefaults(Me)
        SetTabOrder()

        mbLoading = True
        mbSecure = False
        InitForm()

        SQL("LOAD")

        SetupExternal()
        FormatForm()
        InitZip()
        ' Permissions are applied first, and the fields not covered by the secure permission are
        ' enabled after that.
        CheckFormPermissions(PermPosModule.ngMFEmployerSecure)
        EnableNonSecureFields()
        ' Add and guarantor modes start dirty and other modes start clean. Setting this after
        ' every setup step overrides anything the handlers set during load.
        If meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Or meMode = EmployerModificationMode.ngAddEmployer Then
            mbDirty = True
        Else
            mbDirty = False
        End If

        mbHideDirtyFlag = False
        mbDupFlag = False
        mbLoading = False
        tabEmployer.TabLayoutStyle = 1
        Cursor.Current = Cursors.Default
    End Sub

#End Region

#Region "External"

    ''' <summary>
    ''' Sets up the external ID list box with six columns, indexed 0 to 5. Columns 0 and 1 have
    ''' width 0, so the employer ID and Ext_Id stay in each row without being shown.
    ''' </summary>
    Private Sub SetupExternal()
        'List box Defaults
        mclstExternal = lstExternal
        With mclstExternal
            .SetDefault(lstExternal)
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Columns = 6
            .ColumnWidth(0) = 0 'employer id
            .ColumnText(0) = "Employer Id"
            .ColumnWidth(1) = 0 'Ext_Id
            .ColumnText(1) = "Ext_Id"
            .ColumnWidth(2) = 133 'External ID
            .ColumnText(2) = "External ID"
            .ColumnWidth(3) = 133 'External System
            .ColumnText(3) = "External System"
            .ColumnWidth(4) = 107 'Creator
            .ColumnText(4) = "Creator"
            .ColumnWidth(5) = 7 'Create Date
            .ColumnText(5) = "Create Date"
            ' The header is built only after every column's width and text have been set.
            .SetHeader()
            .AutoRespond = False
            ' Column order is customised under the form's Name, and the horizontal extent is
            ' recalculated last so it reflects the final widths.
            .CustomReorderColumns(Name)
            .RecalcHorizontalExtent()
        End With
    End Sub

#End Region

End Class
