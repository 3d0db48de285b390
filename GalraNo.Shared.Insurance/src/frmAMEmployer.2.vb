' Drives the employer maintenance form. FormatForm picks the caption, buttons and layout from
' meMode and meMode2, loading existing data through SQL("SELECT") and LoadExternal, and calls
' ResizeForm to stack the tab, hide toggle, button row and form height in twips. SaveAndExit
' writes the change chosen by the same two modes and then hands off to OutaHere, which clears
' mbDirty and closes unless mbDupFlag is set. FormClosing offers to save pending edits and routes
' Yes through the OK handler. It cancels the close if that save leaves the form dirty or flags a
' duplicate. FormClosed resets the modes and releases the shared helper objects.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAMEmployer
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'Class level variables

	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

#Region "Windows Form Designer generated code "
#End Region 

	Private Sub frmAMEmployer_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Work on a local copy; the Finally block writes it back to eventArgs, so every Exit Sub
		' below still applies the chosen Cancel value.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		Try
			Dim iAnswer As Short
			If UnloadMode = System.Windows.Forms.CloseReason.None Then
				' When the close reason is None, let the zip control settle first, then move focus
				' to Cancel and pump messages so events from leaving the current control are
				' processed before the save check.
				mcZip.QueryUnload()

				If cmdCancel.Visible Then
					cmdCancel.Focus()
					System.Windows.Forms.Application.DoEvents()
				Else
					'cmdOK returned an error, can not unload
					mcMisc.ShowMessageBox("An unexpected event has occurred." & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
					Cancel = True
					Exit Sub
				End If
			End If
			' The save prompt appears only with unsaved edits while fraEmpInfo is showing and
			' mbSecure is off; ResizeForm hides fraEmpInfo in the layouts where the
			' confidential-warning check fails, so those layouts close without asking.
			If mbDirty And fraEmpInfo.Visible And Not mbSecure Then

				iAnswer = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question)

				' Cancel keeps the form open and returns focus to the zip control if it held it.
				If iAnswer = MsgBoxResult.Cancel Then
					Cancel = True
					If mcZip.ZipFocus Then
						mcZip.SetFocus()
					End If
					Exit Sub
				ElseIf iAnswer = MsgBoxResult.No Then

					'Don't want to save data
					miStatus = 3006
					' OutaHere clears mbDirty before closing, so this close does not prompt again;
					' with mbDupFlag set it does nothing.
					Call OutaHere()
				ElseIf mcZip.ZipFocus Then
					' Yes with the zip control focused: its entry is processed before the OK
					' handler saves, and a failed zip step or a save that leaves mbDirty set keeps
					' the form open.
					If mcZip.ProcessZip Then
						cmdOK_Click(cmdOK, New System.EventArgs())
						If mbDirty Then
							Cancel = True
						End If
					Else
						Cancel = True
					End If
				Else

					' Yes otherwise: run the OK handler and stay open only if it flagged a
					' duplicate.
					cmdOK_Click(cmdOK, New System.EventArgs())
					'Trying to follow "Cancel=True" from above
					If mbDupFlag Then
						Cancel = True
					End If
				End If
			End If
		Catch excep As Exception
			Throw excep
		Finally
			eventArgs.Cancel = Cancel
		End Try
	End Sub
	''' <summary>
	''' Lays the form out vertically in twips via the VB6 conversion helpers, with bDisplayEmpStatus
	''' selecting the profile layout. Each restacking branch puts imgHide 75 twips below the tab,
	''' the button row 120 twips below chkHide and the form bottom 750 twips below the buttons. At
	''' 96 DPI (15 twips per pixel), a chkHide at 300 px and 20 px tall gives a button top of
	''' 4500+300+120=4920 twips, which is 328 px.
	''' </summary>
	Private Sub ResizeForm(ByRef bDisplayEmpStatus As Boolean)

		If bDisplayEmpStatus Then
			'Profile pane is visible

			If Not mcSecurity.CheckModuleViewAccess(Epm.Components.Security.PermPosModule.omConfidentialWarning) Then
				' Check failed: show the profile frame in place of fraEmpInfo, shrink the tab by
				' fraEmpInfo's height, then restack everything below it.
				fraProfile.Visible = True
				fraEmpInfo.Visible = False
				fraProfile.Top = fraEmpInfo.Top
				tabEmployer.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tabEmployer.Height) - VB6.PixelsToTwipsY(fraEmpInfo.Height)))
				imgHide.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tabEmployer.Top) + VB6.PixelsToTwipsY(tabEmployer.Height) + 75))
				chkHide.Top = imgHide.Top
				cmdWhoWhen.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkHide.Top) + VB6.PixelsToTwipsY(chkHide.Height) + 120))
				cmdChange.Top = cmdWhoWhen.Top
				cmdDelete.Top = cmdWhoWhen.Top
				cmdOK.Top = cmdWhoWhen.Top
				cmdCancel.Top = cmdWhoWhen.Top
				cmdIns.Top = cmdWhoWhen.Top
				cmdAccount.Top = cmdWhoWhen.Top
				Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdCancel.Top) + VB6.PixelsToTwipsY(cmdCancel.Height) + 750))
			Else
				' Check passed: no restacking, only a fixed height of 7995 twips.
				Me.Height = CInt(VB6.TwipsToPixelsY(7995))
			End If
		Else

			' Without the profile, a failed check hides both frames, while a passed check hides
			' only the profile frame and keeps fraEmpInfo.
			If Not mcSecurity.CheckModuleViewAccess(Epm.Components.Security.PermPosModule.omConfidentialWarning) Then
				fraProfile.Visible = False
				fraEmpInfo.Visible = False
				' Tab height is rebuilt from the bottom of txtEmployer plus vseGeneral's top
				' offset plus 120 twips.
				tabEmployer.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtEmployer.Top) + VB6.PixelsToTwipsY(txtEmployer.Height) + VB6.PixelsToTwipsY(vseGeneral.Top) + 120))
				imgHide.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tabEmployer.Top) + VB6.PixelsToTwipsY(tabEmployer.Height) + 75))
				chkHide.Top = imgHide.Top
				cmdWhoWhen.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkHide.Top) + VB6.PixelsToTwipsY(chkHide.Height) + 120))
				cmdChange.Top = cmdWhoWhen.Top
				cmdDelete.Top = cmdWhoWhen.Top
				cmdOK.Top = cmdWhoWhen.Top
				cmdCancel.Top = cmdWhoWhen.Top
				cmdIns.Top = cmdWhoWhen.Top
				cmdAccount.Top = cmdWhoWhen.Top
				Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdCancel.Top) + VB6.PixelsToTwipsY(cmdCancel.Height) + 750))
			Else
				'Resize the form
				fraProfile.Visible = False
				' Shrinks the tab from its current height by the profile frame's height.
				tabEmployer.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tabEmployer.Height) - VB6.PixelsToTwipsY(fraProfile.Height)))
				imgHide.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(tabEmployer.Top) + VB6.PixelsToTwipsY(tabEmployer.Height) + 75))
				chkHide.Top = imgHide.Top
				cmdWhoWhen.Top = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(chkHide.Top) + VB6.PixelsToTwipsY(chkHide.Height) + 120))
				cmdChange.Top = cmdWhoWhen.Top
				cmdDelete.Top = cmdWhoWhen.Top
				cmdOK.Top = cmdWhoWhen.Top
				cmdCancel.Top = cmdWhoWhen.Top
				cmdIns.Top = cmdWhoWhen.Top
				cmdAccount.Top = cmdWhoWhen.Top
				Me.Height = CInt(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdCancel.Top) + VB6.PixelsToTwipsY(cmdCancel.Height) + 750))
			End If
		End If
	End Sub

	''' <summary>
	''' Chooses the caption, buttons and layout from meMode; when meMode2 is ngAddMFEmployer, most
	''' modes skip the SELECT load. Buttons are chained left to right 90 twips apart, so with
	''' cmdWhoWhen at 120 twips and 1200 twips wide, cmdIns lands at 120+1200+90=1410 twips.
	''' </summary>
	Private Sub FormatForm()

		Dim lTotalMatch As Short


		Select Case meMode

			Case EmployerModificationMode.ngChartGuarEmployer, EmployerModificationMode.ngEncGuarEmployer
				'Guarantor of the Chart was changed.  Need to either insert a new build guarantor entry
				'Or update the current information if this has been already built.
				If meMode2 <> EmployerModificationMode.ngAddMFEmployer Then
					SQL("SELECT")
				End If

				ResizeForm(False)
				Me.Text = "Employer Maintenance"

				' Without mcInsuranceMaint, the delete, change, insurance and account buttons are
				' hidden; the chaining below still positions them.
				If mcInsuranceMaint Is Nothing Then
					cmdDelete.Visible = False
					cmdChange.Visible = False
					cmdIns.Visible = False
					cmdAccount.Visible = False
				ElseIf meMode2 = EmployerModificationMode.ngAddMFEmployer Then
					cmdDelete.Visible = False
					cmdChange.Visible = False
					cmdIns.Visible = True
					'Set the add to file button at the far left so the enter an employer button doesn't show.
					cmdIns.Left = CInt(VB6.TwipsToPixelsX(120))
					cmdAccount.Visible = False
					cmdWhoWhen.Visible = False
				Else
					cmdWhoWhen.Visible = True
					cmdWhoWhen.Enabled = True
					cmdDelete.Visible = False
					cmdChange.Visible = True
					cmdIns.Visible = True
					cmdAccount.Visible = True
					cmdIns.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdWhoWhen.Left) + VB6.PixelsToTwipsX(cmdWhoWhen.Width) + 90))
				End If
				cmdAccount.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdIns.Left) + VB6.PixelsToTwipsX(cmdIns.Width) + 90))
				cmdChange.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdAccount.Left) + VB6.PixelsToTwipsX(cmdAccount.Width) + 90))
				' cmdIns stays visible but is disabled unless the user has the employer insurance
				' addition operation.
				If mcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ngEmployerInsuranceAddition) Then
					cmdIns.Enabled = True
				Else
					cmdIns.Enabled = False
				End If
				' ngEncGuarEmployer also hides the account button and slides cmdChange into its
				' slot.
				If meMode = EmployerModificationMode.ngEncGuarEmployer Then
					'Add To File usage and Change mode the same
					cmdDelete.Visible = False
					cmdAccount.Visible = False
					cmdChange.Left = cmdAccount.Left
				End If
				lTotalMatch = ValidateData(False)

			Case EmployerModificationMode.ngAddEmployer
				'The person must already exists and this is adding an additional employer
				'Need to return the Person ID and fill it into the class level variable.
				If meMode2 <> EmployerModificationMode.ngAddMFEmployer Then
					SQL("SELECT")
					LoadExternal()
				End If
				' A person with no person_employers rows yet gets this employer marked primary.
				If FirstPersonEmployer() Then
					chkPrimaryInd.CheckState = System.Windows.Forms.CheckState.Checked
				End If
				cmdIns.Visible = True
				cmdIns.Left = CInt(VB6.TwipsToPixelsX(120))
				If mcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ngEmployerInsuranceAddition) Then
					cmdIns.Enabled = True
				Else
					cmdIns.Enabled = False
				End If
				ResizeForm(True)
				Me.Text = "Employer Maintenance"
				cmdWhoWhen.Visible = False
				cmdWhoWhen.Enabled = False
				cmdDelete.Visible = False
				cmdChange.Visible = False
				cmdAccount.Visible = False
				lTotalMatch = ValidateData(False)

			Case EmployerModificationMode.ngUpdateEmployer
				'Editing an existing employer
				SQL("SELECT")

				'For MF Insurance...
				If msPersonID = vbNullString Then
					' An empty msPersonID gets the compact layout with the account button;
					' otherwise the profile layout without it.
					ResizeForm(False)
					cmdIns.Visible = True
					cmdIns.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdWhoWhen.Left) + VB6.PixelsToTwipsX(cmdWhoWhen.Width) + 90))
					cmdAccount.Visible = True
					cmdAccount.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdIns.Left) + VB6.PixelsToTwipsX(cmdIns.Width) + 90))
				Else
					ResizeForm(True)
					cmdIns.Visible = True
					cmdIns.Left = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdWhoWhen.Left) + VB6.PixelsToTwipsX(cmdWhoWhen.Width) + 90))
					cmdAccount.Visible = False
				End If
				If mcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.ngEmployerInsuranceAddition) Then
					cmdIns.Enabled = True
				Else
					cmdIns.Enabled = False
				End If
				Me.Text = "Employer Maintenance"
				cmdWhoWhen.Visible = True
				cmdWhoWhen.Enabled = True
				cmdDelete.Visible = False
				cmdChange.Visible = False
				' In this mode LoadExternal runs after the layout is set, not directly after the
				' SELECT.
				LoadExternal()

			Case EmployerModificationMode.ngInsEmployer
				'Trying to add insurance and there is already a chart building; therefore, need to get employer id
				'Then this will be an employer update OR the person has selected to build this on the fly, needs
				'to insert both the employer and the slname.
				If meMode2 <> EmployerModificationMode.ngAddMFEmployer Then
					SQL("SELECT")
					LoadExternal()
				End If
				ResizeForm(False)
				' Only the add path validates up front and hides the who/when button.
				If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
					Me.Text = "Add Employer"
					cmdWhoWhen.Visible = False
					cmdWhoWhen.Enabled = False
					lTotalMatch = ValidateData(False)
				Else
					Me.Text = "Employer Maintenance"
					cmdWhoWhen.Visible = True
					cmdWhoWhen.Enabled = True
				End If
				cmdIns.Visible = False
				cmdAccount.Visible = False
				cmdDelete.Visible = False
				cmdChange.Visible = False

			Case Else
				mcMisc.ShowMessageBox("frmAMEmployer: Invalid mode passed to format form!" & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly)

		End Select

	End Sub

	''' <summary>
	''' Returns True when msPersonID is empty or the person has no person_employers rows, by running
	''' a count(*) query and reading the single value at asArray(1,1). A person with two employer
	''' rows returns False, and so does any other result from Process.
	''' </summary>
	Private Function FirstPersonEmployer() As Boolean
		Dim asArray(,) As String = Nothing
		Dim bRet As Boolean = False
		Dim iRows As Short
		Dim lRows As Integer
		If msPersonID <> vbNullString Then
			With mcTrans
				.Init()
				.Trans = "SELECT"
				.Columns = "count(*)"
				.Table = "person_employers"
				' Single quotes in the ID are doubled so it stays one SQL string literal.
				.Where = "where person_id = '" & Replace(msPersonID, "'", "''") & "'"
			End With
			If mcMisc.Process(mcODBC.DBLoadArray(mcTrans, asArray, iRows, lRows)) = 9 Then ' MITAREXMisc.Process (037) hands back 9 for a call that returned 1
				If CShort(asArray(1, 1)) = 0 Then
					bRet = True
				End If
			End If
		Else
			bRet = True
		End If

		FirstPersonEmployer = bRet
	End Function
	''' <summary>
	''' Sets default appearance, button and image art, the form icon, and input handling for the
	''' phone, extension and fax boxes.
	''' </summary>
	Private Sub InitForm()

		mcMisc.SetFormDefaults(Me)

		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdCancel, "CANCEL")
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdDelete, "DELETE")
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdOK, "")
		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")

		GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgEmployer, "Factory")

		GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(imgHide, "GROUCHO")

		GalraNo.Epm.Components.Images.MITAREXImages.SetupCommandButton(cmdMenu, "")

		' GetHicon creates an unmanaged handle that Icon.FromHandle does not own; cloning first
		' gives the form its own icon, so the handle can be destroyed right away.
		Dim hIcon As IntPtr = CType(imgEmployer.Image, System.Drawing.Bitmap).GetHicon
		Me.Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
		DestroyIcon(hIcon)

		' Phone and fax boxes use the numeric action, and extension boxes use the extension
		' action.
		With mcEventSettings
			.UseObject(Me.txtEmpPhone, Epm.Components.EventSettings.EventAction.numeric)
			.UseObject(Me.txtEmpPhoneExt, Epm.Components.EventSettings.EventAction.extension)
			.UseObject(Me.txtContactPhone, Epm.Components.EventSettings.EventAction.numeric)
			.UseObject(Me.txtContactExt, Epm.Components.EventSettings.EventAction.extension)
			.UseObject(Me.txtSecContactPhone, Epm.Components.EventSettings.EventAction.numeric)
			.UseObject(Me.txtSecContactExt, Epm.Components.EventSettings.EventAction.extension)
			.UseObject(Me.txtWorkPhone, Epm.Components.EventSettings.EventAction.numeric)
			.UseObject(Me.txtWorkPhoneExt, Epm.Components.EventSettings.EventAction.extension)
			.UseObject(Me.txtFax, Epm.Components.EventSettings.EventAction.numeric)
		End With

	End Sub

	''' <summary>
	''' Resets both modes and the person ID and drops the helper objects, so no state carries into a
	''' later use of this form instance.
	''' </summary>
	Private Sub frmAMEmployer_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		meMode = EmployerModificationMode.ngUndefined
		meMode2 = EmployerModificationMode.ngUndefined
		mcZip = Nothing
		mcTrans = Nothing
		Array.Clear(moTrans, 0, moTrans.Length)
		macTransTS = Nothing
		msPersonID = vbNullString
	End Sub

	''' <summary>
	''' Closes the form unless mbDupFlag is set; mbDirty is cleared first so the FormClosing save
	''' prompt is skipped. With bUnload False it only clears the flag.
	''' </summary>
	Private Sub OutaHere(Optional ByRef bUnload As Boolean = True)

		'If the InsuranceMaint object is not defined, then this was called when a
		'screen requested persinfo, then Insurance Taskman was called.
		'Also, this is the existing PI structure pushed back onto the stack
		If Not mbDupFlag Then
			mbDirty = False
			If bUnload Then
				Me.Close()
			Else
				'Since this was called as a result of a push back, the "meMode" variable will also
				'not have a value defined
			End If
		End If

	End Sub

	''' <summary>
	''' Writes pending edits according to meMode (and meMode2 for guarantor and insurance modes),
	''' then always calls OutaHere, which closes unless mbDupFlag is set.
	''' </summary>
	Private Sub SaveAndExit()

		If mbDirty Then
			Select Case meMode
				Case EmployerModificationMode.ngUpdateEmployer
					'Change an existing row
					SQL("UPDATE")
					UpdatePersonEmployer()

				Case EmployerModificationMode.ngAddEmployer
					'Because of timing with EMPCHECK, add a row if !msersonid is computed
					If msEmployerID = vbNullString Then
						SQL("INSERT")
					End If
					InsertPersonEmployer()

				Case EmployerModificationMode.ngChartGuarEmployer
					' Guarantor modes insert or update by meMode2, and other meMode2 values write
					' nothing. They then post the employer ID to mcPlaybook with the EMPGUARANTOR
					' or EMPENCGUARANTOR tag, but only when mcPlaybook exists and an employer ID
					' is known.
					If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
						SQL("INSERT")
					ElseIf meMode2 = EmployerModificationMode.ngUpdateEmployer Then
						SQL("UPDATE")
					End If
					If Not mcPlaybook Is Nothing And msEmployerID <> vbNullString Then
						mcPlaybook.MMPostMessage(5091, Nothing, msEmployerID, "EMPGUARANTOR")
					End If
				Case EmployerModificationMode.ngEncGuarEmployer
					If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
						SQL("INSERT")
					ElseIf meMode2 = EmployerModificationMode.ngUpdateEmployer Then
						SQL("UPDATE")
					End If
					If Not mcPlaybook Is Nothing And msEmployerID <> vbNullString Then
						'The person variable passed in will be empguarantor.
						mcPlaybook.MMPostMessage(5091, Nothing, msEmployerID, "EMPENCGUARANTOR")
					End If

				Case EmployerModificationMode.ngInsEmployer
					' Insurance mode inserts the employer and person link for a new record,
					' otherwise it updates both.
					If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
						'Because of timing with EMPCHECK, add a row if !msersonid is computed
						SQL("INSERT")
						InsertPersonEmployer()
					Else
						'Was a current build and this was an update.
						SQL("UPDATE")
						UpdatePersonEmployer()
					End If
				Case Else
					mcMisc.ShowMessageBox("Invalid mode - SaveAndExit routine!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly)
			End Select
		End If

		Call OutaHere()

	End Sub


End Class
