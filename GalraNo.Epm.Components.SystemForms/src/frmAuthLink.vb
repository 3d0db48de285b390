' Manages one user's ePCS standing: the registrar and prescriber access flags, the user's signing
' certificate and the user's two-factor credentials. On load, SQL("LOAD") fills the header labels
' and reads the provider service level. The form then builds the two-factor authenticator and
' calls the three *Init routines to show the current access, credential and certificate state.
' Prescriber access can only be toggled after two different registrars authenticate in order, A
' then B, and their user IDs are kept in fields that are passed to the enable and disable calls.
' Callers set UserID, PracticeID, EnterpriseID and Mode before calling Go.
Option Strict Off
Option Explicit On

Imports System.Security.Cryptography.X509Certificates
Imports GalraNo.Shared.Authentication
Imports GalraNo.DataAccess
Imports GalraNo.Epm.Base

Friend Class frmAuthLink
    Inherits NGEPMBaseForm

    '****************************************************************************************************
    'The TwoFactor Authentication Service interface used for the TFA credential actions
    '(Activate, Validate, Unlock, Synchronize, Status, Deactivate, Delete) triggered by this form.
    'The credentials are held in these objects for the duration of the form.
    Private m_user As AuthenticationUser
    ''' <summary>
    ''' Stays Nothing if creating the service fails in Load; in that case the Go button for
    ''' credential actions is disabled.
    ''' </summary>
    Private m_auth As ITwoFactorAuthenticator

    ''' <summary>
    ''' Frees the unmanaged icon handle that Bitmap.GetHicon creates; Load calls it once the icon
    ''' has been cloned.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    '****************************************************************************************************

    Private mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType
    ''' <summary>
    ''' Output slots for DBTransSingle; only slots 1 to 5 are assigned in this form, and slot 0 is
    ''' left empty.
    ''' </summary>
    Private moTrans(14) As Object

#Region "Constants"
    ''' <summary>
    ''' These strings are both the dropdown entries and the Select Case labels in
    ''' cmdCredentialActionGo_Click, so changing one changes both.
    ''' </summary>
    Public Const ngCredentialActivate As String = "Activate"
    Public Const ngCredentialValidate As String = "Validate"
    Public Const ngCredentialUnlock As String = "Unlock"
    Public Const ngCredentialSynchronize As String = "Synchronize"
    Public Const ngCredentialStatus As String = "Status"
    Public Const ngCredentialDeactivate As String = "Deactivate"
    Public Const ngCredentialDelete As String = "Delete"
#End Region

#Region "Form Variables"
    Enum FormModes
        ngModeNew = 1
        ngModeOpen
    End Enum
    ''' <summary>
    ''' Not read by this form's own logic; it is only forwarded to frmEPCSSetup when a certificate
    ''' is imported.
    ''' </summary>
    Private meMode As FormModes

    ''' <summary>
    ''' The user being administered, as distinct from mcMisc.User, the user who is acting. SQL
    ''' passes it through Val, so a non-numeric value becomes 0 in the query.
    ''' </summary>
    Private msUserID As String = String.Empty
    Private msPracticeID As String = String.Empty
    Private msEnterpriseID As String = String.Empty

    Private miStatus As Short 'Current form status
    Private mbPracticeMode As Boolean 'Is practice in practice mode?

    ''' <summary>
    ''' Set only by SQL("LOAD") and read once in Load to decide whether the first registrar can
    ''' authenticate.
    ''' </summary>
    Private mbEPCSServiceLevelEnabled As Boolean = False

    Private mbDirty As Boolean 'Has the form been modified?
    ''' <summary>
    ''' Besides marking the load, it suppresses the access calls in both CheckedChanged handlers;
    ''' those handlers also set it briefly when they undo a failed change.
    ''' </summary>
    Private mbLoad As Boolean 'Are objects in form load process
    Private mbRowInserted As Boolean 'Has row been inserted?
#End Region

    ''' <summary>
    ''' Starts empty and is set only after registrar A passes every check; registrar B is compared
    ''' against it, and both IDs go to EnablePrescriber and DisablePrescriber.
    ''' </summary>
    Private mbRegistrarAUserID As String = String.Empty 'User_id of the 1st registrar
    Private mbRegistrarBUserID As String = String.Empty 'User_id of the 2nd registrar

    
    Public WriteOnly Property PracticeMode() As Boolean
        Set(ByVal bValue As Boolean)
            mbPracticeMode = bValue
        End Set
    End Property
    REM -----------------------------------------------------------------------------------------------
    REM Function: Status() As Integer
    REM Description: To receive updates
    REM -----------------------------------------------------------------------------------------------
    Public Property Status() As Short
        Get
            Status = miStatus
        End Get
        Set(ByVal iData As Short)
            miStatus = iData
        End Set
    End Property

    REM -----------------------------------------------------------------------------------------------
    REM Function: UserID() As String
    REM Description: Sets the user_id
    REM -----------------------------------------------------------------------------------------------
    Public WriteOnly Property UserID() As String
        Set(ByVal sUserID As String)
            msUserID = sUserID
        End Set
    End Property

    Public WriteOnly Property PracticeID() As String
        Set(ByVal value As String)
            msPracticeID = value
        End Set
    End Property

    Public WriteOnly Property EnterpriseID() As String
        Set(ByVal value As String)
            msEnterpriseID = value
        End Set
    End Property

    REM -----------------------------------------------------------------------------------------------
    REM Function: Mode() As FormModes
    REM Description: Sets the form modes (ngModeNew, ngModeOpen)
    REM -----------------------------------------------------------------------------------------------
    Public WriteOnly Property Mode() As FormModes
        Set(ByVal value As FormModes)
            meMode = value
        End Set
    End Property

    REM -----------------------------------------------------------------------------------------------
    REM Function: Dirty() As Boolean
    REM Description: Is any data in the form dirty?
    REM -----------------------------------------------------------------------------------------------
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal bData As Boolean)
            mbDirty = bData
        End Set
    End Property

    REM -----------------------------------------------------------------------------------------------
    REM Function: New()
    REM Description: Class Constructor Sub
    REM -----------------------------------------------------------------------------------------------
    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings)

        ' Stores the injected services in the fields that every other method of the form uses, so
        ' none of them may run before construction.
        MyBase.New()

        'This call is required
        InitializeComponent()

        mcMisc = oMisc
        mcODBC = oODBC
        mcPlaybook = oPlaybook
        mcEventSettings = oEventSettings
    End Sub

   
#Region "Form Methods"
    REM --------------------------------------------------------------------------------------------------
    REM frmAuthLink_Load
    REM Function: Form Load Event
    REM Description: Initializes the Form - Self Explanatory Code
    REM --------------------------------------------------------------------------------------------------

    Private Sub frmAuthLink_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Everything up to the mbLoad reset runs while the form is not yet visible, so the
        ' checkbox assignments made by the Init routines do not trigger access changes.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        'Sets the status bar to the loading message
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusLoading)

        ' An empty routine; the call has no effect.
        SetTabOrder()

        'Set form defaults
        mcMisc.SetFormDefaults(Me)

        'Initialize form level objects and variables
        InitForm()

        'Set the form mode to LOAD (InInSub-routines)
        mbLoad = True

        'Mark the row as inserted
        mbRowInserted = True

        'Setup the icon for form
        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgPayer, "INTERFACES")
        ' GetHicon creates an unmanaged handle that Icon.FromHandle does not take ownership of.
        ' Cloning gives the form its own icon before DestroyIcon releases the handle; without
        ' DestroyIcon the handle would leak each time the form loads.
        Dim hIcon As IntPtr = CType(imgPayer.Image, Bitmap).GetHicon
        Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        DestroyIcon(hIcon)

        ' Must run before the button enabling below and before m_user is built, because it sets
        ' mbEPCSServiceLevelEnabled and lblUsername.
        SQL("LOAD")

        txtRegistrarA.ReadOnly = True
        txtRegistrarB.ReadOnly = True
        txtCertStatus.ReadOnly = True

        ' The prescriber box stays locked until registrar B passes every check; the registrar box
        ' can be changed at any time.
        chkPrescriber.Enabled = False
        chkRegistrar.Enabled = True
        ' Registrar B is unlocked only by a successful registrar A, which enforces the A-then-B
        ' order.
        cmdAuthenticateRegistrarA.Enabled = mbEPCSServiceLevelEnabled
        cmdAuthenticateRegistrarB.Enabled = False

        ' If this fails, the error is shown and the credential actions are disabled. Loading
        ' continues with m_auth left unset.
        Try
            ' Any exception thrown while creating the user or looking up the service ends up in
            ' the message below, instead of stopping the load.
            m_user = New AuthenticationUser(lblUsername.Text, msUserID, msPracticeID, msEnterpriseID)
            m_auth = TwoFactorAuth_ServiceLocator.GetTwoFactorAuthenticator(m_user)
        Catch ex As Exception
            MessageBox.Show("Error trying to create two-factor authentication service: " + ex.Message)
            cmdCredentialActionGo.Enabled = False
        End Try

        ' The Init routines set the Checked and SelectedIndex values while mbLoad is still True,
        ' so they only reflect the stored state and do not write it back.
        ePCSAccessSettingsInit()
        TwoFactorAuthCredSettingsInit()
        CertSettingsInit()

        ' Reset the dropdown items for the user actions.
        cmbCredentialAction.Items.Clear()
        ' The order here is the order shown in the dropdown; the click handler matches on the
        ' text, not on the index.
        cmbCredentialAction.Items.Add(ngCredentialActivate)
        cmbCredentialAction.Items.Add(ngCredentialStatus)
        cmbCredentialAction.Items.Add(ngCredentialSynchronize)
        cmbCredentialAction.Items.Add(ngCredentialValidate)
        cmbCredentialAction.Items.Add(ngCredentialUnlock)
        cmbCredentialAction.Items.Add(ngCredentialDeactivate)
        cmbCredentialAction.Items.Add(ngCredentialDelete)

        'By now, the form is clean
        mbDirty = False

        'Set the form mode back to normal
        mbLoad = False

        ' Status is readable by callers through the Status property; FormClosing may change it
        ' later to 3006.
        miStatus = 0

        'Set the status bar back to ready
        mcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub ePCSAccessSettingsInit()
        ' Both lookups use the administered user's ID, not the ID of the acting user.
        Dim registrarStatus As ePCSAccess.AccessStatusEnum = ePCSAccess.GetRegistrarStatus(msUserID)
        Dim prescriberStatus As ePCSAccess.AccessStatusEnum = ePCSAccess.GetPrescriberStatus(msUserID)

        ' Only the Enabled status checks the box; any other status value leaves it unchecked.
        If registrarStatus = ePCSAccess.AccessStatusEnum.Enabled Then
            chkRegistrar.Checked = True
        Else
            chkRegistrar.Checked = False
        End If

        If prescriberStatus = ePCSAccess.AccessStatusEnum.Enabled Then
            chkPrescriber.Checked = True
        Else
            chkPrescriber.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Also called after an import and after a delete, so the subject text and the two certificate
    ''' buttons always match what the lookup returns at that moment.
    ''' </summary>
    Private Sub CertSettingsInit()
        Dim signingCert As X509Certificate2 = ePCSCertificate.GetCertificateForUser(msUserID, msEnterpriseID, msPracticeID)

        ' With no certificate, both view and delete are disabled, so neither click handler should
        ' see an empty certificate under normal use.
        If signingCert IsNot Nothing Then
            txtCertStatus.Text = signingCert.Subject
            cmdViewCert.Enabled = True
            cmdDeleteCert.Enabled = True
        Else
            txtCertStatus.Text = String.Empty
            cmdViewCert.Enabled = False
            cmdDeleteCert.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch each time it is called; Activate calls it again so that a new
    ''' credential ID appears.
    ''' </summary>
    Private Sub TwoFactorAuthCredSettingsInit()
        cmbCredStatus.Items.Clear()
        ' Only credentials of type GalraNo for this user are listed.
        Dim list As List(Of String) = DatabaseHelper.GetCredentialIDsForUser(msUserID, CredentialTypeEnum.GalraNo)
        For Each entry As String In list
            cmbCredStatus.Items.Add(entry)
        Next
        ' Selects the first entry whose text is not empty. For example, the items "", "X1" and
        ' "X2" give SelectedIndex 1. If every entry is empty, or there are none, no entry is
        ' selected.
        If cmbCredStatus.Items.Count > 0 Then
            For i As Integer = 0 To cmbCredStatus.Items.Count - 1
                If Not String.IsNullOrEmpty(cmbCredStatus.Items.Item(i).ToString()) Then
                    cmbCredStatus.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub SetTabOrder()

    End Sub

    REM -----------------------------------------------------------------------------------------------
    REM Sub: Go()
    REM Description: Checking whether procedures were successful, displays the form
    REM -----------------------------------------------------------------------------------------------
    Public Sub Go()
        'Show this form modally
        Me.ShowDialog()
    End Sub

    REM -----------------------------------------------------------------------------------------------
    REM Routine: SQL(ByVal sActivity as String)
    REM Description: All the SQL statements
    REM -----------------------------------------------------------------------------------------------
    Private Sub SQL(ByVal sActivity As String)

        ' The variables declared here are not assigned in the LOAD branch; only iStat and the two
        ' parsed values are.
        Dim oTrans(3) As GalraNo.Epm.Components.Odbc.MITAREXTransTSType

        Dim iStat As Short
        Dim ivalue As Short
        Dim ivalue2 As Short

        ' Any runtime error in the queries jumps to SQLErr, which reports it through MMErrorMsg
        ' and leaves the sub.
        On Error GoTo SQLErr

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' "LOAD" is the only activity handled; any other text just toggles the cursor.
        Select Case sActivity
            Case "LOAD"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "user_mstr u, practice p, enterprise e"
                    .Columns = "e.enterprise_name, p.practice_name, login_id, first_name, last_name"
                    ' The user ID goes through Val, so it is written into the query as a number.
                    ' Single quotes in the practice and enterprise IDs are doubled, so an ID such
                    ' as ab'c becomes 'ab''c' and stays inside the string literal.
                    .Where = "where user_id = " & Val(msUserID) & " and p.practice_id='" & Replace(msPracticeID, "'", "''") & "' and e.enterprise_id = '" & Replace(msEnterpriseID, "'", "''") & "'"
                End With

                ' The five labels are listed in the same order as the five columns selected above.
                moTrans(1) = lblEnterprise
                moTrans(2) = lblPractice
                moTrans(3) = lblUsername
                moTrans(4) = lblFirstName
                moTrans(5) = lblLastName
                iStat = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "user_provider_xref upx, user_provider_relationship upr, erx_provider_mstr epm"
                    .VarColumns = "epm.ss_service_level, epm.rx_hub_service_level"
                    ' Restricts the result to providers linked to the user by a 'Self'
                    ' relationship within this practice. The two levels are read back through
                    ' Vars(1) and Vars(2).
                    .Where = "where upx.user_id = " & Val(msUserID) & " and upx.relationship_id = upr.relationship_id and upr.relationship_desc='Self' and upx.provider_id = epm.provider_id and upx.practice_id='" & Replace(msPracticeID, "'", "''") & "' and epm.practice_id='" & Replace(msPracticeID, "'", "''") & "'"
                End With

                iStat = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                ' Extract the epcs service level from the results
                Short.TryParse(mcTrans.Vars(1), ivalue)
                Short.TryParse(mcTrans.Vars(2), ivalue2)

                ' Either level having bit 2048 set is enough. For example, levels 2050 and 0 give
                ' 2050 And 2048 = 2048, so the flag is True; levels 1024 and 0 give 0 in both
                ' tests, so it is False.
                If (ivalue And 2048) = 2048 Or (ivalue2 And 2048) = 2048 Then
                    mbEPCSServiceLevelEnabled = True
                Else
                    mbEPCSServiceLevelEnabled = False
                End If


        End Select

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

SQLDone:
        Exit Sub
SQLErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")

        GoTo SQLDone
    End Sub

    Private Sub frmAuthLink_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is copied into a local variable and written back in Finally, so the early Exit
        ' Sub path also applies the decision.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Dim iStat As Short

        Try
            If mbDirty Then
                ' The prompt only appears when mbDirty is set; otherwise the form closes without a
                ' prompt.
                iStat = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")

                If iStat = MsgBoxResult.Cancel Then 'Cancel - don't exit 
                    Cancel = True
                    ' Keeps the close from happening and records 3006 in Status, unless Status
                    ' already holds 3011.
                    If miStatus <> 3011 Then miStatus = 3006
                    Exit Sub
                ElseIf iStat = MsgBoxResult.No Then 'No
                Else 'Trap during unload
                    ' For any answer other than Cancel or No, the close is blocked as long as the
                    ' form is still dirty.
                    If mbDirty Then Cancel = True
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel

        End Try
    End Sub

    REM -----------------------------------------------------------------------------------------------
    REM Routine: InitForm() 
    REM Description: Initialize form level objects and variables
    REM -----------------------------------------------------------------------------------------------
    Private Sub InitForm()

    End Sub
#End Region

    ''' <summary>
    ''' First registrar step. The credentials are checked, the person may not be the user being
    ''' administered, and they must already have registrar access. Only when all three pass is their
    ''' ID stored and the button for the second registrar unlocked.
    ''' </summary>
    Private Sub cmdAuthenticateRegistrarA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAuthenticateRegistrarA.Click
        ' Open up the GalraNo credential authenticator and test the credentials
        Dim authenticator As IAuthenticator = New GalraNoAuthenticator(msPracticeID)
        Dim result As AuthenticatorResult = authenticator.Validate()
        If result.ResultCode <> AuthenticatorResultCodesEnum.Success Then
            MessageBox.Show(result.ErrorMessage)
        Else
            ' The cast assumes the authenticator created just above, which is a
            ' GalraNoAuthenticator.
            Dim user As AuthenticationUser = CType(authenticator, GalraNoAuthenticator).GalraNoUser
            If user.UserID = msUserID Then
                MessageBox.Show("A user cannot act as their own registrar.")
            Else
                Dim accessStatus As ePCSAccess.AccessStatusEnum = ePCSAccess.GetRegistrarStatus(user.UserID)
                If accessStatus = ePCSAccess.AccessStatusEnum.Enabled Then
                    txtRegistrarA.Text = user.UserName
                    txtRegistrarA.BackColor = Color.LightGreen
                    ' setup to capture the 2nd registrar
                    mbRegistrarAUserID = user.UserID
                    ' Locking button A stops a later, different registrar from replacing the
                    ' stored first registrar ID.
                    cmdAuthenticateRegistrarA.Enabled = False
                    cmdAuthenticateRegistrarB.Enabled = True
                Else
                    MessageBox.Show("This user is not enabled for ePCS Registrar access.")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Second registrar step. It has more checks than the first: a different person from registrar
    ''' A, a self-linked provider with a DEA number, registrar access, and then a second credential
    ''' check through the credential authenticator. Only when all of these pass does the prescriber
    ''' box unlock.
    ''' </summary>
    Private Sub cmdAuthenticateRegistrarB_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAuthenticateRegistrarB.Click
        ' Open up the GalraNo credential authenticator and test the credentials
        Dim authenticator As IAuthenticator = New GalraNoAuthenticator(msPracticeID)
        Dim result As AuthenticatorResult = authenticator.Validate()
        If result.ResultCode <> AuthenticatorResultCodesEnum.Success Then
            MessageBox.Show(result.ErrorMessage)
        Else
            Dim user As AuthenticationUser = CType(authenticator, GalraNoAuthenticator).GalraNoUser
            ' Compares the new registrar with the stored first registrar ID converted to Double.
            If user.UserID = CDbl(mbRegistrarAUserID) Then
                MessageBox.Show("You must authenticate two different users as registrars.")
            Else
                Dim scriptResult As ePCSResult = ePCSAccess.HasDeaNumber(user.UserID, msPracticeID)
                If scriptResult.ResultCode <> ePCSResultCodesEnum.Success Then
                    MessageBox.Show("A user must have a relationship of self to a provider with valid DEA number")
                Else
                    Dim accessStatus As ePCSAccess.AccessStatusEnum = ePCSAccess.GetRegistrarStatus(user.UserID)
                    If accessStatus = ePCSAccess.AccessStatusEnum.Enabled Then
                        ' Reuses the user who has just been authenticated, so the second check
                        ' applies to the same person.
                        Dim credAuthenticator As ICredentialAuthenticator = CredentialAuth_ServiceLocator.GetCredentialAuthenticator(CType(authenticator, GalraNoAuthenticator).GalraNoUser)
                        result = CType(credAuthenticator, IAuthenticator).Validate()
                        If result.ResultCode <> AuthenticatorResultCodesEnum.Success Then
                            MessageBox.Show(result.ErrorMessage)
                        Else
                            txtRegistrarB.Text = user.UserName
                            txtRegistrarB.BackColor = Color.LightGreen
                            ' capture the 2nd registrar
                            mbRegistrarBUserID = user.UserID
                            cmdAuthenticateRegistrarB.Enabled = False
                            ' This is the only place in the form that unlocks the prescriber
                            ' checkbox.
                            chkPrescriber.Enabled = True
                        End If
                    Else
                        MessageBox.Show("This user is not enabled for ePCS Registrar access.")
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub chkRegistrar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegistrar.CheckedChanged
        ' When a call fails, the box is set back with mbLoad raised for a moment. Without that,
        ' setting it back would fire this handler again and send the opposite access call.
        If Not mbLoad Then
            ' Enable or Disable ePCS registrar access for this user
            Dim result As ePCSResult
            If chkRegistrar.Checked Then
                ' Convert.ToInt32 requires mcMisc.User to hold a numeric string; the acting user
                ' is passed both as a number and as text.
                result = ePCSAccess.EnableRegistrar(msUserID, Convert.ToInt32(mcMisc.User), mcMisc.User)
                If result.ResultCode <> ePCSResultCodesEnum.Success Then
                    MessageBox.Show("Error attempting to enable user for ePCS registrar access: " + result.ErrorMessage)
                    mbLoad = True
                    chkRegistrar.Checked = False
                    mbLoad = False
                End If
            Else
                result = ePCSAccess.DisableRegistrar(msUserID, Convert.ToInt32(mcMisc.User), mcMisc.User)
                If result.ResultCode <> ePCSResultCodesEnum.Success Then
                    MessageBox.Show("Error attempting to disable user's ePCS registrar access: " + result.ErrorMessage)
                    mbLoad = True
                    chkRegistrar.Checked = True
                    mbLoad = False
                End If
            End If
        End If
    End Sub

    Private Sub chkPrescriber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrescriber.CheckedChanged
        If Not mbLoad Then
            ' Enable or Disable ePCS prescriber access for this user
            Dim result As ePCSResult
            If chkPrescriber.Checked Then
                ' Both registrar IDs go with every change, so these calls see who authorised the
                ' change. The box can only be reached after both IDs have been set.
                result = ePCSAccess.EnablePrescriber(msUserID, Convert.ToInt32(mcMisc.User), mbRegistrarAUserID, mbRegistrarBUserID)
                If result.ResultCode <> ePCSResultCodesEnum.Success Then
                    MessageBox.Show("Error attempting to enable user for ePCS Prescriber access: " + result.ErrorMessage)
                    mbLoad = True
                    chkPrescriber.Checked = False
                    mbLoad = False
                End If
            Else
                ' If a disable fails, the box is checked again in the same guarded way, so the
                ' screen keeps showing the access the service still reports.
                result = ePCSAccess.DisablePrescriber(msUserID, Convert.ToInt32(mcMisc.User), mbRegistrarAUserID, mbRegistrarBUserID)
                If result.ResultCode <> ePCSResultCodesEnum.Success Then
                    MessageBox.Show("Error attempting to disable user's ePCS Prescriber access: " + result.ErrorMessage)
                    mbLoad = True
                    chkPrescriber.Checked = True
                    mbLoad = False
                End If
            End If
        End If
    End Sub

    Private Sub cmdImportCert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportCert.Click
        ' Passes the same services and identifiers to the setup form. CertSettingsInit runs after
        ' Go returns, so the certificate status reflects whatever the setup form stored.
        Dim setup As New frmEPCSSetup(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
        With setup
            .Mode = meMode
            .UserID = msUserID
            .PracticeID = msPracticeID
            .EnterpriseID = msEnterpriseID
            .Go()
        End With
        CertSettingsInit()

    End Sub

    Private Sub cmdViewCert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdViewCert.Click

        ' The certificate is fetched again on each click instead of being cached, so it reflects
        ' the latest import or delete.
        Dim cert As X509Certificate2 = ePCSCertificate.GetCertificateForUser(msUserID, msEnterpriseID, msPracticeID)
        If cert IsNot Nothing Then
            Dim exportCert As New X509Certificate2
            ' The certificate is exported as PFX and imported into a new X509Certificate2, and
            ' that copy is what ShowCert displays.
            exportCert.Import(cert.Export(X509ContentType.Pfx))
            ePCSCertificate.ShowCert(exportCert)
        End If
    End Sub

    Private Sub lnkLblHelp_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        ' Lists the steps the access rules require: a self-linked provider, an ePCS service level,
        ' and two separate registrars, where the second one also completes two-factor
        ' authentication.
        MessageBox.Show("In order to assign ePCS Prescriber Access to a user, they must first be assigned" +
                            " to a provider with relationship type of self in System Administrator, and the provider must have" +
                        " an ePrescribing Service Level of ePCS assigned to their Provider Master File in File Maintenance." +
                            "  Once the ePCS Service Level is enabled, two different users with ePCS Registrar Access will be" +
                            " required to provide authentication credentials to authorize the assignment of ePCS Prescriber" +
                            " Access to the user.  The second registrar will be require to perform two-factor" +
                            " authentication.",
                     "ePCS Prescriber Authorization Rules", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    Private Sub cmdDeleteCert_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDeleteCert.Click
        ' Stays 0 if mcMisc.User is not numeric, because the TryParse below leaves it unchanged.
        Dim userId As Integer = 0
        Dim dlgResult As DialogResult = MessageBox.Show("Are you sure you want to permanently delete this ePCS certificate from the database?",
                                                         "ePCS Certificate Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If dlgResult = DialogResult.Yes Then
            Try
                Integer.TryParse(mcMisc.User, userId)
                ' Any exception from the delete is shown to the user instead of being thrown on;
                ' the refresh below runs in both cases.
                ePCSCertificate.DeleteCertificateForUser(msUserID, msEnterpriseID, msPracticeID, userId)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Certificate Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Runs only after a Yes answer, so the buttons go back to disabled once the lookup
            ' finds no certificate.
            CertSettingsInit()
        End If
    End Sub

    Private Sub cmdCredentialActionGo_Click(sender As System.Object, e As System.EventArgs) Handles cmdCredentialActionGo.Click
        ' The acting user's ID is 0 if mcMisc.User is not numeric; the service calls below receive
        ' that value.
        Dim current_user_id As Integer = 0 : Integer.TryParse(mcMisc.User, current_user_id)
        Dim result As TwoFactorAuthResult

        ' Option Strict Off allows the object SelectedItem to be compared with the strings. With
        ' nothing selected, no case matches and the click does nothing.
        Select Case cmbCredentialAction.SelectedItem

            Case ngCredentialActivate
                result = m_auth.Activate(current_user_id)

                If result.ResultCode <> TwoFactorAuthResultCodesEnum.Success Then
                    MessageBox.Show(result.ErrorMessage)
                Else
                    ' Only Activate refreshes the credential dropdown, because it is the only
                    ' action here expected to add an ID to the list.
                    TwoFactorAuthCredSettingsInit()
                End If

            Case ngCredentialDeactivate
                result = m_auth.Deactivate(current_user_id)

                ' Deactivate reports failures but gives no message on success.
                If result.ResultCode <> TwoFactorAuthResultCodesEnum.Success Then MessageBox.Show(result.ErrorMessage)

            Case ngCredentialDelete
                result = m_auth.Delete(current_user_id)

                If result.ResultCode <> TwoFactorAuthResultCodesEnum.Success Then
                    MessageBox.Show(result.ErrorMessage)
                Else
                    MessageBox.Show("Delete Success!")
                End If

            Case ngCredentialStatus
                ' Status returns no result to check; ShowStatus handles its own display.
                m_auth.ShowStatus()

            Case ngCredentialSynchronize
                result = m_auth.Synchronize(current_user_id)

                If result.ResultCode <> TwoFactorAuthResultCodesEnum.Success Then
                    MessageBox.Show(result.ErrorMessage)
                Else
                    MessageBox.Show("Synchronize Success!")
                End If

            Case ngCredentialUnlock
                result = m_auth.Unlock(current_user_id)

                If result.ResultCode <> TwoFactorAuthResultCodesEnum.Success Then
                    MessageBox.Show(result.ErrorMessage)
                Else
                    MessageBox.Show("Unlock Success!")
                End If

            Case ngCredentialValidate
                ' Validate takes no user ID; it works on the user that m_auth was created for in
                ' Load.
                result = m_auth.Validate()

                If result.ResultCode <> TwoFactorAuthResultCodesEnum.Success Then
                    MessageBox.Show(result.ErrorMessage)
                Else
                    MessageBox.Show("Authentication Success!")
                End If

        End Select

    End Sub
End Class
