' Code-behind for the employer form that keeps the dirty flag current, clears the entry fields,
' and manages the employer's external-system IDs. Text-change handlers set mbDirty and capitalize
' name and business fields, and the zip and work-phone focus handlers pass control to mcZip and
' gcEventsSettings. The external-ID list is filled by LoadExternal, opened through
' OpenExternalMstrTable, and edited through the ExternalMenu popup, and each path reloads the list
' when the linked form reports status "3011". EnableNonSecureFields re-enables a chosen set of
' controls when module access is incomplete.
#Region " Imports "

Imports GalraNo.Epm.Components.EventSettings

#End Region

#Region " frmNGAMContacts.vb "

Partial Friend Class frmAMEmployer
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Windows Form Designer generated code "
#End Region

#Region "Private Variables"


#End Region


	''' <summary>
	''' Used for both meMode and meMode2: meMode holds the form's main mode, and meMode2 set to
	''' ngAddMFEmployer marks an employer that ExternalMenu inserts before it shows its popup.
	''' </summary>
	Public Enum EmployerModificationMode As Integer
		ngUndefined = 0
		ngAddEmployer = 1
		ngUpdateEmployer = 2
		ngChartGuarEmployer = 3
		ngEncGuarEmployer = 4
		ngAddMFEmployer = 5
		ngInsEmployer = 6
	End Enum

