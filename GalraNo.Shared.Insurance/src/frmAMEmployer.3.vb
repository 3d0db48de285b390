' Handles editing of an employer record and the list of external IDs linked to it. Text-change
' handlers set the shared mbDirty flag, and some also capitalize the first character or pass focus
' events to the event-settings and zip helpers. A right-click on a row, or a call to ExternalMenu,
' builds a New/Open/Delete popup. The choice goes either to a system-forms dialog or to a DELETE
' transaction, and LoadExternal then refreshes the list. Permission checks either make the form
' read-only or re-enable the fields that do not need secure access.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Windows.Forms.Form
Imports System.Math

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.PlayBook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Base
Imports GalraNo.Shared.Licensing
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.ImGear
Imports GalraNo.Epm.Scanner
Partial Friend Class frmAMEmployer
	Inherits NGEPMBaseForm

#Region " Controls "
#End Region

#Region " Descriptors "
#Region " Employer Modification Modes "
	''' <summary>
	''' Values held in meMode and meMode2. ExternalMenu and EnableNonSecureFields branch on them,
	''' and after a successful insert ExternalMenu moves ngAddEmployer to ngUpdateEmployer.
	''' </summary>
	Enum EmployerModificationMode
		ngUndefined = 0
		ngAddEmployer = 1
		ngUpdateEmployer = 2
		ngChartGuarEmployer = 3
		ngEncGuarEmployer = 4
		ngAddMFEmployer = 5
		ngInsEmployer = 6
	End Enum
#End Region
#Region " Address Types "
	Private Structure AddressTYPE
		Dim sAddress1 As String
		Dim sAddress2 As String
		Dim sCity As String
		Dim sState As String
		Dim sZip As String
		Dim sCounty As String
		Dim sCountry As String
		Dim sPhone As String
	End Structure
#End Region
#End Region

#Region " Objects and Variables "
#End Region


