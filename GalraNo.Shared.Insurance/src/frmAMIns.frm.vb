' Event handlers for an insurance maintenance form. Across its lists, a left double-click on a
' row's text opens that row's detail, and a right mouse-up over a row opens that list's popup
' menu. Resizing or reordering columns sets mbColumnPreferencesDirty, and edits set mbDirty.
' External IDs are loaded into lstExternal by LoadExternal, and ExternalMenu and OpenPayerIntLink
' reload it after a link is created, changed or deleted. The activate date is kept within the
' effective and expiration dates by the Enter handlers and ActivateDateValidate, checked against
' the person's other payers when the field is left, and read or written by SQLActivateDate.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Only a left-button (1) double-click on a row's text area opens the authorization, so
	''' double-clicks on column headers or with other buttons are ignored; the clicked row's Index
	''' is passed on.
	''' </summary>
	Private Sub lstAuths_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstAuths.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then
			If Button = 1 Then
				OpenAuthMaint(Index)
			End If
		End If

	End Sub

	''' <summary>
	''' The menu opens only for the right button (2) and only when HitTest returns a non-negative
	''' value for the pointer position, so right-clicking empty space below the rows shows nothing.
	''' </summary>
	Private Sub lstAuths_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstAuths.MouseUp

		If Button = 2 Then
			If lstAuths.HitTest(x, y) >= 0 Then
				ShowAuthsPopupMenu(False)
			End If
		End If

	End Sub

	Private Sub lstRefs_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstRefs.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then
			If Button = 1 Then
				OpenRefMaint(Index)
			End If
		End If

	End Sub

	Private Sub lstRefs_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstRefs.MouseUp

		If Button = 2 Then
			If lstRefs.HitTest(x, y) >= 0 Then
				ShowRefsPopupMenu(False)
			End If
		End If

	End Sub

	Private Sub lstEligibilityBenefit_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstEligibilityBenefit.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then
			If Button = 1 Then
				OpenEligibilityBenefit(Index)
			End If
		End If

	End Sub

	Private Sub lstFinancialInfo_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstFinancialInfo.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then
			If Button = 1 Then
				OpenFinancialnfo(Index)
			End If
		End If

	End Sub

	Private Sub lstEligibilityBenefit_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstEligibilityBenefit.MouseUp

		If Button = 2 Then
			If lstEligibilityBenefit.HitTest(x, y) >= 0 Then
				ShowEligibilityBenefitPopupMenu(False)
			End If
		End If

	End Sub

	Private Sub lstFinancialInfo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstFinancialInfo.MouseUp

		If Button = 2 Then
			If lstFinancialInfo.HitTest(x, y) >= 0 Then
				ShowFinancialnfoPopupMenu(False)
			End If
		End If

	End Sub

	Private Sub lstCoPays_ColumnSize() Handles lstCoPays.ColumnSize
		mbColumnPreferencesDirty = True 'set flag so column sizes will be saved in Form_unload
	End Sub

	Private Sub lstCoPays_ColumnsReordered() Handles lstCoPays.ColumnsReordered 'set flag so column order will be saved in Form_unload
		mbColumnPreferencesDirty = True 'set flag so column order will be saved in Form_unload
	End Sub

	''' <summary>
	''' Same left-button, text-area rule as the other lists, with one more condition: copays are not
	''' opened while meMode is ngModeNew.
	''' </summary>
	Private Sub lstCoPays_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstCoPays.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then
			If Button = 1 Then
				If meMode <> InsListMode.ngModeNew Then
					OpenCoPay()
				End If
			End If
		End If

	End Sub
	' Co-Pay List Events

	Private Sub lstCoPays_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstCoPays.MouseUp

		If Button = 2 Then
			If lstCoPays.HitTest(x, y) >= 0 Then
				ShowCoPayMenu(False)
			End If
		End If

	End Sub

	Private Sub lstEligibility_ColumnSize() Handles lstEligibility.ColumnSize
		' TRACKER 984
		' set flag so column sizes will be saved in Form_unload
		mbColumnPreferencesDirty = True

	End Sub

	Private Sub lstEligibility_ColumnsReordered() Handles lstEligibility.ColumnsReordered
		' TRACKER 984
		'set flag so column order will be saved in Form_unload
		mbColumnPreferencesDirty = True

	End Sub

	''' <summary>
	''' A left click on a column header sorts by that column; the ListCount check keeps an empty
	''' list from being sorted.
	''' </summary>
	Private Sub lstEligibility_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstEligibility.ItemClick

		If Button = 1 Then
			' TRACKER 1710 - System Error message when clicking on the empty lstEligibility box.
			If mclstElig.ListCount <> 0 Then
				' Column header has been clicked
				If (ColNum >= -1 AndAlso AreaType = ListBoxAreaType.constColumn) Then
					SortList(ColNum, Nothing)
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' A double-click on text opens the eligibility reference keyed by column 0 of the selected
	''' row; both the control's and mclstElig's ListIndex must show a selection, and -1 on mclstElig
	''' means none.
	''' </summary>
	Private Sub lstEligibility_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstEligibility.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then

			If (lstEligibility.ListIndex >= 0) Then
				Dim lstEligibility_Index As Short = mclstElig.ListIndex
				If lstEligibility_Index = -1 Then Exit Sub
				MMShowMCEligRef(mclstElig.TextMatrix(lstEligibility_Index, 0, Nothing))
			End If


		End If

	End Sub

	Private Sub lstEligibility_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstEligibility.MouseUp

		If Button = 2 Then 'right mouse button

			If lstEligibility.HitTest(x, y) >= 0 Then
				ShowEligPopupMenu(False)
			End If

		End If

	End Sub

	Private Sub lstInsCards_ColumnSize() Handles lstInsCards.ColumnSize

		' Tracker 984

		mbColumnPreferencesDirty = True  'set flag so column sizes will be saved in Form_unload

	End Sub

	Private Sub lstInsCards_ColumnsReordered() Handles lstInsCards.ColumnsReordered

		' Tracker 984

		mbColumnPreferencesDirty = True 'set flag so column order will be saved in Form_unload

	End Sub

	''' <summary>
	''' A single click on a card row shows that card, with the wait cursor shown while it loads.
	''' </summary>
	Private Sub lstInsCards_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstInsCards.ItemClick

		If AreaType = ListBoxAreaType.constText Then

			System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

			If lstInsCards.ListIndex >= 0 Then
				Dim lstInsCards_ListIndex As Short = mclstInsCards.ListIndex
				If lstInsCards_ListIndex = -1 Then Exit Sub
				ShowInsCard(lstInsCards_ListIndex)
			End If

			System.Windows.Forms.Cursor.Current = Cursors.Default

		End If

	End Sub

	''' <summary>
	''' A left double-click on a card row's text opens the card for editing, provided mclstInsCards
	''' has a selected row.
	''' </summary>
	Private Sub lstInsCards_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstInsCards.ItemDblClick

		If Button = 1 Then

			If AreaType = ListBoxAreaType.constText Then
				If lstInsCards.ListIndex >= 0 Then
					Dim lstInsCards_ListIndex As Short = mclstInsCards.ListIndex
					If lstInsCards_ListIndex = -1 Then Exit Sub
					OpenInsCard()
				End If
			End If

		End If

	End Sub

	Private Sub lstInsCards_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstInsCards.MouseUp

		If Button = 2 Then 'right mouse button

			If lstInsCards.HitTest(x, y) >= 0 Then
				ShowInsCardsPopupMenu(False)
			End If

		End If

	End Sub

	''' <summary>
	''' Unlike the other lists, no mouse button is checked here; any double-click on a selected
	''' row's text opens the interface link.
	''' </summary>
	Private Sub lstExternal_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstExternal.ItemDblClick

		If AreaType = ListBoxAreaType.constText Then
			If lstExternal.ListIndex > -1 Then
				OpenPayerIntLink()
			End If
		End If

	End Sub

	''' <summary>
	''' Passing Nothing as the caller means the menu is not anchored to cmdMenu(0).
	''' </summary>
	Private Sub lstExternal_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstExternal.MouseUp

		If (Button = 2) And (lstExternal.HitTest(x, y) >= 0) Then
			ExternalMenu(Nothing)
		End If

	End Sub

	''' <summary>
	''' Fills lstExternal with the external IDs linked to either the payer (bFromPayer True, keyed
	''' by msPayerID in intrf_payer_mstr) or the person payer (False, keyed by msPersonPayerID in
	''' intrf_person_payer). Both tables get the alias im, so the same column list and join
	''' conditions work for either. Errors are reported through MMErrorMsg and then jump to the
	''' cleanup label.
	''' </summary>
	Private Sub LoadExternal(ByRef bFromPayer As Boolean)

		On Error GoTo ErrorHandler

		Dim moExternalTrans As MITAREXTransType
		Dim iRet As Short
		Dim iNumRows As Integer

		moExternalTrans = New MITAREXTransType
		With moExternalTrans
			.Init()
			.Trans = "select"
			' TRACKER 402 - Epic 9347- Intrfc
			.Columns = "im.internal_rec_id, im.external_rec_id, CASE WHEN es.external_type = 'formulary' THEN (SELECT fo.org_name FROM is_formulary_org fo WHERE fo.org_id = im.external_rec_id) ELSE im.external_rec_id END, es.external_system_name, u.first_name " & mcODBC.GetDBConcat & " ' ' " & mcODBC.GetDBConcat & " u.last_name, im.create_timestamp "
			.Table = "user_mstr u, external_system es"
			.Where = "where im.created_by = u.user_id and im.external_system_id = es.external_system_id"
			.OrderBy = "order by external_rec_id"
			' Column 6 is create_timestamp, formatted as date plus hours and minutes.
			.FormatCol(6) = TransTypeFormat.mmFormatDateTimeTimeHHMM
			If bFromPayer Then
				.Table = .Table & ", intrf_payer_mstr im"
				.Where = .Where & " and internal_rec_id = '" & msPayerID & "'"
			Else
				.Table = .Table & ", intrf_person_payer im"
				.Where = .Where & " and internal_rec_id = '" & msPersonPayerID & "'"
			End If

		End With
		' DBTransMulti writes the result rows straight into lstExternal; iNumRows receives the row
		' count.
		iRet = mcMisc.Process(mcODBC.DBTransMulti(lstExternal, moExternalTrans, 0, iNumRows))

ERROR_SKIP:
		moExternalTrans = Nothing
		Exit Sub

ErrorHandler:

		mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadExternal")
		GoTo ERROR_SKIP

	End Sub

	''' <summary>
	''' Opens the interface link form on the selected external row, passing its column 1 value
	''' (external_rec_id) as AltKeyID. Both callers guarantee a selection: the double-click checks
	''' ListIndex &gt; -1, and the menu's Open item is enabled only when a row is selected.
	''' </summary>
	Private Sub OpenPayerIntLink()

		Dim poSysForms As GalraNo.Epm.Components.SystemForms.MITAREXSystemForms

		poSysForms = New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, SourceApplication.Insurance)
		' TRACKER 402 - Epic 9347- Intrfc
		With poSysForms
			.DisplayForm = .ModeIntLink
			.Mode = 2 ' frmInterfaceLink (235) FormModes.ngModeOpen
			.KeyID = msPersonPayerID
			.AltKeyID = lstExternal.CellText(lstExternal.ListIndex, 1)
			.SourceType = "intrf_person_payer"
			.SourceColumn = "internal_rec_id"
			.Go()
			' When the link form reports status 3011, the list is reloaded from intrf_person_payer
			' (False).
			If .StatusIntLink = CStr(3011) Then LoadExternal(False)
		End With

		poSysForms = Nothing

	End Sub

	''' <summary>
	''' Shows the New/Open/Delete menu for external IDs and carries out the chosen action, reloading
	''' lstExternal after New or Delete. When oCaller is given, the menu is anchored to cmdMenu(0).
	''' Every path ends at ExternalMenu_Exit, which destroys the menu and releases the objects.
	''' </summary>
	Private Sub ExternalMenu(Optional ByRef oCaller As Object = Nothing)

		Dim poSysForms As GalraNo.Epm.Components.SystemForms.MITAREXSystemForms
		Dim poPopupMenu As MITAREXPopupMenuList
		Dim moExternalTrans As MITAREXTransType
		Dim iRet As Short
		Dim iAnswer As Integer
		Dim vRows() As Object
		Dim sExtSys As String
		Dim iResp As Short

		' This procedure handles any of the external IDs

		poPopupMenu = New MITAREXPopupMenuList

		moExternalTrans = New MITAREXTransType
		ReDim vRows(1)
		poSysForms = New GalraNo.Epm.Components.SystemForms.MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, SourceApplication.Insurance)

		' With no person payer ID yet, the menu is shown only when ValidateData(True) returns
		' True; otherwise the routine goes straight to cleanup.
		If msPersonPayerID = vbNullString Then
			If Not ValidateData(True) Then
				GoTo ExternalMenu_Exit
			End If
		End If

		With poPopupMenu
			.AddItem("New...", 0, True, True, False)
			.AddItem("Open...", 0, True, False, False)
			.AddItem("Delete...", 0, True, False, False)

			' Open and Delete start disabled and are enabled only when a row of the list is
			' selected. Menu items are indexed from 1 in the order they were added.
			If mclstExternal.ListCount > 0 AndAlso lstExternal.ListIndex > -1 Then
				poPopupMenu(2).Enabled = True
				poPopupMenu(3).Enabled = True
			End If

			If oCaller Is Nothing Then
				iResp = .PopupMenu(2, Nothing)
			Else
				iResp = .PopupMenu(2, cmdMenu(0))
			End If

			' A response below 1 means no item was chosen.
			If iResp < 1 Then GoTo ExternalMenu_Exit

		End With

		Select Case iResp

			' New opens the link form with an empty AltKeyID and reloads the list only when it
			' returns status 3011.
			Case 1
				' TRACKER 402 - Epic 9347- Intrfc
				With poSysForms
					.DisplayForm = .ModeIntLink
					.Mode = 1 ' frmInterfaceLink (235) FormModes.ngModeNew
					.KeyID = msPersonPayerID
					.AltKeyID = vbNullString
					.SourceType = "intrf_person_payer"
					.SourceColumn = "internal_rec_id"
					.Go()
					If .StatusIntLink = CStr(3011) Then LoadExternal(False)
				End With

			Case 2
				OpenPayerIntLink()

			Case 3

				' DefaultButton2 makes Cancel the default, so pressing Enter does not delete.
				iAnswer = mcMisc.ShowMessageBox("Confirm delete of this External ID?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "")

				If iAnswer = MsgBoxResult.Ok Then
					'delete intrf_person_payer row
					sExtSys = mcODBC.DBCheckSingleQuotes(lstExternal.CellText(lstExternal.ListIndex, 1))
					System.Array.Clear(moTrans, 0, moTrans.Length)
					With moExternalTrans
						.Init()
						.Trans = "DELETE"
						.Columns = vbNullString 'added to clear any previously set value (e.g., lname)
						.Table = "intrf_person_payer"
						.Where = "where internal_rec_id = '" & msPersonPayerID & "' and external_rec_id = '" & sExtSys & "' "
					End With
					' The delete is limited to the current person payer and that external ID;
					' vRows carries no values for a DELETE.
					iRet = mcMisc.Process(mcODBC.DBTransSingle(vRows, moExternalTrans, Nothing))
					'reload list
					LoadExternal(False)

				End If

		End Select

ExternalMenu_Exit:

		poPopupMenu.Destroy()
		poPopupMenu = Nothing
		System.Array.Clear(vRows, 0, vRows.Length)
		moExternalTrans = Nothing
		poSysForms = Nothing

	End Sub

	''' <summary>
	''' CheckedChanged also fires for the button being unchecked, so only the button that became
	''' checked acts. During form load nothing is reset, so loaded values survive. Both modes zero
	''' the amount and percent; Dollar shows either the text box or, when mbMultiCopay is set, the
	''' combo, while Percent shows only the percent box.
	''' </summary>
	Private Sub optCopayType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optCopayType.CheckedChanged

		If eventSender.Checked Then

			Dim Index As Short = optCopayType.GetIndex(eventSender)

			If mbFormLoading Then GoTo ExitSub

			If Index = 0 Then 'Dollar

				txtCoPay.Text = CStr(0)
				cboCopay.CtlText = vbNullString
				txtCoPay.Visible = Not mbMultiCopay
				cboCopay.Visible = mbMultiCopay
				txtCopayPercent.Text = CStr(0)
				txtCopayPercent.Visible = False

			Else 'Percent

				txtCoPay.Text = CStr(0)
				cboCopay.CtlText = vbNullString
				txtCoPay.Visible = False
				cboCopay.Visible = False
				txtCopayPercent.Text = CStr(0)
				txtCopayPercent.Visible = True

			End If

			mbDirty = True

		End If

ExitSub:

	End Sub

	''' <summary>
	''' Mirrors optCopayType for the practice copay controls, with the same load guard and the same
	''' mbMultiCopay choice between text box and combo.
	''' </summary>
	Private Sub optPracCopayType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPracCopayType.CheckedChanged

		If eventSender.Checked Then

			Dim Index As Short = optPracCopayType.GetIndex(eventSender)

			If mbFormLoading Then GoTo ExitSub

			If Index = 0 Then 'Dollar

				txtPracCoPay.Text = CStr(0)
				cboPracCopayAmt.CtlText = vbNullString
				txtPracCoPay.Visible = Not mbMultiCopay
				cboPracCopayAmt.Visible = mbMultiCopay
				txtPracCopayPercent.Text = CStr(0)
				txtPracCopayPercent.Visible = False

			Else 'Percent

				txtPracCoPay.Text = CStr(0)
				cboPracCopayAmt.CtlText = vbNullString
				txtPracCoPay.Visible = False
				cboPracCopayAmt.Visible = False
				txtPracCopayPercent.Text = CStr(0)
				txtPracCopayPercent.Visible = True

			End If

			mbDirty = True

		End If

ExitSub:

	End Sub

	''' <summary>
	''' On Error Resume Next lets a tab switch go ahead even when image loading or navigation fails.
	''' </summary>
	Private Sub tabIns_Switch(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXTabControl.TabSwitchEventArgs) Handles tabIns.Switch

		On Error Resume Next

		'if tab is card tab and image exists but hidden by cap and 16M colors, load the image
		If eventArgs.newTab = 1 Then

			' Tab 1: if an image ID is set but its image data is empty, the card is loaded and
			' pnlCard is stretched to fill tab 1 with an 8-pixel inset (for example, a 600 by 400
			' tab gives a 584 by 380 panel), and mbCardHuge records the enlarged state.
			If (Len(msImage1ID) > 0 And msImage1 = vbNullString) Or (Len(msImage2ID) > 0 And msImage2 = vbNullString) Then
				Dim lstInsCards_ListIndex As Short = mclstInsCards.ListIndex
				ShowInsCard(lstInsCards_ListIndex)
				pnlCard.SetBounds(8, 8, vsTab(1).Width - 16, vsTab(1).Height - 20)
				mbCardHuge = True
			End If

			' The label is shown when any image data or image ID is present, and hidden only when
			' all four are empty.
			If msImage1 <> vbNullString Or msImage1ID <> vbNullString Or msImage2 <> vbNullString Or msImage2ID <> vbNullString Then
				lblLabel(38).Visible = True 'message about deleted images
			Else
				lblLabel(38).Visible = False  'message about deleted images
			End If

			System.Windows.Forms.Application.DoEvents() 'update the screen to see label removed if neccessary
		End If

		If eventArgs.newTab = 7 Then

			' Tab 7 first goes to a blank page so a previous site is cleared even when msWebSite
			' is empty.
			brwPayer.Navigate(New Uri("about:blank"))
			If Not String.IsNullOrEmpty(msWebSite) Then
				brwPayer.Navigate(New Uri(msWebSite))
			End If

		End If

		On Error GoTo 0

	End Sub

	Private Sub txtCopayPercent_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCopayPercent.Change

		mbDirty = True

	End Sub

	''' <summary>
	''' Runs one SELECT, UPDATE or INSERT of person_payer.default_payer_date, chosen by eMode.
	''' Nothing runs for any mode without msPersonPayerID. Update and insert call
	''' ActivateDateValidate first, which may blank an out-of-range date before it is written.
	''' </summary>
	Private Sub SQLActivateDate(ByRef eMode As SQLCallTypes)

		Dim moActivateDateTrans As MITAREXTransType
		Dim iRet As Short
		Dim vRows(1) As Object

		moActivateDateTrans = New MITAREXTransType

		If msPersonPayerID = vbNullString Then GoTo SQLActivateDate_Exit

		With moActivateDateTrans
			.Init()
			.Table = "person_payer"
			.Columns = "default_payer_date"
			.Signature = SignatureFormat.ngSigUserOnly
			Select Case eMode
				Case SQLCallTypes.ngSQLSelectActivationDate
					.Trans = "SELECT"
					.Where = "WHERE person_payer_id = '" & msPersonPayerID & "'"
				Case SQLCallTypes.ngSQLUpdateActivationDate
					ActivateDateValidate()
					.Trans = "UPDATE"
					.Where = "WHERE person_payer_id = '" & msPersonPayerID & "'"
				Case SQLCallTypes.ngSQLInsertActivationDate
					ActivateDateValidate()
					.Trans = "INSERT"
					' The insert also supplies payer_id and person_id from msPayerID and
					' msPersonID through VarColumns and Vars.
					.VarColumns = "payer_id, person_id"  'added to check primary key value
					.Vars(1) = msPayerID
					.Vars(2) = msPersonID
			End Select
		End With

		' Len of Trans acts as a true/false test, so the statement runs only when one of the three
		' cases set a transaction. The date control itself is the single row value, sent as an
		' 8-character date.
		If Len(moActivateDateTrans.Trans) Then
			vRows(1) = txtActivateDate
			moActivateDateTrans.FormatCol(1) = TransTypeFormat.mmFormatDateChar8
			iRet = mcMisc.Process(mcODBC.DBTransSingle(vRows, moActivateDateTrans, Nothing))
		End If

SQLActivateDate_Exit:

		System.Array.Clear(vRows, 0, vRows.Length)
		moActivateDateTrans = Nothing

	End Sub

	''' <summary>
	''' Warns when another payer of the same person already has the activate date entered here.
	''' Other person_payer rows for msPersonID, excluding this one, are loaded with dates as
	''' 8-character strings. vPayers is indexed (column, row) from 1: column 1 is the date and
	''' column 2 is the payer name. On the first match the date is cleared, focus returns to the
	''' field and the other payer is named in the message; later rows are not checked.
	''' </summary>
	Private Sub SQLActivateDateDupes()

		Dim moActivateDateTrans As MITAREXTransType
		Dim vPayers As String(,)
		Dim iRet As Short
		Dim iLoop As Short
		Dim iNumDates As Integer

		moActivateDateTrans = New MITAREXTransType
		vPayers = Nothing

		If msPersonID = vbNullString Or msPersonPayerID = vbNullString Then GoTo SQLActivateDateDupes_Exit

		With moActivateDateTrans
			.Init()
			.Trans = "SELECT"
			.Table = "person_payer"
			.Columns = "default_payer_date, payer_name"
			.Where = "WHERE person_id = '" & msPersonID & "' AND person_payer_id <> '" & msPersonPayerID & "'"
			.OrderBy = "ORDER BY 1 DESC"
			.FormatCol(1) = TransTypeFormat.mmFormatDateChar8
		End With

		iRet = mcMisc.Process(mcODBC.DBLoadArray(moActivateDateTrans, vPayers, 0, iNumDates, Nothing))

		For iLoop = 1 To iNumDates
			With txtActivateDate
				If .CtlText = vPayers(1, iLoop) Then
					.CtlText = vbNullString
					.Focus()
					mcMisc.ShowMessageBox(vPayers(2, iLoop) & " has the same activate date as this payer." & vbNewLine & "Please choose a different date.", MsgBoxStyle.Exclamation, "")
					Exit For
				End If
			End With
		Next iLoop