#Region "ADDRESS TYPE"

	''' <summary>
	''' Holds the parts of one address as plain strings, phone included.
	''' </summary>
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

#Region "NEW CODE"

	Private Sub txtSecContactLast_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactLast.TextChanged
		' Any edit marks the form dirty before the first letter is capitalized.
		mbDirty = True
		gcEventsSettings.CapitalizeFirstCharacter(txtSecContactLast)
	End Sub

	Private Sub txtSecContactMiddle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactMiddle.TextChanged
		mbDirty = True
		gcEventsSettings.CapitalizeFirstCharacter(txtSecContactMiddle)
	End Sub

	Private Sub txtSecContactPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSecContactPhone.TextChanged
		mbDirty = True
	End Sub

	Private Sub txtTypeOfBusiness_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTypeOfBusiness.TextChanged
		mbDirty = True
		gcEventsSettings.CapitalizeFirstCharacter(txtTypeOfBusiness)
	End Sub

#End Region

	Private Sub txtWorkPhone_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWorkPhone.TextChanged
		mbDirty = True
	End Sub


#Region "NEW Text Control Events"

	Private Sub txtWorkPhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWorkPhone.Enter

		' Selects the whole phone number on entry, so typing replaces it rather than appending.
		gcEventsSettings.UseObject(CType(txtWorkPhone, Object), EventAction.ngeSelectAllText)

	End Sub

	Private Sub txtWorkPhone_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWorkPhone.Leave

		gcEventsSettings.UseObject(CType(txtWorkPhone, Object), EventAction.ngeOTextChangedEvent)

	End Sub

#End Region


	Private Sub txtWorkPhoneExt_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWorkPhoneExt.TextChanged
		mbDirty = True
	End Sub

	Private Sub txtZip_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.TextChanged
		mbDirty = True
	End Sub

	Private Sub txtZip_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Enter
		' Zip formatting on focus gain and loss is left to the mcZip helper.
		mcZip.ZipGotFocus()
	End Sub

	Private Sub txtZip_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Leave
		mcZip.ZipLostFocus()
	End Sub


	Private Sub CallAccount()
		' Only resets the mouse cursor to the default; nothing else is done here.
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub

#Region "Form Functions"

	''' <summary>
	''' Each assignment that changes a non-empty field raises its TextChanged handler, and the
	''' handlers in this class set mbDirty, so the form can be left marked dirty unless the caller
	''' resets the flag.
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

		' ListIndex is set to -1 before Text is cleared, so no list entry stays selected behind
		' the empty text.
		cboState.ListIndex = -1
		cboState.Text = vbNullString
		cboCountry.ListIndex = -1
		cboCountry.Text = vbNullString
		cboCounty.ListIndex = -1

		cboCounty.Text = vbNullString
		txtZip.Text = vbNullString

		chkHide.CheckState = System.Windows.Forms.CheckState.Unchecked
	End Sub

	Private Sub ExternalMenu(Optional ByRef oCaller As Object = Nothing)
		'----------------------------------------------------------------------------------------
		' Description   : Set up the External Systems menu.
		' Parameters    : oCaller - shortcut key initiator
		'------------------------------------------------------------------------------------------
		Dim moForm As GalraNo.Epm.Components.SystemForms.MITAREXSystemForms
		' Holds the popup result, where values below 1 mean nothing was chosen, and is later
		' reused to hold the delete's process status.
		Dim iChoice As Short
		Dim oPopup As GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList
		Dim sExternal As String
		Dim Trans As Epm.Components.Odbc.MITAREXTransType
		Dim vaTransFields(1) As Object
		oPopup = New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList
		Trans = New Epm.Components.Odbc.MITAREXTransType

		moForm = New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)

		' A pending new employer is validated and inserted before the menu is shown, so the
		' external rows can be keyed on the saved msEmployerID; a validation failure or a
		' duplicate leaves without showing the menu.
		If meMode2 = EmployerModificationMode.ngAddMFEmployer Then
			If ValidateData(True) Then
				SQL("INSERT")
				If Not mbDupFlag Then
					InsertPersonEmployer()
					' After a successful insert, an add becomes an update, and the pending-insert
					' marker is cleared for add and guarantor modes, so the next menu call does
					' not insert the record again.
					If meMode = EmployerModificationMode.ngAddEmployer Then
						meMode = EmployerModificationMode.ngUpdateEmployer
						meMode2 = EmployerModificationMode.ngUndefined
					ElseIf meMode = EmployerModificationMode.ngChartGuarEmployer Or meMode = EmployerModificationMode.ngEncGuarEmployer Then
						meMode2 = EmployerModificationMode.ngUndefined
					End If
				Else
					GoTo Cleanup
				End If
			Else
				GoTo Cleanup
			End If
		End If

		With oPopup
			' New starts enabled, while Open and Delete start disabled and are switched on below
			' only when the list has rows.
			.AddItem("New...", 0, True, True, False)
			.AddItem("Open...", 0, True, False, False)
			.AddItem("Delete...", 0, True, False, False)

			If (mclstExternal.ListCount > 0) Then
				.Item(2).Enabled = True
				.Item(3).Enabled = True
			End If

			' With a caller the popup is anchored to cmdMenu; without one, as from the list's
			' right-click, Nothing is passed instead.
			If oCaller Is Nothing Then
				iChoice = .PopupMenu(2, Nothing)
			Else
				iChoice = .PopupMenu(2, cmdMenu)
			End If

			If iChoice < 1 Then
				GoTo Cleanup
			End If
		End With
		With moForm
			Select Case iChoice
				Case 1
					InitPass(moForm)
					.DisplayForm = .ModeIntLink
					.Mode = .mmModeNew
					.KeyID = msEmployerID
					.AltKeyID = vbNullString
					.SourceType = "intrf_employer_mstr"
					.SourceColumn = "internal_rec_id"
					.Go()
					' The list is reloaded only outside the chart and encounter guarantor modes,
					' and only when the linked form returns status "3011".
					If Me.Mode <> EmployerModificationMode.ngChartGuarEmployer And _
					  Me.Mode <> EmployerModificationMode.ngEncGuarEmployer Then
						If .StatusIntLink = CStr(3011) Then LoadExternal()
					End If
				Case 2 'Open
					If lstExternal.ListIndex > -1 Then OpenExternalMstrTable()
				Case 3   ' Delete
					If lstExternal.ListIndex < 0 Then
						GoTo Cleanup
					End If
					If gcMisc.ShowMessageBox("Confirm delete of this External ID?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "") <> MsgBoxResult.Ok Then
						GoTo Cleanup
					End If
					' Both IDs have their single quotes doubled before being placed in the WHERE
					' text, so an ID such as O'Brien becomes O''Brien and the quote does not end
					' the SQL literal.
					sExternal = gcODBC.DBCheckSingleQuotes(lstExternal.CellText(lstExternal.ListIndex, 1))
					With Trans
						.Init()
						.Trans = "DELETE"
						.Columns = vbNullString
						.Table = "intrf_employer_mstr"
						.Where = "where internal_rec_id = '" & Replace(msEmployerID, "'", "''") & "' and external_rec_id = '" & sExternal & "' "
					End With
					iChoice = gcMisc.Process(gcODBC.DBTransSingle(vaTransFields, Trans))

					' Reloads the list from the database so the deleted row disappears.
					LoadExternal()
			End Select

		End With
' Every exit from the menu comes here to destroy the popup and release the transaction and form
' objects.
Cleanup: 'Free the class and exit this procedure.
		With oPopup
			.Destroy()
			oPopup = Nothing
		End With

		System.Array.Clear(vaTransFields, 0, vaTransFields.Length)

		With Trans
			.Init()
		End With

		Trans = Nothing

		moForm = Nothing

	End Sub

#End Region

#Region "SQL Functions"

	Private Sub LoadExternal()
		Dim sSql As String
		Dim iStatus As Short
		Dim Trans As Epm.Components.Odbc.MITAREXTransType
		Dim iCols As Integer

		On Error GoTo ErrorHandler
		Trans = New Epm.Components.Odbc.MITAREXTransType


		With Trans
			.Init()
			.Trans = "select"
			' The fifth column joins first name, a space and last name with the database's own
			' concat operator, so "Ann" and "Lee" show as "Ann Lee".
			.Columns = "ex.internal_rec_id, ex.external_rec_id, ex.external_rec_id AS external_id, es.external_system_name, u.first_name " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " u.last_name, ex.create_timestamp "
			.Table = "intrf_employer_mstr ex, user_mstr u, external_system es "
			.Where = "where ex.internal_rec_id = '" & Replace(msEmployerID, "'", "''") & "' and ex.created_by = u.user_id and ex.external_system_id = es.external_system_id"
			.OrderBy = "order by external_rec_id"
			' Column 6 is create_timestamp, counted from internal_rec_id as column 1, and it is
			' shown as a date-time.
			.FormatCol(6) = Epm.Components.Odbc.TransTypeFormat.MMFormatDateTime
		End With
		lstExternal.ScrollBars = GalraNo.Epm.Components.ListBox.ListBoxScrollBarConstants.sbBoth

		' DBTransMulti fills lstExternal directly, and the horizontal extent is recalculated
		' afterwards so the scroll bar fits the new column widths.
		iStatus = gcMisc.Process(gcODBC.DBTransMulti(Me.lstExternal, Trans, True, iCols))
		lstExternal.RecalcHorizontalExtent()
Cleanup:
		Trans = Nothing
		Exit Sub
ErrorHandler:
		' Errors are reported with the class and method name, then flow to Cleanup so Trans is
		' still released.
		gcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadExternal")
		GoTo Cleanup
	End Sub

	Private Sub lstExternal_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstExternal.ItemDblClick
		' Only a double-click in area type 5 opens a record; clicks in any other area are ignored.
		If AreaType <> 5 Then
			Exit Sub
		End If
		If lstExternal.ListIndex > -1 Then OpenExternalMstrTable()
	End Sub

	Private Sub lstExternal_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstExternal.MouseUp

		' Button 2 is the right mouse button, and HitTest must land on a row (index 0 or more) for
		' the menu to open.
		If Button = 2 And lstExternal.HitTest(CInt(x), CInt(y)) >= 0 Then
			ExternalMenu()
		End If

	End Sub

	''' <summary>
	''' Expects a selected row; both callers check ListIndex &gt; -1 before calling.
	''' </summary>
	Private Sub OpenExternalMstrTable()
		Dim moForm As GalraNo.Epm.Components.SystemForms.MITAREXSystemForms

		moForm = New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)

		With moForm
			.DisplayForm = .ModeIntLink
			.Mode = .mmModeOpen
			.KeyID = msEmployerID
			' The external ID comes from column 1 of the selected row, the same cell the delete in
			' ExternalMenu reads.
			.AltKeyID = lstExternal.CellText(lstExternal.ListIndex, 1)
			.SourceType = "intrf_employer_mstr"
			.SourceColumn = "internal_rec_id"
			.Go()
			If Me.Mode <> EmployerModificationMode.ngChartGuarEmployer And _
			Me.Mode <> EmployerModificationMode.ngEncGuarEmployer Then
				If .StatusIntLink = CStr(3011) Then LoadExternal()
			End If
		End With
		moForm = Nothing
	End Sub

	Private Sub EnableNonSecureFields()

		' The branch runs when the user lacks either view or update access to the PM module; it
		' sets mbSecure and enables only the listed controls, and cmdIns stays disabled.
		If (Not gcSecurity.CheckModuleViewAccess(GalraNo.Epm.Components.Security.PermPosModule.subPM)) Or (Not gcSecurity.CheckModuleUpdateAccess(GalraNo.Epm.Components.Security.PermPosModule.subPM)) Then
			mbSecure = True
			cmdIns.Enabled = False
			fraEmpInfo.Enabled = True
			optBillingAddress.Enabled = True
			optCorporateAddress.Enabled = True

			' OK and Cancel are restored in every mode except ngAddMFEmployer.
			If meMode <> EmployerModificationMode.ngAddMFEmployer Then
				cmdOK.Enabled = True
				cmdCancel.Text = "&Cancel"
			End If

			' Profile fields are opened only in the update and both guarantor modes, and their
			' backgrounds are set to white to show they can be edited.
			If meMode = EmployerModificationMode.ngChartGuarEmployer Or _
				 meMode = EmployerModificationMode.ngEncGuarEmployer Or _
					 meMode = EmployerModificationMode.ngUpdateEmployer Then
				fraProfile.Enabled = True
				lblLabel(24).Enabled = True
				lblLabel(23).Enabled = True
				lblLabel(21).Enabled = True
				lblLabel(20).Enabled = True
				lblLabel(22).Enabled = True
				cboOccupation.Enabled = True
				cboOccupation.BackColor = System.Drawing.Color.White
				cboEmpStatus.Enabled = True
				cboEmpStatus.BackColor = System.Drawing.Color.White
				txtWorkPhone.Enabled = True
				txtWorkPhone.BackColor = System.Drawing.Color.White
				txtWorkPhoneExt.Enabled = True
				txtWorkPhoneExt.BackColor = System.Drawing.Color.White
				txtRetiredDt.Enabled = True
				txtRetiredDt.BackColor = System.Drawing.Color.White
			End If
		End If
	End Sub
	Private Sub txtContactPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtContactPhone.TextChanged
		mbDirty = True
	End Sub

#End Region

End Class
#End Region
