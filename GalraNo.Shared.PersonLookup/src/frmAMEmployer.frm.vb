' Edits the link between a person and an employer. It reads occupation, work phone, extension,
' employment status, retire date and the primary flag straight from the form's controls and passes
' them to stored procedures through gcODBC.DBExecManyTS. When the primary box is checked, a
' follow-up batch moves the person's primary flag onto this employer. The combo boxes send Change,
' CloseUp and Leave through their ClickEvent handler, which does nothing while mbLoading is set
' and otherwise calls gcEventsSettings and sets mbDirty. meMode and meMode2 decide whether cmdIns
' inserts the employer and its link before opening the insurance list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices
Imports GalraNo.Data
Imports GalraNo.Core

Partial Friend Class frmAMEmployer
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	Public WithEvents Label1 As System.Windows.Forms.Label
	
	Private mlSaveLabelColor(6) As Integer
	
	Private mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
	Private moTrans(32) As Object
	
	Private mclstExternal As New GalraNo.Epm.Components.ListBox.MITAREXListBox
	
	''' <summary>
	''' The form's components are initialised before mcZip is built. mcZip gets the same global
	''' misc, ODBC, event-settings and playbook objects that the rest of the form uses, so InitZip
	''' can bind controls to it later.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		mcZip = New GalraNo.Epm.Components.ZipCode.MITAREXZipCode(gcMisc, gcODBC, gcEventsSettings, gcPlaybook)
	End Sub
	
	''' <summary>
	''' Builds a one-entry transaction batch that calls ng_add_person_employer, runs it, and then
	''' calls MakePrimary if the primary box is not unchecked. If no person ID has been set, it
	''' returns without touching the database.
	''' </summary>
	Private Sub InsertPersonEmployer()
		Dim iReply As Short
		
		On Error GoTo Err_
		
		If msPersonID = vbNullString Then Exit Sub
		
		' ReDim without Preserve throws away any earlier batch. Slot 0 is left empty and the batch
		' uses slot 1 only.
		ReDim macTransTS(1)
		macTransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		
		With macTransTS(1).Procedure
			.ProcedureName = "ng_add_person_employer"
			.AddParmVar("pi_person_id", msPersonID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmVar("pi_created_by", gcMisc.User, GalraNo.Epm.Components.Odbc.TransTypeFormat.NGUser)
			.AddParmVar("pi_employer_id", msEmployerID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			' The controls themselves are passed, not their text. The format argument sets how
			' each one is sent: memo for occupation, date for the retire date, and text for the
			' rest.
			.AddParmObject("pi_occupation", cboOccupation, GalraNo.Epm.Components.Odbc.TransTypeFormat.NGMemo)
			.AddParmObject("pi_phone", txtWorkPhone, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_extension", txtWorkPhoneExt, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_emp_status", cboEmpStatus, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_retire_date", txtRetiredDt, GalraNo.Epm.Components.Odbc.TransTypeFormat.NGDate)
			.AddParmObject("pi_primary_ind", chkPrimaryInd, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
		End With
		
		iReply = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS, False, False))
		' The procedure's result code and message are read back from the output parameters after
		' the batch runs. If CShort cannot convert the code, control jumps to Err_ and MakePrimary
		' is skipped.
		Dim lRetCode As Short = CShort(macTransTS(1).Procedure.Parm("po_result_code").ParmValue)
		Dim sRetMsg As String = macTransTS(1).Procedure.Parm("po_result_message").ParmValue
		
		' Checked and Indeterminate both count as primary. MakePrimary runs only after the insert,
		' so the new row already exists and can be flagged.
		If Not chkPrimaryInd.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			Call MakePrimary()
		End If
		
Exit_:
		Exit Sub
		
Err_: 
		' Reports the error with the form's type name and this method's name, then leaves through
		' Exit_.
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertPersonEmployer")
		GoTo Exit_
	End Sub
	
	''' <summary>
	''' Sends two UPDATE statements in one batch. The first clears 'Y' on every primary row the
	''' person has, and the second sets 'Y' on the row for msEmployerID. The order matters: run the
	''' other way round, the clearing statement would also reset the row that was just flagged. This
	''' method has no error handler of its own, so an error raised here goes to the handler of the
	''' caller, InsertPersonEmployer.
	''' </summary>
	Private Sub MakePrimary()
		Dim iReply As Short
		
		ReDim macTransTS(2)
		
		macTransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		' Each single quote in the ID is doubled so the value stays inside its SQL literal. For
		' example, a'b becomes a''b.
		macTransTS(1).Sql = "Update person_employers set primary_ind = 'N' where person_id = '" & Replace(msPersonID, "'", "''") & "' and primary_ind = 'Y'"
		macTransTS(1).Signature = -1
		
		macTransTS(2) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		macTransTS(2).Sql = "Update person_employers set primary_ind = 'Y' where person_id = '" & Replace(msPersonID, "'", "''") & "' and employer_id = '" & Replace(msEmployerID, "'", "''") & "'"
		macTransTS(2).Signature = -1
		
		iReply = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS, False, False))
	End Sub
	
	''' <summary>
	''' Uses the same parameter list as InsertPersonEmployer, but calls ng_update_person_employer
	''' and sends pi_modified_by. It does not call MakePrimary, so the primary flag reaches the
	''' database only as the pi_primary_ind parameter.
	''' </summary>
	Private Sub UpdatePersonEmployer()
		Dim iReply As Short
		
		On Error GoTo Err_
		
		If msPersonID = vbNullString Then Exit Sub
		
		ReDim macTransTS(1)
		macTransTS(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		
		With macTransTS(1).Procedure
			.ProcedureName = "ng_update_person_employer"
			.AddParmVar("pi_person_id", msPersonID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmVar("pi_modified_by", gcMisc.User, GalraNo.Epm.Components.Odbc.TransTypeFormat.NGUser)
			.AddParmVar("pi_employer_id", msEmployerID, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_occupation", cboOccupation, GalraNo.Epm.Components.Odbc.TransTypeFormat.NGMemo)
			.AddParmObject("pi_phone", txtWorkPhone, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_extension", txtWorkPhoneExt, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_emp_status", cboEmpStatus, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
			.AddParmObject("pi_retire_date", txtRetiredDt, GalraNo.Epm.Components.Odbc.TransTypeFormat.NGDate)
			.AddParmObject("pi_primary_ind", chkPrimaryInd, GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatText)
		End With
		
		iReply = gcMisc.Process(gcODBC.DBExecManyTS(macTransTS, False, False))
Exit_:
		Exit Sub
		
Err_: 
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePersonEmployer")
		GoTo Exit_
	End Sub
	
	
	''' <summary>
	''' Binds the address controls to mcZip and names txtEmpPhone as the next focus after the zip
	''' lookup. The employer phone and fax boxes are registered to get area codes. All properties
	''' are set before MMInit is called.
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
	
	''' <summary>
	''' Change, CloseUp and Leave on each combo all go through that combo's ClickEvent handler, so
	''' the loading guard and the dirty flag work the same way whichever event fires.
	''' </summary>
	Private Sub cboCountry_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Change
		cboCountry_ClickEvent(cboCountry, New System.EventArgs())
	End Sub
	
	Private Sub cboCountry_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.ClickEvent
		
		'**********************************************************************************
		'Special Case:
		'When user 'Cancel' on Grid, the system trigger this Click_Event.
		'Cause problem with user can not access other control in the form.
		'**********************************************************************************
		On Error Resume Next
		' Compares window handles so that a click raised while Cancel holds focus is ignored, as
		' the comment above explains.
		If (Support.GetActiveControl.Handle.ToInt32 = cmdCancel.Handle.ToInt32) Then Exit Sub
		' During loading, the combos are filled by code, and this guard keeps that filling from
		' counting as a user edit.
		If mbLoading = True Then Exit Sub
		
		Call gcEventsSettings.UseObject(cboCountry, EventAction.ngAddItemData)
		
		mbDirty = True
		On Error GoTo 0
	End Sub
	
	
	Private Sub cboCountry_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.CloseUp
		cboCountry_ClickEvent(cboCountry, New System.EventArgs())
	End Sub
	
	Private Sub cboCountry_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCountry.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventsSettings.UseObject(cboCountry, EventAction.pOpenComboList)
		End If
	End Sub
	
	''' <summary>
	''' The text is captured before CopyToFind runs so the same entry can be found and reselected
	''' afterwards. An empty entry skips that lookup. Finally mcZip is told that the country field
	''' has lost focus.
	''' </summary>
	Private Sub cboCountry_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Leave
		Dim sEmp As String
		
		cboCountry_ClickEvent(cboCountry, New System.EventArgs())
		sEmp = cboCountry.Text
		Call gcEventsSettings.UseObject(cboCountry, EventAction.CopyToFind, "ml_country")
		If sEmp <> vbNullString Then
			Call gcMisc.ComboFindString(cboCountry, sEmp, Nothing)
		End If
		
		Call mcZip.CountryLostFocus()
	End Sub
	
	Private Sub cboCounty_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Change
		cboCounty_ClickEvent(cboCounty, New System.EventArgs())
	End Sub
	
	Private Sub cboCounty_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.ClickEvent
		
		If mbLoading = True Then Exit Sub
		
		Call gcEventsSettings.UseObject(cboCounty, EventAction.ngAddItemData)
		
		mbDirty = True
	End Sub
	
	
	Private Sub cboCounty_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.CloseUp
		cboCounty_ClickEvent(cboCounty, New System.EventArgs())
	End Sub
	
	Private Sub cboCounty_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboCounty.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventsSettings.UseObject(cboCounty, EventAction.pOpenComboList)
		End If
	End Sub
	
	''' <summary>
	''' Follows the same capture, CopyToFind and re-find order as the country combo, using the
	''' ml_county key, but does not notify mcZip.
	''' </summary>
	Private Sub cboCounty_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Leave
		Dim sEmp As String
		
		cboCounty_ClickEvent(cboCounty, New System.EventArgs())
		sEmp = cboCounty.Text
		Call gcEventsSettings.UseObject(cboCounty, EventAction.CopyToFind, "ml_county")
		If sEmp <> vbNullString Then
			Call gcMisc.ComboFindString(cboCounty, sEmp, Nothing)
		End If
	End Sub
	
	''' <summary>
	''' mbDirty is set here even while loading, because the ClickEvent handler returns early when
	''' mbLoading is true.
	''' </summary>
	Private Sub cboEmpStatus_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEmpStatus.Change
		cboEmpStatus_ClickEvent(cboEmpStatus, New System.EventArgs())
		mbDirty = True
	End Sub
	
	Private Sub cboEmpStatus_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEmpStatus.ClickEvent
		
		If mbLoading = True Then Exit Sub
		
		Call gcEventsSettings.UseObject(cboEmpStatus, EventAction.ngAddItemData)
		
		mbDirty = True
	End Sub
	
	Private Sub cboEmpStatus_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboEmpStatus.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventsSettings.UseObject(cboEmpStatus, EventAction.pOpenComboList)
		End If
	End Sub
	
	Private Sub cboEmpStatus_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEmpStatus.Leave
		cboEmpStatus_ClickEvent(cboEmpStatus, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' The dirty flag is set before the click handler runs, so a change made during loading still
	''' marks the form dirty.
	''' </summary>
	Private Sub cboOccupation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOccupation.Change
		mbDirty = True
		cboOccupation_ClickEvent(cboOccupation, New System.EventArgs())
	End Sub
	
	Private Sub cboOccupation_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOccupation.ClickEvent
		
		If mbLoading = True Then Exit Sub
		Call gcEventsSettings.UseObject(cboOccupation, EventAction.ngAddItemData)
		mbDirty = True
	End Sub
	
	Private Sub cboOccupation_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboOccupation.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventsSettings.UseObject(cboOccupation, EventAction.pOpenComboList)
		End If
	End Sub
	
	''' <summary>
	''' Same capture, CopyToFind and re-find order as the other combos, using the ml_occupation key.
	''' </summary>
	Private Sub cboOccupation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOccupation.Leave
		Dim sEmp As String
		
		cboOccupation_ClickEvent(cboOccupation, New System.EventArgs())
		sEmp = cboOccupation.Text
		Call gcEventsSettings.UseObject(cboOccupation, EventAction.CopyToFind, "ml_occupation")
		If sEmp <> vbNullString Then
			Call gcMisc.ComboFindString(cboOccupation, sEmp, Nothing)
		End If
	End Sub
	
	Private Sub cboState_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Change
		cboState_ClickEvent(cboState, New System.EventArgs())
	End Sub
	
	Private Sub cboState_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.ClickEvent
		
		If mbLoading = True Then Exit Sub
		Call gcEventsSettings.UseObject(cboState, EventAction.ngAddItemData)
		mbDirty = True
	End Sub
	
	Private Sub cboState_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.CloseUp
		cboState_ClickEvent(cboState, New System.EventArgs())
	End Sub
	
	Private Sub cboState_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboState.KeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventsSettings.UseObject(cboState, EventAction.pOpenComboList)
		End If
	End Sub
	
	Private Sub cboState_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboState.Leave
		cboState_ClickEvent(cboState, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Sets a separate hide flag as well as the general dirty flag. Unlike the combo handlers, it
	''' has no loading guard.
	''' </summary>
	Private Sub chkHide_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHide.CheckStateChanged
		mbHideDirtyFlag = True
		mbDirty = True
	End Sub
	
	''' <summary>
	''' Saves through SaveAndExit and clears the dirty flag. It then posts two playbook messages:
	''' one activates the window for this employer ID with the tag "E", and the other switches its
	''' mode to "NEW". Each message is posted only when gcPlaybook exists.
	''' </summary>
	Private Sub cmdAccount_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAccount.Click
		
		SaveAndExit()
		mbDirty = False
		'REACTIVATE SOURCE WINDOW
		If Not gcPlaybook Is Nothing Then
			Call gcPlaybook.MMPostMessage(QBCalls.ngActivateWindow, Nothing, msEmployerID, "E")
		End If
		'CHANGE TO FM MODE(2)
		If Not gcPlaybook Is Nothing Then
			Call gcPlaybook.MMPostMessage(QBCalls.ngSetWindowMode, Nothing, "NEW")
		End If
	End Sub
	
	''' <summary>
	''' 3006 is what callers read back through the Status property after a cancel. It is the same
	''' value that ProcessChangeEvent checks for frmCoach's escape key.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		miStatus = 3006
		Me.Close()
	End Sub
	
	''' <summary>
	''' The dirty flag is cleared before the employer chooser opens.
	''' </summary>
	Private Sub cmdChange_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChange.Click
		mbDirty = False
		Call ProcessChangeEvent(meMode, msPersonID)
	End Sub
	
	''' <summary>
	''' Opens frmCoach in person-employer mode. If the chooser returns 3006, the method returns at
	''' once and this form stays visible. Otherwise the form hides, posts an ActivateSourceWindow
	''' message whose tag depends on two things, then closes. With status 3015 and chart-guarantor
	''' mode the tag is EMPGUARANTOR; 3015 with any other mode gives EMPENCGUARANTOR; any other
	''' status gives GUARANTOR for chart mode and ENCGUARANTOR otherwise.
	''' </summary>
	Private Sub ProcessChangeEvent(ByRef eSaveMode As EmployerModificationMode, ByRef sPersonID As String)
		Dim oEmployer As frmCoach
		
		Cursor.Current = Windows.Forms.Cursors.WaitCursor
		' The mode is copied into a local before the chooser runs, and every later branch tests
		' that copy.
		Dim eMode As EmployerModificationMode = eSaveMode
		oEmployer = New frmCoach()
		With oEmployer
			.Mode = frmCoach.CoachMode.ngCMPersonEmployer
			Call .Go()
			
			'select employer
			If .Status = CStr(3006) Then
				'esc key
				Exit Sub
			Else
				Call Me.Hide()
				If .Status = CStr(3015) Then
					'jump employer
					If eMode = EmployerModificationMode.ngChartGuarEmployer Then
						'REACTIVATE SOURCE WINDOW
						If Not gcPlaybook Is Nothing Then
							Call gcPlaybook.MMPostMessage(QBCalls.ngActivateSourceWindow, Nothing, sPersonID, "EMPGUARANTOR", geSourceForm)
						End If
					Else
						'REACTIVATE SOURCE WINDOW
						If Not gcPlaybook Is Nothing Then
							Call gcPlaybook.MMPostMessage(QBCalls.ngActivateSourceWindow, Nothing, sPersonID, "EMPENCGUARANTOR", geSourceForm)
						End If
					End If
				Else
					'select employer
					If eMode = EmployerModificationMode.ngChartGuarEmployer Then
						'REACTIVATE SOURCE WINDOW
						If Not gcPlaybook Is Nothing Then
							Call gcPlaybook.MMPostMessage(QBCalls.ngActivateSourceWindow, Nothing, sPersonID, "GUARANTOR", geSourceForm)
						End If
					Else
						'REACTIVATE SOURCE WINDOW
						If Not gcPlaybook Is Nothing Then
							Call gcPlaybook.MMPostMessage(QBCalls.ngActivateSourceWindow, Nothing, sPersonID, "ENCGUARANTOR", geSourceForm)
						End If
					End If
				End If
				Me.Close()
			End If
		End With
		gcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.mmStatusReady)
		Cursor.Current = Cursors.Default
	End Sub
	
	''' <summary>
	''' When meMode2 is ngAddMFEmployer, the employer is first validated, inserted with
	''' SQL("INSERT") and linked to the person. If validation fails or mbDupFlag is set, the method
	''' stops before the insurance list opens. After a successful insert, meMode2 is reset to
	''' ngUndefined, so another click goes straight to the insurance list. In ngAddEmployer mode,
	''' meMode also changes to ngUpdateEmployer.
	''' </summary>
	Private Sub cmdIns_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdIns.Click
		Cursor.Current = Windows.Forms.Cursors.WaitCursor
		
		If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
			If ValidateData(True) Then
				Call SQL("INSERT")
				If Not mbDupFlag Then
					Call InsertPersonEmployer()
					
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
		
		' With no insurance maintenance object, the list opens through OpenInsList. Otherwise both
		' remaining branches set employer list mode with the current employer ID and name, then
		' call Go.
		If gcInsuranceMaint Is Nothing Then
			Call OpenInsList(msEmployerID, txtEmployer.Text)
		ElseIf meMode = EmployerModificationMode.ngAddEmployer And msEmployerID = vbNullString Then 
			With gcInsuranceMaint
				.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceInsList
				.InsListMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
				.EmpID = msEmployerID
				.EmpName = txtEmployer.Text
				.Go()
			End With
		Else
			With gcInsuranceMaint
				.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceInsList
				.InsListMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModeEmployer
				.EmpID = msEmployerID
				.EmpName = txtEmployer.Text
				.Go()
			End With
		End If
		
		Cursor.Current = Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent
		Call ExternalMenu(cmdMenu)
	End Sub
	
	
	Public Property Dirty() As Boolean
		Get
			Dirty = mbDirty
		End Get
		Set(ByVal Value As Boolean)
			mbDirty = Value
		End Set
	End Property
	
	''' <summary>
	''' Callers reading this after cmdIns may see ngUpdateEmployer in place of the mode they set,
	''' because cmdIns changes it after adding an employer.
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
	''' Only ngAddMFEmployer changes cmdIns behaviour: it makes the button insert the employer
	''' before opening the insurance list.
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
	
	''' <summary>
	''' While this is empty, InsertPersonEmployer and UpdatePersonEmployer return without running
	''' anything.
	''' </summary>
	Public WriteOnly Property PersonID() As String
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
	End Property
	
	''' <summary>
	''' Shares msEmployerID with EmployerID, so setting either one changes what both return.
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
	''' Reads miStatus, which cmdCancel sets to 3006.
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
End Class
