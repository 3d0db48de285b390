' Lets a user add, edit or delete the link between an internal record (a user, practice, payer or
' other source row) and an ID in an external system, stored in whichever cross-reference table the
' caller names. A caller sets Mode, KeyID, SourceTable, SourceColumn and the other write-only
' properties, then calls Go, which opens the form as a modal dialog. On load the form builds its
' layout, fills the system list and, in open mode, reads the existing row. OK and Next write the
' row through the SQL routine, which drives the shared mcTrans descriptor and moTrans control
' array. When the gateway SSO system (80120) or the 80140 system is involved, the form also
' creates, updates or unenrolls the user through a WCF provider-manager service and records the
' returned SSO user GUID.
Imports System.ServiceModel
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Shared.UserSecurity.GatewaySSO
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmInterfaceLink
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' Shared transaction descriptor reused by every query in the form. Each use starts with Init
    ''' so that table, columns, where clause and variables from the previous query do not carry
    ''' over.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Controls bound to the Columns list of the current transaction, by position starting at slot
    ''' 1. Slot 0 is never filled. The array is shared by SQL and UpdateSSOUserID and is not cleared
    ''' between calls.
    ''' </summary>
    Private moTrans(14) As Object
    ''' <summary>
    ''' Drives load, save and SSO behaviour. A value below 1 means Mode was never set, and Go
    ''' refuses to show the form.
    ''' </summary>
    Private meMode As FormModes
    ''' <summary>
    ''' Internal key of the record being linked. In new mode for user links it is the user_id. In
    ''' edit mode for SSO users it is the external_user_xref uniq_id, which is also parsed as the
    ''' SSO user GUID.
    ''' </summary>
    Private msKeyID As String = String.Empty
    ''' <summary>
    ''' The external ID the row had when the form opened. Where clauses use it to find the row, so
    ''' an edited txtExternalID does not break the lookup.
    ''' </summary>
    Private msExtID As String = String.Empty
    ''' <summary>
    ''' The external system ID the row had when the form opened, compared against 80120 and 80140 by
    ''' IsSSOSystem and IsCovisintSystem.
    ''' </summary>
    Private msExtSysID As String = String.Empty
    Private mlHandle As Integer
    Private miStatus As Short
    ''' <summary>
    ''' Switches between the practice layout, with the enterprise, effective date and export check
    ''' boxes, and the plain external ID layout. The columns that SQL reads and writes change with
    ''' it.
    ''' </summary>
    Private mbPracticeMode As Boolean
    ''' <summary>
    ''' Set by control change handlers and cleared after load and after a successful save.
    ''' FormClosing uses it to decide whether to prompt.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' True only during the load sequence, so that programmatic control changes do not mark the
    ''' form dirty.
    ''' </summary>
    Private mbLoad As Boolean
    ''' <summary>
    ''' Result of the last INSERT: False only after a duplicate key. UPDATE does not touch it, so
    ''' after an update it keeps the True set during load.
    ''' </summary>
    Private mbRowInserted As Boolean
    Private msExternalID As String = String.Empty
    Private msSourceTable As String = String.Empty
    Private msSourceColumn As String = String.Empty
    Private msCodeType As String = String.Empty

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Values start at 1 so that an unset Mode (0) can be detected. Load handles only New and Open
    ''' normally; OnTheFly falls to the incorrect-parameters message, and Delete is acted on only
    ''' for SSO records.
    ''' </summary>
    Enum FormModes
        ngModeNew = 1
        ngModeOpen
        ngModeOnTheFly
        ngModeDelete
    End Enum

#Region "Active Directory Registration"
    ''' <summary>
    ''' GUID string returned by the SSO service after a save. CreateSSOUser and UpdateSSOUser reset
    ''' and set it, and UpdateSSOUserID writes it back to external_user_xref.
    ''' </summary>
    Dim ssoUserID As String = String.Empty
    ''' <summary>
    ''' Reflects the system the record had when opened, not the current combo choice. Comparing it
    ''' with IsSetSSOSystem tells the OK handler whether to create, update or unenroll the SSO user.
    ''' </summary>
    ReadOnly Property IsSSOSystem() As Boolean
        Get
            Return (msExtSysID = "80120") ' The external system ID for GalraNo Gateway SSO - AMA.
        End Get
    End Property

    ''' <summary>
    ''' Compares the combo's current display text, so it changes as soon as the user picks another
    ''' system, before anything is saved.
    ''' </summary>
    Public ReadOnly Property IsSetSSOSystem As Boolean
        Get
            Return (cboExtSystem.Value = "GalraNo Gateway SSO")
        End Get
    End Property
    ReadOnly Property IsCovisintSystem() As Boolean ''80140
        Get
            Return (msExtSysID = "80140") ' The external system ID for Covisint AppCloud
        End Get
    End Property

    Public ReadOnly Property IsSetCovisintSystem As Boolean
        Get
            Return (cboExtSystem.Value = "Covisint AppCloud")
        End Get
    End Property

    Dim mbSSOUrl As String = String.Empty
    ''' <summary>
    ''' Loaded on first read from ext_system_setup and cached in mbSSOUrl. The first column of the
    ''' first row becomes the endpoint address. Assigning a value skips the database read.
    ''' </summary>
    Public Property SSOUrl() As String
        Get
            If String.IsNullOrEmpty(mbSSOUrl) Then
                Dim moDr As String(,) = Nothing
                Dim liSts As Short
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "ext_system_setup"
                    .Columns = "url"
                    .Where = "where description='GalraNo Gateway SSO - AMA'"
                End With
                liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, Nothing, Nothing))

                ' The loaded array is indexed column first, then row, both starting at 1.
                mbSSOUrl = moDr(1, 1)
            End If
            Return mbSSOUrl
        End Get
        Set(ByVal value As String)
            mbSSOUrl = value
        End Set
    End Property

    ''' <summary>
    ''' File name passed to WriteToLogFile by SSOError.
    ''' </summary>
    Dim mbSSOErrorLog As String = "GatewaySSOErrorLog.txt"