SQLActivateDateDupes_Exit:

		moActivateDateTrans = Nothing

	End Sub

	''' <summary>
	''' Sets the activate date's limits to the effective and expiration dates when they are valid
	''' dates, or to those controls' own Min/MaxDate otherwise. A date outside the limits is blanked
	''' after the message, so NULL is saved.
	''' </summary>
	Private Sub ActivateDateValidate()

		Dim sMsg As String

		sMsg = "The payer activate date is out of the valid range." & vbLf & "A blank date (NULL) will be saved to the database."

		With txtActivateDate

			'min date for edit box (validation string)
			If IsDate(Me.txtEffDate.CtlText) Then
				.MinDate = txtEffDate.CtlText
			Else
				.MinDate = txtEffDate.MinDate
			End If

			'max date for edit box (validation string)
			If IsDate(txtExpDate.CtlText) Then
				.MaxDate = txtExpDate.CtlText
			Else
				.MaxDate = txtExpDate.MaxDate
			End If

			'check for date within the entered date range
			If IsDate(.CtlText) Then
				If .CtlText < .MinDate Or .CtlText > .MaxDate Then
					mcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Information, "")
					.CtlText = vbNullString
				End If
			End If

		End With

	End Sub

	Private Sub txtActivateDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtActivateDate.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Returns True when the current practice has a location in sState. The query selects distinct
	''' lm.state filtered to equal sState, so it yields at most one row; for example, "TX" with
	''' three Texas locations gives one row and True, and no Texas locations gives zero rows and
	''' False. sState's single quotes are escaped first.
	''' </summary>
	Public Function MMClaimStateExists(ByRef sState As String) As Boolean

		' Purpose   :   Determine if the practice has locations in the state specified

		Dim vState As String(,)
		Dim moStateTrans As MITAREXTransType
		Dim iLocs As Integer
		Dim iRet As Short
		Dim iCount As Short
		Dim bExists As Boolean = False

		moStateTrans = New MITAREXTransType
		With moStateTrans
			.Init()
			.Trans = "select distinct"
			.Table = "location_mstr lm, practice_location_xref plx"
			.Columns = "lm.state"
			.Where = "where plx.practice_id = '" & mcMisc.PracticeID & "' and lm.state = '" & mcODBC.DBCheckSingleQuotes(sState) & "' and plx.location_id = lm.location_id "
		End With

		iRet = mcMisc.Process(mcODBC.DBLoadArray(moStateTrans, vState, iCount, iLocs, Nothing))
		If iLocs = 1 Then
			bExists = True
		End If

		moStateTrans = Nothing
		Erase vState
		Return bExists

	End Function

	''' <summary>
	''' Sets the same limits as ActivateDateValidate on entry, so the control validates against the
	''' current effective and expiration dates.
	''' </summary>
	Private Sub txtActivateDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtActivateDate.Enter

		With txtActivateDate

			'min date for edit box (validation string)
			If IsDate(Me.txtEffDate.CtlText) Then
				.MinDate = txtEffDate.CtlText
			Else
				.MinDate = txtEffDate.MinDate
			End If

			'max date for edit box (validation string)
			If IsDate(txtExpDate.CtlText) Then
				.MaxDate = txtExpDate.CtlText
			Else
				.MaxDate = txtExpDate.MaxDate
			End If

		End With

	End Sub

	''' <summary>
	''' Leaving the field runs the duplicate check against the person's other payers.
	''' </summary>
	Private Sub txtActivateDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtActivateDate.Leave
		SQLActivateDateDupes()
	End Sub

	''' <summary>
	''' Entering the effective date pushes its current value, or its MinDate when it is not a date,
	''' to the activate date's minimum.
	''' </summary>
	Private Sub txtEffdate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEffDate.Enter

		With txtEffDate

			'min date for edit box (validation string)
			If IsDate(.CtlText) Then
				txtActivateDate.MinDate = .CtlText
			Else
				txtActivateDate.MinDate = .MinDate
			End If

		End With

	End Sub

	Private Sub txtEmail_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEmail.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Entering the expiration date pushes its current value, or its MaxDate when it is not a date,
	''' to the activate date's maximum.
	''' </summary>
	Private Sub txtExpDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExpDate.Enter

		With txtExpDate

			'max date for edit box (validation string)
			If IsDate(.CtlText) Then
				txtActivateDate.MaxDate = txtExpDate.CtlText
			Else
				txtActivateDate.MaxDate = .MaxDate
			End If

		End With

	End Sub

	Private Sub txtAddress1_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs)
		mbDirty = True
		If Not mbFormLoading Then
			mbNameAddrPhoneDirty = True
		End If
	End Sub

	Private Sub txtAddress2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		mbDirty = True
	End Sub

	Private Sub txtBCBSPlanCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBCBSPlanCode.TextChanged
		mbDirty = True
	End Sub

	Private Sub txtCity_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		mbDirty = True
	End Sub

	Private Sub txtContact_First_Change(sender As Object, e As EventArgs) Handles txtContact_First.Change
		mbDirty = True
	End Sub

	Private Sub txtContact_Last_Change(sender As Object, e As EventArgs) Handles txtContact_Last.Change
		mbDirty = True
	End Sub

	Private Sub txtContact_Middle_Change(sender As Object, e As EventArgs) Handles txtContact_Middle.Change
		mbDirty = True
	End Sub

	Private Sub txtContactExt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactExt.Change
		mbDirty = True
	End Sub


	Private Sub txtContactFax_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactFax.Change
		mbDirty = True
	End Sub

End Class