#Region " Front End "
	''' <summary>
	''' Any edit marks the form dirty and then capitalizes the first character of the middle name.
	''' </summary>
	Private Sub txtSecContactMiddle_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtSecContactMiddle.TextChanged
      
            mbDirty = True
			mcEventSettings.CapitalizeFirstCharacter(txtSecContactMiddle)
	End Sub
	
	Private Sub txtSecContactPhone_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtSecContactPhone.TextChanged
      
            mbDirty = True
	End Sub
	
	Private Sub txtTypeOfBusiness_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtTypeOfBusiness.TextChanged

            mbDirty = True
			mcEventSettings.CapitalizeFirstCharacter(txtTypeOfBusiness)
	End Sub

    Private Sub txtWorkPhone_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtWorkPhone.TextChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Focus entry and exit of the work phone box are passed to the event-settings helper with
    ''' separate codes, 6 on entry and 7 on leave.
    ''' </summary>
    Private Sub txtWorkPhone_Enter(eventSender As Object, eventArgs As EventArgs) Handles txtWorkPhone.Enter

        mcEventSettings.UseObject(txtWorkPhone, 6)

    End Sub

    Private Sub txtWorkPhone_Leave(eventSender As Object, eventArgs As EventArgs) Handles txtWorkPhone.Leave

        mcEventSettings.UseObject(txtWorkPhone, 7)

    End Sub

    Private Sub txtWorkPhoneExt_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtWorkPhoneExt.TextChanged
        mbDirty = True
    End Sub
	
	Private Sub txtZip_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtZip.TextChanged

            mbDirty = True

	End Sub

    ''' <summary>
    ''' Zip box focus changes are handed to the zip helper, which owns any lookup or formatting.
    ''' </summary>
    Private Sub txtZip_Enter(eventSender As Object, eventArgs As EventArgs) Handles txtZip.Enter

        mcZip.ZipGotFocus()

    End Sub

    Private Sub txtZip_Leave(eventSender As Object, eventArgs As EventArgs) Handles txtZip.Leave

        mcZip.ZipLostFocus()

    End Sub

    ''' <summary>
    ''' Does nothing but restore the default mouse cursor.
    ''' </summary>
    Private Sub CallAccount()

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Blanks every employer, contact and secondary-contact field, resets the combos and unchecks
    ''' Hide. Clearing fires the TextChanged handlers that have one, such as txtZip and
    ''' txtTypeOfBusiness, so mbDirty ends up True after this runs.
    ''' </summary>
    Private Sub ClearFields()


        txtEmployer.Text = vbNullString
        txtAddress1.Text = vbNullString
        txtAddress2.Text = vbNullString
        txtEmpPhone.Text = vbNullString
        txtFax.Text = vbNullString
        txtCity.Text = vbNullString
        txtContactFirst.Text = vbNullString
        txtContactMiddle.Text = vbNullString
        txtContactLast.Text = vbNullString
        txtContactExt.Text = vbNullString
        txtEmailAddress.Text = vbNullString
        txtEmpPhone.Text = vbNullString
        txtEmpPhoneExt.Text = vbNullString
        txtTypeOfBusiness.Text = vbNullString
        txtExternalID.Text = vbNullString
        txtContactPhone.Text = vbNullString
        txtSecContactExt.Text = vbNullString
        txtSecContactFirst.Text = vbNullString
        txtSecContactLast.Text = vbNullString
        txtSecContactMiddle.Text = vbNullString
        txtSecContactPhone.Text = vbNullString
        txtNote.Text = vbNullString
        ' The ListIndex is set to -1 before the Text is cleared so that no combo item stays
        ' selected.
        cboState.ListIndex = -1
        cboState.Text = vbNullString
        cboCountry.ListIndex = -1
        cboCountry.Text = vbNullString
        cboCounty.ListIndex = -1
        cboCounty.Text = vbNullString
        txtZip.Text = vbNullString

        chkHide.CheckState = CheckState.Unchecked

    End Sub
    ''' <summary>
    ''' oCaller is only tested for Nothing: without a caller the popup opens at the default
    ''' position, otherwise it is anchored to cmdMenu.
    ''' </summary>
    Private Sub ExternalMenu(Optional ByRef oCaller As Object = Nothing)
        Dim oPopupMenu As MITAREXPopupMenuList
        Dim oTrans As MITAREXTransType
        Dim lButton As Short
        Dim vRows(1) As Object
        Dim sID As String
        Dim oSystemForms As MITAREXSystemForms

        oPopupMenu = New MITAREXPopupMenuList
        oTrans = New MITAREXTransType
        sID = String.Empty

        oSystemForms = New MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, mcODBC.SourceApp)

        ' When a new employer is being added, the record is validated and inserted first, so that
        ' the external IDs have a saved employer to attach to. If validation fails or a duplicate
        ' is found, control jumps to cleanup and the menu never opens.
        If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
            If ValidateData(True) Then
                SQL("INSERT")
                If Not mbDupFlag Then
                    InsertPersonEmployer()

                    ' The mode is moved away from ngAddMFEmployer so that later menu calls do not
                    ' insert the employer a second time.
                    If meMode = EmployerModificationMode.ngAddEmployer Then
                        meMode = EmployerModificationMode.ngUpdateEmployer
                        meMode2 = EmployerModificationMode.ngUndefined
                    ElseIf meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Then
                        meMode2 = EmployerModificationMode.ngUndefined
                    End If
                Else
                    GoTo TERM_
                End If
            Else
                GoTo TERM_
            End If
        End If

        With oPopupMenu
            ' Open and Delete start disabled and are enabled only when a row of the list is
            ' selected. Item(2) and Item(3) depend on the order of the AddItem calls.
            .AddItem("New...", 0, True, True, False)
            .AddItem("Open...", 0, True, False, False)
            .AddItem("Delete...", 0, True, False, False)

            ' Open and Delete need both a non-empty list and a selected row.
            If mclstExternal.ListCount > 0 AndAlso lstExternal.ListIndex > -1 Then
                .Item(2).Enabled = True
                .Item(3).Enabled = True
            End If

            If oCaller Is Nothing Then
                lButton = .PopupMenu(2)
            Else
                lButton = .PopupMenu(2, cmdMenu)
            End If

            ' A value below 1 means the menu was dismissed without a choice.
            If lButton < 1 Then
                GoTo TERM_
            End If
        End With

        ' The case numbers follow the order of the AddItem calls above: 1 is New, 2 is Open, 3 is
        ' Delete.
        Select Case lButton
            Case 1 'NEW
                With oSystemForms
                    .DisplayForm = 17
                    .Mode = 1
                    .KeyID = msEmployerID
                    .AltKeyID = Nothing
                    .SourceType = "intrf_employer_mstr"
                    .SourceColumn = "internal_rec_id"
                    .Go()
                    ' The list is reloaded only when the dialog reports status 3011.
                    If .StatusIntLink = CStr(3011) Then LoadExternal()
                End With
            Case 2 'OPEN
                OpenExternalMstrTable()
            Case 3 ' DELETE
                If mcMisc.ShowMessageBox("Confirm delete of this External ID?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Ok Then
                    ' Column 1 of the selected row is read as the external ID, with its single
                    ' quotes escaped before it goes into the WHERE clause.
                    sID = mcODBC.DBCheckSingleQuotes(lstExternal.CellText(lstExternal.ListIndex, 1))
                    With oTrans
                        .Init()
                        .Trans = "DELETE"
                        .Columns = Nothing
                        .Table = "intrf_employer_mstr"
                        ' The delete matches both the employer ID and the external ID, so only the
                        ' link to this employer is removed.
                        .Where = "where internal_rec_id = '" & mcODBC.DBCheckSingleQuotes(msEmployerID) & "' and external_rec_id = '" & sID & "' "
                    End With
                    ' lButton is reused to hold the transaction result; the list is reloaded
                    ' whatever that result is.
                    lButton = mcMisc.Process(mcODBC.DBTransSingle(vRows, oTrans))
                    LoadExternal()
                End If
        End Select

' Every path, including the early exits, ends here so that the popup menu is destroyed.
TERM_:
        oPopupMenu.Destroy()
        oPopupMenu = Nothing
        Array.Clear(vRows, 0, vRows.Length)
        oTrans = Nothing
        oSystemForms = Nothing
    End Sub
    ''' <summary>
    ''' Fills lstExternal with this employer's external IDs by joining the link table with the user
    ''' and external-system tables. Any error is reported through MMErrorMsg, and execution then
    ''' resumes at cleanup.
    ''' </summary>
    Private Sub LoadExternal()

        Dim lRows As Short
        Dim vRows As Integer
        Dim lButton As Short
        Dim oTrans As MITAREXTransType

        On Error GoTo ERROR_

        oTrans = New MITAREXTransType
        With oTrans
            .Init()
            .Trans = "select"
            ' The user's first and last names are joined with the database-specific concatenation
            ' operator. internal_rec_id comes first and external_rec_id second, which is why the
            ' menu reads column 1.
            .Columns = "ex.internal_rec_id, ex.external_rec_id, ex.external_rec_id AS external_id, es.external_system_name, u.first_name " & mcODBC.GetDBConcat() & " ' ' " & mcODBC.GetDBConcat() & " u.last_name, ex.create_timestamp "
            .Table = "intrf_employer_mstr ex, user_mstr u, external_system es "
            .Where = "where ex.internal_rec_id = '" & mcODBC.DBCheckSingleQuotes(msEmployerID) & "' and ex.created_by = u.user_id and ex.external_system_id = es.external_system_id"
            .OrderBy = "order by external_rec_id"
            ' The sixth selected column, create_timestamp, is shown as a 12-hour date and time.
            .FormatCol(6) = TransTypeFormat.ngDateTime12Hr
        End With
        lstExternal.ScrollBars = ListBoxScrollBarConstants.scrollBoth
        lButton = mcMisc.Process(mcODBC.DBTransMulti(lstExternal, oTrans, lRows, vRows))
        lstExternal.RecalcHorizontalExtent()
TERM_:
        oTrans = Nothing
        Exit Sub
ERROR_:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadExternal")
        Resume TERM_

    End Sub
    ''' <summary>
    ''' Acts only on a double-click over cell text of a selected row, so clicks on other parts of
    ''' the list are ignored.
    ''' </summary>
    Private Sub lstExternal_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstExternal.ItemDblClick

        If AreaType <> ListBoxAreaType.constText Then Exit Sub
        If lstExternal.ListIndex <= -1 Then Exit Sub
        OpenExternalMstrTable()

    End Sub
    ''' <summary>
    ''' A right-click (Button 2) opens the menu only when it lands on a row, with no caller, so the
    ''' menu pops up at the default position.
    ''' </summary>
    Private Sub lstExternal_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstExternal.MouseUp

        If Button = 2 And lstExternal.HitTest(CInt(x), CInt(y)) >= 0 Then ExternalMenu()

    End Sub
    ''' <summary>
    ''' Opens the external-ID dialog in mode 2 for the selected row, passing its external ID as
    ''' AltKeyID. "New" uses mode 1 with no AltKeyID. This method expects a valid ListIndex, and
    ''' both of its callers check for one.
    ''' </summary>
    Private Sub OpenExternalMstrTable()
        Dim oSystemForms As MITAREXSystemForms

        oSystemForms = New MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, mcODBC.SourceApp)
        With oSystemForms
            .DisplayForm = 17
            .Mode = 2
            .KeyID = msEmployerID
            .AltKeyID = lstExternal.CellText(lstExternal.ListIndex, 1)
            .SourceType = "intrf_employer_mstr"
            .SourceColumn = "internal_rec_id"
            .Go()
            If .StatusIntLink = CStr(3011) Then LoadExternal()
        End With

        oSystemForms = Nothing

    End Sub

    ''' <summary>
    ''' Runs only when the user lacks view or update access to the secure employer module. It sets
    ''' mbSecure and disables cmdIns, then re-enables the general employer frame and the address
    ''' options.
    ''' </summary>
    Private Sub EnableNonSecureFields()

        If Not mcSecurity.CheckModuleViewAccess(PermPosModule.ngMFEmployerSecure) Or Not mcSecurity.CheckModuleUpdateAccess(PermPosModule.ngMFEmployerSecure) Then
            mbSecure = True

            cmdIns.Enabled = False
            fraEmpInfo.Enabled = True
            optBillingAddress.Enabled = True
            optCorporateAddress.Enabled = True

            ' When the mode is ngAddMFEmployer, OK and the Cancel caption are left unchanged.
            If meMode <> EmployerModificationMode.ngAddMFEmployer Then
                cmdOK.Enabled = True
                cmdCancel.Text = "&Cancel"
            End If

            ' For existing-employer and guarantor modes, the profile fields and their labels are
            ' re-enabled, with white backgrounds that mark them as editable.
            If meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Or meMode = EmployerModificationMode.ngUpdateEmployer Then
                fraProfile.Enabled = True
                lblLabel(24).Enabled = True
                lblLabel(23).Enabled = True
                lblLabel(21).Enabled = True
                lblLabel(20).Enabled = True
                lblLabel(22).Enabled = True
                cboOccupation.Enabled = True
                cboOccupation.BackColor = Color.White
                cboEmpStatus.Enabled = True
                cboEmpStatus.BackColor = Color.White
                txtWorkPhone.Enabled = True
                txtWorkPhone.BackColor = Color.White
                txtWorkPhoneExt.Enabled = True
                txtWorkPhoneExt.BackColor = Color.White
                txtRetiredDt.Enabled = True
                txtRetiredDt.BackColor = Color.White
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the insurance list in employer mode, keyed by the employer ID and with no patient, so
    ''' it lists that employer's insurance.
    ''' </summary>
    Public Sub OpenInsList(ByRef sEmployerId As String, ByRef sEmpName As String)
        Dim oInsList As frmInsList

        oInsList = New frmInsList(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)
        With oInsList
            .InsListMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
            .Key = sEmployerId
            .InsuredName = sEmpName
            .PatientPersonID = Nothing
            .Go()
        End With
    End Sub
#End Region

#Region " Back End "
    ''' <summary>
    ''' Missing view or update access makes the whole form read-only and turns Cancel into Close. A
    ''' missing delete right separately disables Hide, so the two checks can both apply.
    ''' </summary>
    Public Sub CheckFormPermissions(eSecurityItem As PermPosModule)


        If Not mcSecurity.CheckModuleViewAccess(eSecurityItem) Or Not mcSecurity.CheckModuleUpdateAccess(eSecurityItem) Then
            cmdCancel.Text = "Close"
            cmdOK.Enabled = False
            mcMisc.SetReadOnlyForm(Me)
        End If
        If Not mcSecurity.CheckModuleDeleteAccess(eSecurityItem) Then
            chkHide.Enabled = False
        End If

    End Sub
#End Region

End Class