#End Region
    Public WriteOnly Property PracticeMode() As Boolean
        Set(ByVal Value As Boolean)
            mbPracticeMode = Value
        End Set
    End Property

    Public Property CodeType() As String
        Get
            CodeType = msCodeType
        End Get
        Set(ByVal Value As String)
            msCodeType = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in mlHandle, which nothing else in this form reads.
    ''' </summary>
    Public WriteOnly Property SearchListHandle() As Integer
        Set(ByVal Value As Integer)
            mlHandle = Value
        End Set
    End Property

    Public Property SourceColumn() As String
        Get
            SourceColumn = msSourceColumn
        End Get
        Set(ByVal Value As String)
            msSourceColumn = Value
        End Set
    End Property

    Public Property SourceTable() As String
        Get
            SourceTable = msSourceTable
        End Get
        Set(ByVal Value As String)
            msSourceTable = Value
        End Set
    End Property

    Public Property KeyID() As String
        Get
            KeyID = msKeyID
        End Get
        Set(ByVal Value As String)
            msKeyID = Value
        End Set
    End Property

    Public Property Status() As Short
        Get
            Status = miStatus
        End Get
        Set(ByVal Value As Short)
            miStatus = Value
        End Set
    End Property

    Public WriteOnly Property ExtID() As String
        Set(ByVal Value As String)
            msExtID = Value
        End Set
    End Property

    Public WriteOnly Property ExtSysID() As String
        Set(ByVal Value As String)
            msExtSysID = Value
        End Set
    End Property

    Public WriteOnly Property Mode() As FormModes
        Set(ByVal Value As FormModes)
            meMode = Value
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

    ''' <summary>
    ''' Stores the caller's shared helpers (messages, database, status bar, event settings) in
    ''' base-form fields before any handler can use them.
    ''' </summary>
    Sub New(ByVal oMisc As MITAREXMisc, _
            ByVal oODBC As NGEPMCDB, _
            ByVal oPlaybook As Playbook.MITAREXPlayBook, _
            ByVal oEventSettings As MITAREXEventSettings)
        MyBase.New()

        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings

    End Sub

    Private Sub chkExportCharge_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportCharge.CheckStateChanged
        ' Export check boxes mark the form dirty only in practice mode, the only mode in which
        ' they are visible.
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub chkExportDeleteCharge_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportDeleteCharge.CheckStateChanged
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub chkExportEncounter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportEncounter.CheckStateChanged
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub chkExportLabOrder_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportLabOrder.CheckStateChanged
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub chkExportMedication_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportMedication.CheckStateChanged
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub chkExportNewPatient_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportNewPatient.CheckStateChanged
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub chkExportUpdatePatient_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExportUpdatePatient.CheckStateChanged
        If Not mbLoad And mbPracticeMode Then mbDirty = True
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' 3011 means an earlier Next already saved rows. Keeping it tells the caller to refresh
        ' even though the form is being cancelled.
        If miStatus <> 3011 Then
            miStatus = 3006
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds 1-based parallel arrays of inputs and their labels for ValidateForm. Practice mode
    ''' adds the enterprise field as a third required input; otherwise the arrays are resized to two
    ''' entries. bFlag is passed through to ValidateForm; the handlers pass True before saving and
    ''' False after load or save. The arrays are cleared afterwards to drop the control references.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

        Dim oInputs(3) As Object
        Dim oLabels(3) As Object

        If mbPracticeMode Then
            oInputs(1) = txtExternalID
            oLabels(1) = lblExternalID

            oInputs(2) = cboExtSystem
            oLabels(2) = lblExtSystem

            oInputs(3) = txtExternalEnterprise
            oLabels(3) = lblExternalEnterprise
        Else
            ReDim oInputs(2)
            ReDim oLabels(2)

            oInputs(1) = txtExternalID
            oLabels(1) = lblExternalID

            oInputs(2) = cboExtSystem
            oLabels(2) = lblExtSystem
        End If

        ValidateData = mcMisc.ValidateForm(oInputs, oLabels, bFlag)

        System.Array.Clear(oInputs, 0, oInputs.Length)
        System.Array.Clear(oLabels, 0, oLabels.Length)
    End Function

    ''' <summary>
    ''' Saves the current entry and clears the form for another, leaving it open. SSO registration
    ''' or 80140 sync runs first, so a failed service call stops before any row is written.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        Dim iReply As Short

        If Not Me.ValidateData(True) Then Exit Sub

        Cursor.Current = Cursors.WaitCursor

        If Me.IsSetSSOSystem Then
            If Not CreateSSOUser() Then Exit Sub
        End If
        If Me.IsSetCovisintSystem Then
            If Not UpdateCovisintUser() Then Exit Sub
        End If

        SQL("INSERT")

        ' Runs after the INSERT so the new xref row exists before its uniq_id is replaced with the
        ' GUID the SSO service returned.
        If IsSetSSOSystem Then
            UpdateSSOUserID()
        End If

        ' After a duplicate key the entry stays on screen for correction; otherwise the status
        ' records that data changed.
        If mbRowInserted Then
            ClearControls()
            miStatus = 3011
            mbDirty = False
        End If
        Cursor.Current = Cursors.Default

        ' Re-runs validation with False after the fields were cleared, so the form reflects the
        ' emptied required fields.
        iReply = Me.ValidateData(False)

        txtExternalID.Focus()

    End Sub

    ''' <summary>
    ''' In edit mode with no changes this behaves like Cancel. Otherwise the SSO and 80140 service
    ''' steps run before the database write, and any failing step stops the save with the form still
    ''' open.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If Not Me.ValidateData(True) Then Exit Sub

        If meMode <> FormModes.ngModeNew AndAlso Not mbDirty Then 'The User clicked ok but did not make any changes...
            cmdCancel_Click(cmdCancel, New System.EventArgs()) 'do the same thing as if they clicked cancel...
            Exit Sub
        End If

        Cursor.Current = Cursors.WaitCursor

        ' Decision table: SSO selected and the record was already SSO, update the SSO user. SSO
        ' selected and the record was not SSO, create one. SSO not selected but the record was
        ' SSO, unenroll it. Any other case makes no SSO call.
        If Me.IsSetSSOSystem Then
            If Me.IsSSOSystem Then ' The user is updating the system.
                If Not UpdateSSOUser() Then Exit Sub
            Else ' The user is adding a new user to the AMA system.
                If Not CreateSSOUser() Then Exit Sub
            End If
        Else
            If Me.IsSSOSystem AndAlso Not DeleteSSOUser() Then
                Exit Sub
            End If
        End If

        If IsSetCovisintSystem Then
            If Not UpdateCovisintUser() Then Exit Sub
        End If

        If meMode = FormModes.ngModeNew Then
            SQL("INSERT")
        Else
            SQL("UPDATE")
        End If

        If IsSetSSOSystem Then
            UpdateSSOUserID()
        End If

        ' A duplicate INSERT leaves the form open and still dirty. On success, clearing mbDirty
        ' first stops FormClosing from prompting again during Close.
        If mbRowInserted Then
            mbDirty = False
            miStatus = 3011
            Me.Close()
        End If

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Passes the source table and a where clause that identifies the current row to the WhoWhen
    ''' component and shows it. Practice links match on external_practice_id; other links match the
    ''' source column against the original external ID and system.
    ''' </summary>
    Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent
        Dim oWhoWhen As MITAREXWhoWhen
        Dim oTransType As MITAREXTransType = New MITAREXTransType()
        oWhoWhen = New MITAREXWhoWhen(mcMisc, mcODBC)
        With oTransType
            .Init()
            .Table = msSourceTable
            If mbPracticeMode Then
                .Where = "WHERE " & msSourceColumn & " = '" & msKeyID & "' and external_practice_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "'"
            Else
                .Where = "WHERE " & msSourceColumn & " = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
            End If
        End With
        With oWhoWhen
            .TransObject = oTransType
            .Go()
        End With
        oWhoWhen = Nothing
        oTransType = Nothing
    End Sub

    ''' <summary>
    ''' For an SSO record opened in delete mode, the user is unenrolled and the form closes without
    ''' being shown. Otherwise the order matters: InitForm fixes the layout, LOAD fills the system
    ''' list and field lengths, SELECT fills the fields in open mode, and only then are mbDirty and
    ''' mbLoad reset.
    ''' </summary>
    Private Sub frmInterfaceLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Cursor.Current = Cursors.WaitCursor

        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusWorking, Nothing)
        If IsSSOSystem And meMode = FormModes.ngModeDelete Then
            DeleteSSOUser()
            Me.Close()
        Else
            Call SetTabOrder()
            mcMisc.SetFormDefaults(Me, True)
            Call InitForm()

            ' InitForm has already run, so its check-box changes marked the form dirty; the reset
            ' of mbDirty after loading undoes that.
            mbLoad = True ' Setting this flag will prevent CheckStateChange Event of Checkboxes to change 'mbDirty' flag
            mbRowInserted = True

            MITAREXImages.SetupCommandButton(cmdOK, "")
            MITAREXImages.SetupCommandButton(cmdCancel, "")
            MITAREXImages.SetupCommandButton(cmdNext, "")
            MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")
            MITAREXImages.SetupImage(imgPayer, "INTERFACES")
            ' GetHicon creates an unmanaged icon handle that Icon.FromHandle does not own. The
            ' clone takes an independent copy, so the handle can then be freed with DestroyIcon
            ' without leaking.
            Dim hIcon As IntPtr = CType(imgPayer.Image, System.Drawing.Bitmap).GetHicon()
            Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
            DestroyIcon(hIcon)
            SQL("LOAD")

            If meMode = FormModes.ngModeOpen Then
                Me.Text = "Modify External Interface"
                cmdNext.Visible = False ' disallow adding repeat entries in Modify or Verify mode
                SQL("SELECT")
                cmdWhoWhen.Enabled = True
                cmdWhoWhen.Visible = True
            ElseIf meMode = FormModes.ngModeNew Then
                Me.Text = "Add External Interface"
                ClearControls()
                cmdWhoWhen.Enabled = False
                cmdWhoWhen.Visible = False
            Else
                If Not Me.IsSSOSystem Then
                    mcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & meMode, MsgBoxStyle.Exclamation, "")
                End If
            End If

            Call ValidateData(False)
            mbDirty = False
            mbLoad = False
            miStatus = 0
            mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady, Nothing)
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Each call moves a control to the top of the tab order, so the last one called,
    ''' txtExternalID, receives focus first and the order runs in reverse of the calls.
    ''' </summary>
    Private Sub SetTabOrder()

        SetToTopTabIndex(cmdCancel)
        SetToTopTabIndex(cmdOK)
        SetToTopTabIndex(cmdNext)
        SetToTopTabIndex(cmdWhoWhen)
        SetToTopTabIndex(chkExportLabOrder)
        SetToTopTabIndex(chkExportUpdatePatient)
        SetToTopTabIndex(chkExportDeleteCharge)
        SetToTopTabIndex(chkExportMedication)
        SetToTopTabIndex(chkExportEncounter)
        SetToTopTabIndex(chkExportNewPatient)
        SetToTopTabIndex(chkExportCharge)
        SetToTopTabIndex(txtEffectiveDate)
        SetToTopTabIndex(cboExtSystem)
        SetToTopTabIndex(txtExternalEnterprise)
        SetToTopTabIndex(txtExternalID)

    End Sub

    Private Sub ClearControls()
        txtExternalID.Text = vbNullString
        txtExternalEnterprise.Text = vbNullString
        cboExtSystem.ListIndex = -1
        cboExtSystem.Text = vbNullString
        chkExportMedication.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkExportCharge.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkExportDeleteCharge.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkExportEncounter.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkExportLabOrder.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkExportNewPatient.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkExportUpdatePatient.CheckState = System.Windows.Forms.CheckState.Unchecked
        txtEffectiveDate.Text = vbNullString
    End Sub

    ''' <summary>
    ''' Shows the form modally only when Mode is set, and in open mode only when KeyID is non-empty,
    ''' because every open-mode query filters on KeyID.
    ''' </summary>
    Public Sub Go()

        If meMode < 1 Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
        Else
            If meMode = FormModes.ngModeOpen And msKeyID = vbNullString Then
                mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation, "")
            Else
                ShowDialog()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Single entry point for the form's database work, chosen by sActivity: INSERT, UPDATE, SELECT
    ''' or LOAD. In each case moTrans slots bind controls to Columns in order, while Vars fill
    ''' VarColumns in order. Any runtime error jumps to the handler, which reports it through
    ''' MMErrorMsg.
    ''' </summary>
    Private Sub SQL(ByVal sActivity As String)

        Dim iFailed As Short
        Dim moDr As MITAREXTransTSType() = New MITAREXTransTSType(3) {}

        On Error GoTo bad

        Cursor.Current = Cursors.WaitCursor

        ' Process each activity
        Select Case sActivity
            Case "INSERT"
                With mcTrans
                    .Init()
                    .Trans = "INSERT"
                    .Table = msSourceTable
                    ' The combo in slot 1 supplies external_system_id, formatted as an integer
                    ' because FormatCol(1) is set to int.
                    moTrans(1) = cboExtSystem
                    .FormatCol(1) = TransTypeFormat.mmFormatInt
                    .Vars(1) = msKeyID
                    .Vars(2) = txtExternalID.Text
                    ' In practice mode VarColumns and Vars pair by position: source column gets
                    ' KeyID, external_practice_id gets the typed ID, then the enterprise text, the
                    ' session enterprise ID and the effective date. Check boxes fill the export
                    ' indicator columns in slots 2 to 8.
                    If mbPracticeMode Then
                        .Columns = "external_system_id, export_charge_ind, export_new_patient_ind, export_update_patient_ind, export_delete_charge_ind , export_encounter_ind, export_lab_order_ind, export_medication_ind "
                        .VarColumns = msSourceColumn & ", external_practice_id, external_enterprise_id, enterprise_id, effective_date"
                        .Vars(3) = txtExternalEnterprise.Text
                        .Vars(4) = mcMisc.EnterpriseID
                        moTrans(2) = chkExportCharge
                        moTrans(3) = chkExportNewPatient
                        moTrans(4) = chkExportUpdatePatient
                        moTrans(5) = chkExportDeleteCharge
                        moTrans(6) = chkExportEncounter
                        moTrans(7) = chkExportLabOrder
                        moTrans(8) = chkExportMedication
                        ' SQL Server takes the raw date value formatted as a date. Other databases
                        ' take the displayed text, or an empty value formatted as a timestamp when
                        ' no date was entered.
                        If mcODBC.DBMS = DBMSList.ngSqlServer Then
                            .Vars(5) = txtEffectiveDate.RawData
                            .VarFormat(5) = TransTypeFormat.mmFormatDate
                        Else
                            If txtEffectiveDate.RawData = String.Empty Then
                                .Vars(5) = String.Empty
                                .VarFormat(5) = TransTypeFormat.mmFormatTimeStamp
                            Else
                                .Vars(5) = txtEffectiveDate.Text
                            End If
                        End If
                    Else
                        .Columns = "external_system_id"
                        ' With no code type, the column list depends on the table:
                        ' person_external_xref writes KeyID to person_id and the typed ID to the
                        ' source column. Two status tables omit uniq_id. Every other table also
                        ' gets a new GUID as uniq_id, and a non-empty code type adds code_type as
                        ' the fourth variable.
                        If Len(msCodeType) = 0 Then
                            If msSourceTable = "person_external_xref" Then '9877
                                .VarColumns = "person_id, " & msSourceColumn
                            ElseIf msSourceTable = "intrf_diag_status_xref" Then
                                .VarColumns = msSourceColumn & ", external_rec_id"
                            ElseIf msSourceTable = "intrf_probclin_stat_xref" Then
                                .VarColumns = msSourceColumn & ", external_rec_id"
                            Else
                                .VarColumns = msSourceColumn & ", external_rec_id, uniq_id"
                            End If
                        Else
                            .VarColumns = msSourceColumn & ", external_rec_id, uniq_id, code_type"
                            .Vars(4) = msCodeType
                        End If
                        .Vars(3) = mcODBC.CreateGUID()
                    End If
                    .Signature = SignatureFormat.mmSigFull
                End With
                iFailed = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                ' A duplicate key is reported by the external system name, and mbRowInserted
                ' becomes False so the callers keep the form open. Any other result counts as
                ' inserted.
                If iFailed = mcODBC.mmErrorDupeKey Then
                    Dim msExternalName As String
                    msExternalName = cboExtSystem.Text
                    mcMisc.ShowMessageBox(msExternalName & " already exists in this list.", MsgBoxStyle.Information, "")
                    mbRowInserted = False
                Else
                    mbRowInserted = True
                End If

            ' Rewrites the external ID and system of the row located by the original KeyID,
            ' external ID and system captured when the form opened, so the user can change any of
            ' them.
            Case "UPDATE"
                With mcTrans
                    .Init()
                    .Trans = "UPDATE"
                    .Table = msSourceTable
                    moTrans(1) = cboExtSystem
                    .FormatCol(1) = TransTypeFormat.mmFormatInt
                    .Vars(1) = txtExternalID.Text
                    If mbPracticeMode Then
                        .Columns = "external_system_id, export_charge_ind, export_new_patient_ind, export_update_patient_ind, export_delete_charge_ind , export_encounter_ind, export_lab_order_ind, export_medication_ind "
                        .VarColumns = " external_practice_id, external_enterprise_id, effective_date"
                        .Vars(2) = txtExternalEnterprise.Text
                        moTrans(2) = chkExportCharge
                        moTrans(3) = chkExportNewPatient
                        moTrans(4) = chkExportUpdatePatient
                        moTrans(5) = chkExportDeleteCharge
                        moTrans(6) = chkExportEncounter
                        moTrans(7) = chkExportLabOrder
                        moTrans(8) = chkExportMedication
                        If mcODBC.DBMS = DBMSList.ngSqlServer Then
                            .Vars(3) = txtEffectiveDate.RawData
                            .VarFormat(3) = TransTypeFormat.mmFormatDate
                        Else
                            If txtEffectiveDate.RawData = String.Empty Then
                                .Vars(3) = String.Empty
                                .VarFormat(3) = TransTypeFormat.mmFormatTimeStamp
                            Else
                                .Vars(3) = txtEffectiveDate.Text
                            End If
                        End If
                        .Where = "where " & msSourceColumn & " = '" & msKeyID & "'" & " and external_practice_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
                    Else
                        .Columns = "external_system_id"
                        ' person_external_xref stores the external ID in external_id rather than
                        ' external_rec_id, and locates the row by person_id plus the source
                        ' column.
                        If Len(msCodeType) = 0 Then
                            If msSourceTable = "person_external_xref" Then '9877
                                'THE ONLY DIFFERENCE IS THE USE OF EXTERNAL_ID as a column instead of external_rec_id.
                                .VarColumns = "external_id"
                            Else

                                .VarColumns = "external_rec_id"
                            End If
                        Else
                            .VarColumns = "external_rec_id, code_type"
                            .Vars(2) = msCodeType
                        End If

                        If msSourceTable = "person_external_xref" Then '9877
                            .Where = "where person_id = '" & msKeyID & "' and " & msSourceColumn & " = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "'  and external_system_id = '" & msExtSysID & "'"
                        ElseIf msSourceTable = "intrf_vwcategories_mstr" Or _
                            msSourceTable = "intrf_payer_mstr" Or _
                            msSourceTable = "intrf_probclin_stat_xref" Or _
                            msSourceTable = "intrf_location_mstr" Then
                            .Where = "where " & msSourceColumn & " = '" & msKeyID & "' and external_rec_id  = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "'  and external_system_id = '" & msExtSysID & "'"
                        Else
                            .Where = "where " & msSourceColumn & " = '" & msKeyID & "' and external_rec_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
                        End If
                    End If

                    ' Partial signature, unlike the full signature used by INSERT.
                    .Signature = SignatureFormat.mmSigPartial
                End With
                iFailed = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

            ' Two reads. The first fills the system combo from external_system_id. The second
            ' fills the ID field and, in practice mode, the enterprise, the seven export flags,
            ' the system and the effective date (as date-time) in the slot order of the column
            ' list.
            Case "SELECT"
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = msSourceTable

                    If mbPracticeMode Then
                        .Columns = "external_system_id"
                        .Where = "where " & msSourceColumn & " = '" & msKeyID & "' and external_practice_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
                    Else
                        .Columns = "external_system_id"
                        If msSourceTable = "person_external_xref" Then '9877
                            .Where = "where person_id = '" & msKeyID & "' and " & msSourceColumn & " = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
                        Else
                            .Where = "where " & msSourceColumn & " = '" & msKeyID & "' and external_rec_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
                        End If
                        moTrans(1) = cboExtSystem
                    End If
                End With
                iFailed = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    moTrans(1) = txtExternalID
                    .Table = msSourceTable
                    If mbPracticeMode Then
                        .Columns = "external_practice_id, external_enterprise_id, export_charge_ind, export_new_patient_ind, export_update_patient_ind, export_delete_charge_ind, export_encounter_ind, export_lab_order_ind, export_medication_ind, external_system_id, effective_date"
                        .Where = "where " & msSourceColumn & " = '" & msKeyID & "' and external_practice_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "'and external_system_id = '" & msExtSysID & "'"
                        moTrans(2) = txtExternalEnterprise
                        moTrans(3) = chkExportCharge
                        moTrans(4) = chkExportNewPatient
                        moTrans(5) = chkExportUpdatePatient
                        moTrans(6) = chkExportDeleteCharge
                        moTrans(7) = chkExportEncounter
                        moTrans(8) = chkExportLabOrder
                        moTrans(9) = chkExportMedication
                        moTrans(10) = cboExtSystem
                        moTrans(11) = txtEffectiveDate
                        .FormatCol(11) = TransTypeFormat.MMFormatDateTime
                    Else
                        If msSourceTable = "person_external_xref" Then '9877
                            .Columns = "external_id"
                            .Where = "where person_id = '" & msKeyID & "' and " & msSourceColumn & " = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' and external_system_id = '" & msExtSysID & "'"
                        Else
                            .Columns = "external_rec_id"
                            .Where = "where " & msSourceColumn & " = '" & msKeyID & "' and external_rec_id = '" & mcODBC.DBCheckSingleQuotes(msExtID) & "' "
                        End If
                    End If
                End With
                iFailed = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

            ' Fills the system combo from external_system (excluding formulary systems, sorted by
            ' name), then applies the ID columns' maximum lengths to the bound text boxes.
            Case "LOAD"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "external_system"
                    .Columns = "external_system_name, external_system_id, external_type"
                    .Where = "where external_type <> 'formulary'"
                    .OrderBy = "order by external_system_name"
                End With
                iFailed = mcMisc.Process(mcODBC.DBTransMulti(cboExtSystem, mcTrans, Nothing, Nothing))

                With mcTrans
                    .Init()
                    .Trans = "Select"
                    .Table = msSourceTable
                    If mbPracticeMode Then
                        .Columns = "external_practice_id, external_enterprise_id"
                        moTrans(1) = txtExternalID
                        moTrans(2) = txtExternalEnterprise
                    Else
                        If msSourceTable = "person_external_xref" Then '9877
                            .Columns = "external_id"
                        Else
                            .Columns = "external_rec_id"
                        End If
                        moTrans(1) = txtExternalID
                    End If
                End With
                iFailed = mcMisc.Process(mcODBC.DBSetMaxLengths(moTrans, mcTrans, Nothing))

        End Select

        Cursor.Current = Cursors.Default
        Exit Sub

bad:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")

    End Sub
    ''' <summary>
    ''' Prompts only when there are unsaved changes. Cancel keeps the form open. No closes it
    ''' without saving. Yes runs the OK logic, and if the form is still dirty afterwards (validation
    ''' failed or duplicate key) the close is cancelled. The Finally writes the local Cancel back to
    ''' the event args, because changing the local copy alone has no effect.
    ''' </summary>
    Private Sub frmInterfaceLink_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim iReply As Short
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        ' Give user the option to save changes when cancelling
        ' but only if there are changes to be saved
        Try
            If mbDirty Then
                iReply = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "")
                If iReply = MsgBoxResult.Cancel Then
                    Cancel = True
                    If miStatus <> 3011 Then
                        miStatus = 3006
                    End If
                    Exit Sub
                End If
                If iReply = MsgBoxResult.No Then
                    Exit Sub
                End If
                cmdOk_Click(cmdOK, New System.EventArgs())
                If mbDirty Then
                    Cancel = True
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    Private Sub txtEffectiveDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEffectiveDate.Change
        If Not mbLoad Then mbDirty = True
    End Sub

    Private Sub txtExternalEnterprise_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExternalEnterprise.TextChanged
        If Not mbLoad Then mbDirty = True
    End Sub

    Private Sub txtExternalID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExternalID.TextChanged
        If Not mbLoad Then mbDirty = True
    End Sub

    ''' <summary>
    ''' A typed change marks the form dirty and applies the same event-settings action as a click.
    ''' </summary>
    Private Sub cboExtSystem_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtSystem.Change
        If Not mbLoad Then
            mbDirty = True
            cboExtSystem_ClickEvent(cboExtSystem, New System.EventArgs())
        End If
    End Sub

    Private Sub cboExtSystem_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtSystem.ClickEvent
        mcEventSettings.UseObject(cboExtSystem, EventAction.ngEAClickCombo, Nothing)
    End Sub

    Private Sub cboExtSystem_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtSystem.CloseUp
        cboExtSystem_ClickEvent(cboExtSystem, New System.EventArgs())
    End Sub

    Private Sub cboExtSystem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboExtSystem.KeyDown
        If e.KeyCode = Keys.Down Then
            mcEventSettings.UseObject(cboExtSystem, EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    Private Sub cboExtSystem_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExtSystem.Leave
        cboExtSystem_ClickEvent(cboExtSystem, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Positions controls in twips converted to pixels. Practice mode makes the form taller and
    ''' shows the enterprise field, effective date and export frame. The plain layout is 2520 twips
    ''' high and moves those controls to 3000 twips, below its bottom edge, as well as hiding them.
    ''' A new practice link starts with every export flag checked.
    ''' </summary>
    Private Sub InitForm()
        If mbPracticeMode Then
            Me.Height = VB6.TwipsToPixelsY(5250)
            fraExport.Top = VB6.TwipsToPixelsY(2550)
            lblExternalEnterprise.Top = VB6.TwipsToPixelsY(720)
            txtExternalEnterprise.Top = VB6.TwipsToPixelsY(930)
            cboExtSystem.Top = VB6.TwipsToPixelsY(1530)
            cmdWhoWhen.Top = VB6.TwipsToPixelsY(4095)
            cmdNext.Top = VB6.TwipsToPixelsY(4095)
            cmdOK.Top = VB6.TwipsToPixelsY(4095)
            cmdCancel.Top = VB6.TwipsToPixelsY(4095)
            lblExternalID.Top = VB6.TwipsToPixelsY(120)
            lblExtSystem.Top = VB6.TwipsToPixelsY(1320)
            lblExternalID.Text = "External Practice ID"
            If meMode = FormModes.ngModeNew Then
                chkExportCharge.CheckState = System.Windows.Forms.CheckState.Checked
                chkExportDeleteCharge.CheckState = System.Windows.Forms.CheckState.Checked
                chkExportEncounter.CheckState = System.Windows.Forms.CheckState.Checked
                chkExportLabOrder.CheckState = System.Windows.Forms.CheckState.Checked
                chkExportMedication.CheckState = System.Windows.Forms.CheckState.Checked
                chkExportNewPatient.CheckState = System.Windows.Forms.CheckState.Checked
                chkExportUpdatePatient.CheckState = System.Windows.Forms.CheckState.Checked
            End If

        Else
            Me.Height = VB6.TwipsToPixelsY(2520)
            fraExport.Top = VB6.TwipsToPixelsY(3000)
            lblExternalEnterprise.Top = VB6.TwipsToPixelsY(3000)
            txtExternalEnterprise.Top = VB6.TwipsToPixelsY(3000)
            cboExtSystem.Top = VB6.TwipsToPixelsY(930)
            cmdWhoWhen.Top = VB6.TwipsToPixelsY(1365)
            cmdNext.Top = VB6.TwipsToPixelsY(1365)
            cmdOK.Top = VB6.TwipsToPixelsY(1365)
            cmdCancel.Top = VB6.TwipsToPixelsY(1365)
            lblExternalID.Top = VB6.TwipsToPixelsY(120)
            lblExtSystem.Top = VB6.TwipsToPixelsY(720)
        End If
        fraExport.Visible = mbPracticeMode
        lblExternalEnterprise.Visible = mbPracticeMode
        txtExternalEnterprise.Visible = mbPracticeMode
        txtEffectiveDate.Visible = mbPracticeMode
        lblEffDate.Visible = mbPracticeMode
    End Sub

#Region "Active Directory Registration"

#Region "Update SSO User ID"
    ''' <summary>
    ''' Runs only when the service returned a GUID that differs from KeyID, ignoring case. In new
    ''' mode the xref row is found by internal_rec_id = KeyID, the user id. Otherwise it is found by
    ''' its current uniq_id, and that uniq_id is replaced with the GUID so later edits and unenrolls
    ''' can parse it.
    ''' </summary>
    Private Sub UpdateSSOUserID()

        If Not String.IsNullOrEmpty(ssoUserID) AndAlso ssoUserID.ToUpper <> msKeyID.ToUpper Then 'New Provider created, update user table
            With mcTrans
                .Init()
                .Trans = "UPDATE"
                .Table = "external_user_xref"
                .VarColumns = "uniq_id"
                .Vars(1) = ssoUserID
                If meMode = FormModes.ngModeNew Then
                    .Where = "where external_system_id=80120 and internal_rec_id=" & msKeyID
                Else
                    .Where = "where external_system_id=80120 and uniq_id= '" & msKeyID & "'"
                End If

            End With
            Dim iFailed As Short = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

        End If
    End Sub
#End Region
#Region "Create SSO User"

    ''' <summary>
    ''' Uses transport security only when the URL scheme is https, compared without regard to case.
    ''' Any other scheme gets an unsecured basic HTTP binding.
    ''' </summary>
    Private Function CreateSSOProviderMgrClient() As ProviderManagerClient
        'Create the Binding and Endpoint based on the url and return the Service Client.

        Dim myEndpoint As EndpointAddress = New EndpointAddress(SSOUrl)
        Dim securityMode As BasicHttpSecurityMode = BasicHttpSecurityMode.None
        If String.Equals(myEndpoint.Uri.Scheme, Uri.UriSchemeHttps, StringComparison.OrdinalIgnoreCase) Then
            securityMode = BasicHttpSecurityMode.Transport
        End If
        Dim myBinding As System.ServiceModel.Channels.Binding = New BasicHttpBinding(securityMode)
        Return New ProviderManagerClient(myBinding, myEndpoint)
    End Function

    ''' <summary>
    ''' Starting values for a new provider under system 80120. The name, email and external IDs are
    ''' filled later by UpdateProvider.
    ''' </summary>
    Private Function CreateEmptyProvider() As Provider
        'Create a Provider object by setting the Default properties for it.
        Dim empty As New Provider()
        empty.ExternalSystemKeyId = "80120"
        empty.DefaultPracticeId = ""
        empty.PracticeTypeId = 0
        empty.IsActive = True ' Make the AMA provider active always. Should not let providers be turned off by anything but AMA.
        empty.IsSSOEnabled = True
        empty.Credentials = ""
        Return empty
    End Function

    ''' <summary>
    ''' Loads the user's ID, names and email from user_mstr, found directly by KeyID in new mode or
    ''' through the xref uniq_id otherwise, into columns 1 to 5 of the first row. The typed ID goes
    ''' to ExternalSsoVendorId when 80140 is selected, and to ExternalUserId otherwise. The second
    ''' query then reads the other field from the xref: the 80120 mapping when 80140 is selected,
    ''' and the 80140 mapping otherwise.
    ''' </summary>
    Private Sub UpdateProvider(ByRef provider As Provider)
        'Update the passed-in provider with details from user table.

        Dim moDr As String(,) = Nothing
        Dim liSts As Short
        Dim rows As Integer

        With mcTrans
            .Init()
            .Trans = "select"

            If meMode = FormModes.ngModeNew Then
                .Table = "user_mstr"
                .Columns = "user_id, first_name, last_name, mi, email_login_id"
                .Where = "where user_id=" & mskeyid
            Else
                .Table = "user_mstr, external_user_xref"
                .Columns = "user_id, first_name, last_name, mi, email_login_id"
                .Where = "where user_id=internal_rec_id and uniq_id='" & msKeyID & "'"
            End If

        End With

        liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, Nothing, Nothing))

        ' Reads the first row without checking the count, so the user must exist.
        provider.GalraNoUserId = moDr(1, 1)
        provider.FirstName = moDr(2, 1)
        provider.LastName = moDr(3, 1)
        provider.MiddleInitial = moDr(4, 1)
        provider.Email = moDr(5, 1)
        provider.IsActive = True
        provider.IsSSOEnabled = True
        If Me.IsSetCovisintSystem Then
            provider.ExternalSsoVendorId = txtExternalID.Text.Trim
        Else
            provider.ExternalUserId = txtExternalID.Text.Trim
        End If
        ' get the user ID from external_user_xref if doing a modify (meMode<>new) 
        '   or doing a new user and a value already exists in the table. (user mgmt code ensures uniq_id and internal_rec_id are unique)
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "external_user_xref"
            .Columns = "external_rec_id"
            If Me.IsSetCovisintSystem Then
                .Where = "where internal_rec_id=" & provider.GalraNoUserId & " and external_system_id=80120"
            Else
                .Where = "where internal_rec_id=" & provider.GalraNoUserId & " and external_system_id=80140"
            End If
        End With
        ' The row count is passed in so that an absent mapping leaves the provider field
        ' unchanged.
        liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, rows, Nothing))

        If rows > 0 Then
            If Me.IsSetCovisintSystem Then
                provider.ExternalUserId = moDr(1, 1)
            Else
                provider.ExternalSsoVendorId = moDr(1, 1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True, after telling the user, when a mapping would collide. The first check looks
    ''' for the same external ID already used under the selected system. The second looks for the
    ''' same internal user already mapped to that system. In edit mode both checks exclude the
    ''' current row by uniq_id. A result holding more than two elements counts as a match.
    ''' </summary>
    Private Function CheckDupeProvider(ByRef provider As Provider) As Boolean
        'See if the user or the external system for the user has already been mapped to an SSO provider.

        Dim moDr As String(,) = Nothing
        Dim liSts As Short

        'is this data entry, adding a new user mapping? check external_system+userid and external_system+systemid
        ' for edit, check external_system+user id (internal_rec_id + uniq_id) and external_system+systemid (neither should be there except for existing record)

        ' if this is an add of a new AMA user then  GalranoUserid is not in External_user_xref and GalraNoUserid corresponds to SSOuserid and externalsystemid 
        ' if this is an edit of AMA external system user id then check that galranouserid/xref_uniq_id is in External_user_xref and corresponds to SSOuserid and external_system_id
        ' if either of those checks returns anything besides the current xref record then this is a duplicate entry

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "external_user_xref"
            .Columns = "internal_rec_id"
            If meMode = FormModes.ngModeNew Then
                If Me.IsSetCovisintSystem Then
                    .Where = "where external_rec_id='" & mcODBC.DBCheckSingleQuotes(provider.ExternalSsoVendorId) & "' and external_system_id=80140"
                Else
                    .Where = "where external_rec_id='" & mcODBC.DBCheckSingleQuotes(provider.ExternalUserId) & "' and external_system_id=80120"
                End If

            Else
                If Me.IsSetCovisintSystem Then
                    .Where = "where external_rec_id='" & mcODBC.DBCheckSingleQuotes(provider.ExternalSsoVendorId) & "' and external_system_id=80140 and uniq_id<>'" & msKeyID & "'"
                Else
                    .Where = "where external_rec_id='" & mcODBC.DBCheckSingleQuotes(provider.ExternalUserId) & "' and external_system_id=80120 and uniq_id<>'" & msKeyID & "'"
                End If
            End If
        End With

        liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, Nothing, Nothing))
        If moDr.Length > 2 Then
            Me.SSOError("This external system mapping already exists for user id " & moDr(1, 1) & ".", Nothing)
            Return True
        Else
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "external_user_xref"
                .Columns = "internal_rec_id"
                If meMode = FormModes.ngModeNew Then
                    If Me.IsSetCovisintSystem Then
                        .Where = "where internal_rec_id=" & provider.GalraNoUserId & " and external_system_id=80140"
                    Else
                        .Where = "where internal_rec_id=" & provider.GalraNoUserId & " and external_system_id=80120"
                    End If

                Else
                    If Me.IsSetCovisintSystem Then
                        .Where = "where internal_rec_id=" & provider.GalraNoUserId & " and external_system_id=80140 and uniq_id<>'" & msKeyID & "'"
                    Else
                        .Where = "where internal_rec_id=" & provider.GalraNoUserId & " and external_system_id=80120 and uniq_id<>'" & msKeyID & "'"
                    End If

                End If
            End With

            liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, Nothing, Nothing))
            If moDr.Length > 2 Then
                ' This second check shows the message box directly, so, unlike SSOError, nothing
                ' is written to the log file.
                MsgBox("An external system mapping already exists for this user.", MsgBoxStyle.Critical, "AMA SSO User Registration Error")
                Return True
            Else
                Return False
            End If

        End If

    End Function

    ''' <summary>
    ''' Builds the provider, rejects duplicates, then saves it through the service. ssoUserID is
    ''' taken from the returned entry whose internal user ID matches. A service exception, or no
    ''' matching entry, returns False so the caller skips the database write.
    ''' </summary>
    Private Function CreateSSOUser() As Boolean
        Dim newProvider As Provider = CreateEmptyProvider()
        UpdateProvider(newProvider)

        If CheckDupeProvider(newProvider) Then
            Return False
        End If

        Dim SavedProviders As Provider()
        Dim client As ProviderManagerClient

        'Try to save the user as a provider. 
        Try
            client = CreateSSOProviderMgrClient()
            SavedProviders = client.SaveProvider(newProvider)
            ' Cleared before the search so a GUID from an earlier save cannot be mistaken for this
            ' one.
            ssoUserID = String.Empty
            For Each item As Provider In SavedProviders
                If item.GalraNoUserId = newProvider.GalraNoUserId Then
                    ssoUserID = item.SSOUserId.ToString
                End If
            Next
            If String.IsNullOrEmpty(ssoUserID) Then
                Me.SSOError("The GalraNo Gateway SSO - AMA user registration did not complete.", Nothing)
                Return False
            End If
        Catch ex As Exception
            Me.SSOError("The GalraNo Gateway SSO - AMA user registration service call failed.", ex)
            Return False
        Finally
            client = Nothing
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Keeps the gateway SSO record in step when the 80140 system is saved. The internal user ID is
    ''' KeyID in new mode and is looked up through the xref uniq_id otherwise. If that user also has
    ''' an 80120 mapping, its uniq_id is used as the SSO GUID for an update; with no mapping there
    ''' is nothing to sync and the result is True.
    ''' </summary>
    Private Function UpdateCovisintUser() As Boolean
        Dim moDr As String(,) = Nothing
        Dim liSts As Short
        Dim rows As Integer
        Dim userID As String

        If meMode = FormModes.ngModeNew Then
            userID = msKeyID
        Else
            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "user_mstr, external_user_xref"
                .Columns = "user_id"
                .Where = "where user_id=internal_rec_id and uniq_id='" & msKeyID & "'"
            End With

            liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, Nothing, Nothing))
            userID = moDr(1, 1)
        End If

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "external_user_xref"
            .Columns = "uniq_id"
            .Where = "where internal_rec_id=" & userID & " and external_system_id=80120"
        End With

        liSts = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, moDr, Nothing, rows, Nothing))
        If rows > 0 Then
            Return Me.UpdateSSOUser(moDr(1, 1))
        Else
            Return True
        End If

    End Function

#End Region
#Region "Update SSO User"
    ''' <summary>
    ''' Used when the record being edited is itself the SSO mapping, whose KeyID is the SSO user
    ''' GUID.
    ''' </summary>
    Private Function UpdateSSOUser() As Boolean

        Return Me.UpdateSSOUser(msKeyID)
    End Function

    ''' <summary>
    ''' Fetches the SSO user by GUID, with the service handling the search, and then requires an
    ''' exact, case-insensitive GUID match in the result. A string that is not a GUID makes the Guid
    ''' constructor throw, which the first Catch reports. The user is then refreshed from the user
    ''' table, checked for duplicates and saved, and the returned GUID goes into ssoUserID.
    ''' </summary>
    Private Function UpdateSSOUser(ByVal tempSSOUserID As String) As Boolean
        Dim SavedProviders As Provider() 'array of one, returned by client call
        Dim SSOUser As New Provider() 'Active Directory user to be updated.
        Dim client As ProviderManagerClient

        'First get the current SSO user
        Try
            client = CreateSSOProviderMgrClient()
            SavedProviders = client.Get(New Guid(tempSSOUserID), True)
            'If success, should be an array of 1
            For Each item As Provider In SavedProviders
                If item.SSOUserId.ToString.ToUpper = tempSSOUserID.ToUpper Then
                    SSOUser = item
                End If

            Next

            'Then make sure it exists
            If SSOUser.SSOUserId.ToString.ToUpper <> tempSSOUserID.ToUpper Then
                Me.SSOError("The GalraNo Gateway SSO - AMA user retrieval did not complete.", Nothing)
                Return False
            End If
        Catch ex As Exception
            Me.SSOError("The GalraNo Gateway SSO - AMA user retrieval service call failed.", ex)
            Return False
        End Try

        'Update the retrieved user with latest from user table
        UpdateProvider(SSOUser)

        If CheckDupeProvider(SSOUser) Then
            Return False
        End If

        'Now save the updated user
        Try
            ' Reuses the client created in the first Try; it stays set because that block either
            ' succeeded or returned.
            SavedProviders = client.SaveProvider(SSOUser)
            Me.ssoUserID = String.Empty
            For Each item As Provider In SavedProviders
                If item.GalraNoUserId = SSOUser.GalraNoUserId Then
                    Me.ssoUserID = item.SSOUserId.ToString
                End If
            Next
            If String.IsNullOrEmpty(ssoUserID) Then
                Me.SSOError("The GalraNo Gateway SSO - AMA user registration update did not complete.", Nothing)
                Return False
            End If

        Catch ex As Exception
            Me.SSOError("The GalraNo Gateway SSO - AMA user registration update service call failed.", ex)
            Return False
        Finally
            client = Nothing
        End Try
        Return True
    End Function
#End Region
#Region "Delete SSO User"
    ''' <summary>
    ''' Parses KeyID as the SSO user GUID and asks the service to unenroll it. The status is preset
    ''' to the cancel value so that any failure, including a KeyID that is not a GUID, leaves the
    ''' caller without a data-changed signal. Success shows a confirmation box.
    ''' </summary>
    Private Function DeleteSSOUser() As Boolean
        Dim client As ProviderManagerClient

        'Default status will be cancel if unenroll fails.
        miStatus = 3006

        Try
            client = CreateSSOProviderMgrClient()
            client.UnEnrollProvider(New Guid(msKeyID))
            'On success, set the status to DATACHANGED so the control will refresh.
            miStatus = 3011
        Catch ex As Exception
            Me.SSOError("The GalraNo Gateway SSO - AMA user unenrollment service call failed.", ex)
            miStatus = 3006
            Return False
        Finally
            client = Nothing
        End Try

        MsgBox("The GalraNo Gateway SSO - AMA user unenrollment service call succeeded.", MsgBoxStyle.Information, "AMA SSO User Registration Message")
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Every SSO failure except the second duplicate check reports through here, so the log file
    ''' holds the service exception text that the user does not see.
    ''' </summary>
    Private Sub SSOError(ByVal errorMsg As String, ByVal ex As Exception)
        ' Show only the error message to the user; the exception message, if any,
        ' is added to the text written to the error log file.
        MsgBox(errorMsg, MsgBoxStyle.Critical, "AMA SSO User Registration Error")
        If ex IsNot Nothing Then errorMsg &= vbCrLf & "Exception: " & ex.Message

        mcMisc.WriteToLogFile(mbSSOErrorLog, errorMsg)

    End Sub

#End Region
End Class
