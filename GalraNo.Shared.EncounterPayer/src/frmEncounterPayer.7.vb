' Builds and runs the context menu of the relations tree and hands each choice to the person
' lookup, insurance maintenance, authorization, referral or CMN screens, then reloads relations
' when those screens report a status of 3011. InitForm binds the list wrappers mclstRelations,
' mclstPayers and mclstSigEvents and empties masEncounterCopay, and the other methods read these
' fields. Per-encounter copay amounts and exempt flags are cached in masEncounterCopay, keyed by
' person-payer id, and are handed back to insurance maintenance when it reopens. GetSigEvents
' fills the significant-events list for the current person and encounter.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.[Shared].CMN
Imports GalraNo.[Shared].Insurance
Imports GalraNo.[Shared].PersonLookup
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmEncounterPayer
	Inherits System.Windows.Forms.Form
#Region "Event Procs"
	Private Sub BuildMenu(ByRef cCtrl As System.Windows.Forms.Control)
		Dim hWnd As System.IntPtr

		Dim i As Short
		Dim c As Short
		Dim nRc As Short
		Dim oMenuList As MITAREXPopupMenuList = Nothing
		On Error GoTo BuildMenu_Error

		Dim sPayerName As String
		Dim sInsType As String
		Dim oCMN As NGEPMCMN
		Dim nLevel As Short

		' A non-empty list with no selection only shows a warning. An empty list still gets a
		' menu, with i = -1 and nLevel left at 0.
		If (mclstRelations.ListIndex = -1 And mclstRelations.ListCount > 0) Then

			gcMisc.ShowMessageBox("Please select a person or an insurance.", MsgBoxStyle.Exclamation, "")

		Else

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

			i = mclstRelations.ListIndex

			oMenuList = New MITAREXPopupMenuList
			With oMenuList

				If mclstRelations.ListCount = 0 Then
					.AddItem("Open &Patient Information...", 0, True, True)
				Else
					' A row counts as the patient when it is row 0, or when field 4 of its item
					' data equals the whole item data string of row 0.
					If i = 0 Or gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 4) = mclstRelations.ItemDataString(0) Then
						.AddItem("Open &Patient Information...", 0, True, True)
					Else
						.AddItem("Open &Relation Information...", 0, True, True)
					End If
				End If

				' Level 0 rows are persons and level 1 rows are insurances. With no row selected
				' nLevel stays 0, so the insurance-only items stay disabled.
				If i >= 0 Then nLevel = mclstRelations.ItemLevel(i)

				.Item(1).Enabled = (nLevel = 0)

				If i >= 0 Then sPayerName = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 9)

				.AddItem("Open &Insurance Information...", 0, True, True)
				' Items 2, 4 and 5 are enabled only on an insurance row whose item data field 9 is
				' not "N".
				.Item(2).enabled = (nLevel = 1 And Not (sPayerName = "N"))

				' Separators take up positions 3 and 6, so each Case value in the Select below
				' matches the position in which its item was added.
				.AddItem(.mmSeparator, 0, True, True)

				.Item(3).enabled = (True)

				.AddItem("&Authorization...", 0, True, True)
				.Item(4).enabled = (nLevel = 1 And Not (sPayerName = "N"))

				.AddItem("&Referral...", 0, True, True)
				.Item(5).enabled = (nLevel = 1 And Not (sPayerName = "N"))

				.AddItem(.mmSeparator, 0, True, True)

				.Item(6).enabled = (True)

				.AddItem("New Re&lation...", 0, True, True)
				.Item(7).enabled = (True)

				.AddItem("New In&surance...", 0, True, True)
				.Item(8).enabled = (True)

				' In lab mode the CMN item is never added, so Case 9 cannot be chosen.
				If Mode <> mmModeLab Then
					.AddItem("&CMN...", 0, True, True)
					.Item(9).enabled = Not (nLevel = 0)
				End If

				If nLevel = 0 Then
					.Item(2).enabled = False
				End If

				hWnd = cCtrl.Handle

				' When the menu is opened from cmdDrill it is anchored to that button, which is
				' found by comparing window handles. Any other caller gets an unanchored popup.
				If (hWnd.ToInt32 = cmdDrill.Handle.ToInt32) Then
					nRc = .PopupMenu(-1, cCtrl)
				Else
					nRc = .PopupMenu(-1, Nothing)
				End If

			End With

			Select Case nRc

				Case 1
					' Open Relationship's or Patient's Demographic Info
					With gcPersonLookup
						.Clear()
						.Mode = SearchMode.ngSearchInsured
						' Person rows hold their person id in field 1, and insurance rows hold it
						' in field 4.
						If mclstRelations.ItemLevel(i) = 0 Then
							.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 1)
						Else
							.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 4)
						End If
						.PatientPersonID = msPersonID
						.SourceApp = geSource
						.Go()
						' A status of 3011 reloads all relations and posts an unload message.
						If .PersonStatus = 3011 Then
							SQL(SQLCallTypes.ngAllRelations)
							gcPlaybook.MMPostMessage(QBCalls.Unload, Nothing)
						End If
					End With

				Case 2
					' The row count is recorded because index i is reused after the reload. The
					' copay cache is updated only when the reload left the count unchanged.
					c = mclstRelations.ListCount

					' Open Insurance Information Screen corresponding to requested insurance
					With gcInsurance

						.Clear()

						.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 4)
						.PayerID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 3)

						.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 7)

						' Cached encounter copay values for this person-payer are passed in so
						' that earlier edits in this encounter are shown again.
						.EncounterCopayAmt = MMGetCachedEncounterCopay(.PersonPayerID)
						.EncounterCopayExempt = MMGetCachedEncounterCopayExempt(.PersonPayerID)

						.PatientPersonID = msPersonID
						.EncounterInd = True
						.EncounterID = msEncounterID
						.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceModify
						.SourceApp = geSource
						.Go()
						If .Status = 3011 Then
							SQL(SQLCallTypes.ngAllRelations)

							If c = mclstRelations.ListCount Then
								MMUpdateEncounterCopay(gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 7), .EncounterCopayAmt, .EncounterCopayExempt)
							End If

						End If

					End With

				Case 4
					OpenAuthMaint(i)

				Case 5
					OpenRefMaint(i)

				Case 7
					' Create New Person
					With gcPersonLookup
						.Clear()
						.Mode = SearchMode.ngSearchNewPatient '- 3
						.PatientPersonID = msPersonID
						.PersonID = Nothing
						' A source of 0 or an empty string falls back to DORVIVIA.
						.SourceApp = IIf(geSource = 0 Or geSource = vbNullString, SourceApplication.DORVIVIA, geSource)
						.Go()
						If (.PersonStatus = 3011) Then
							SQL(SQLCallTypes.ngAllRelations)
							gcPlaybook.MMPostMessage(QBCalls.Unload, Nothing)
						End If
					End With

				Case 8
					' Add insurance to the splist and open insurance maint to add or reactive
					With gcInsurance
						.Clear()
						.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceNew '- 3
						' The insured name comes from msPatName for row 0, from field 1 of the
						' display text for other person rows, and from field 1 of the item data
						' for insurance rows. sInsType ends up holding a person id.
						If i = 0 Then
							sPayerName = msPatName
						ElseIf mclstRelations.ItemLevel(i) = 0 Then
							sPayerName = Trim(gcMisc.StringParse(mclstRelations.List(i), vbLf, 1))
						Else
							sPayerName = Trim(gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 1))
						End If
						If mclstRelations.ItemLevel(i) = 0 Then
							sInsType = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 1)
						Else
							sInsType = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 4)
						End If
						.EncounterID = msEncounterID
						.EncounterInd = True
						.PersonID = sInsType
						.PatientPersonID = msPersonID
						.InsuredName = sPayerName
						.SourceApp = geSource
						.Go()
						' Statuses 3011 and 3006 both reload relations and cache the returned
						' copay values under the returned person-payer id. After that the payer
						' name is looked up in lstRelations.
						If (.Status = 3011 Or .Status = 3006) Then
							SQL(SQLCallTypes.ngAllRelations)
							MMUpdateEncounterCopay(.PersonPayerID, .EncounterCopayAmt, .EncounterCopayExempt)

							nRc = lstRelations.FindString(i, 0, .PayerName)
							' When the payer is not found, the inactive-insurance message appears
							' only for status 3011. A 3006 status with no match does nothing
							' further.
							If nRc = -1 Then
								If .Status = 3011 Then
									gcMisc.ShowMessageBox(.PayerName & " already exists for this person but is inactive." & vbNewLine & "To reactivate, select the insurance from the people lookup screen.", vbInformation, "")
								End If
							Else
								' When the payer is found, it is selected and focused. If the
								' payers list is empty, the add-button handler runs so the new
								' insurance is moved straight across.
								With lstRelations
									.ListIndex = nRc
									.Selected(.ListIndex) = True
									.Focus()
								End With
								If mclstPayers.ListCount = 0 Then
									cmdAdd_ClickEvent(cmdAdd, New System.EventArgs())
								End If
							End If
						End If
					End With

				Case 9
					oCMN = New NGEPMCMN
					With oCMN
						' only show history tab on payer maint when adding or modifying CMN auths
						If Not msEncounterID = vbNullString And Not gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 7) = vbNullString And Not gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 4) = vbNullString Then
							.PersonPayerID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 7)
							.EncID = msEncounterID
							.PersonID = gcMisc.StringParse(mclstRelations.ItemDataString(i), vbLf, 4)
							.SelectedInsIndex = 0
						Else
							gcMisc.ShowMessageBox("Not enough information supplied.")
						End If
					End With
					InitPass(oCMN)
					oCMN.ShowDialog()
					' The dialog is disposed right after its modal run because it was created
					' here.
					oCMN.Dispose()
					oCMN = Nothing

			End Select

		End If

' Both the normal path and the error handler end here, so the cursor is always reset and the popup
' list destroyed.
BuildMenu_Exit:
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		If (Not oMenuList Is Nothing) Then
			oMenuList.Destroy()
			oMenuList = Nothing
		End If

        Exit Sub

BuildMenu_Error:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "BuildMenu")
        GoTo BuildMenu_Exit
	End Sub
	''' <summary>
	''' Frees the native icon handle that GetHicon creates in InitForm.
	''' </summary>
	Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
	Private Sub InitForm()

		'Close All Encounters Button Pic
		MITAREXImages.SetupCommandButton(cmdCancel)
		MITAREXImages.SetupCommandButton(cmdOk)
		MITAREXImages.SetupCommandButton(cmdDrill, "MENU")
		MITAREXImages.SetupCommandButton(cmdAdd, "RIGHT")
		MITAREXImages.SetupCommandButton(cmdRemove, "LEFT")
		MITAREXImages.SetupCommandButton(cmdLoadLast, "RESET")

		MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
		MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
		MITAREXImages.SetupImage(pLeaf, "LEAF")
		If mbAutoFlow Then
			MITAREXImages.SetupCommandButton(cmdArrow)
			MITAREXImages.SetupCommandButton(cmdFlow, msButtonType)

			' Positions are worked in twips from cmdCancel leftward: cmdArrow sits 90 twips left
			' of cmdCancel, and cmdFlow overlaps cmdArrow by 15 twips. For example, with cmdCancel
			' at 600 px and cmdArrow 20 px wide at 15 twips per pixel, cmdArrow.Left = (9000 − 300
			' − 90) / 15 = 574 px.
			cmdArrow.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdCancel.Left) - VB6.PixelsToTwipsX(cmdArrow.Width) - 90)
			cmdFlow.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdArrow.Left) - VB6.PixelsToTwipsX(cmdFlow.Width) + 15)

			cmdOk.Visible = False

			' cmdLoadLast moves 90 twips left of cmdFlow because cmdOk is hidden in AutoFlow mode.
			cmdLoadLast.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdFlow.Left) - VB6.PixelsToTwipsX(cmdLoadLast.Width) - 90)
			cmdFlow.Text = "&AutoFlow"
			cmdFlow.TextAlign = Drawing.ContentAlignment.MiddleLeft

			'"Insurance Verified" is checked only from PreEncounter
			If mbCalledFromCheckOut And gcODBC.GetPracticePref(PreferenceKeyID.RequireInsVerification) Then
				lblInsVerified.Visible = True
				cboInsVerified.Visible = True
				' Left is in pixels here, so the combo sits 8 px left of cmdLoadLast and the label
				' 1 px left of the combo.
				cboInsVerified.Left = cmdLoadLast.Left - 8 - cboInsVerified.Width
				lblInsVerified.Left = cboInsVerified.Left - 1 - lblInsVerified.Width
			Else
				lblInsVerified.Visible = False
				cboInsVerified.Visible = False
			End If
			' The combo selection is reset whether or not the combo is visible.
			cboInsVerified.SelectedIndex = 0
		Else
			cmdArrow.Visible = False
			cmdFlow.Visible = False
			lblInsVerified.Visible = False
			cboInsVerified.Visible = False

		End If

		MITAREXImages.SetupImage(pFolder, "LISTFOLDER")
		MITAREXImages.SetupImage(pExpired, "LISTINACTIVE")
		MITAREXImages.SetupImage(pPerson, "PATNAME")
		MITAREXImages.SetupImage(pDrag, "DRAG")

		MITAREXImages.SetupImage(imgIns, "BCBS")
        MITAREXImages.SetupImage(pFactory, "FACTORYLIST")

		lstPayers.DragIcon = pDrag
		lstRelations.DragIcon = pDrag

		' The bitmap's icon handle is cloned into a managed Icon before DestroyIcon releases it,
		' so the form keeps its own copy.
		Dim hIcon As IntPtr = CType(imgIns.Image, System.Drawing.Bitmap).GetHicon()
		Icon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
		DestroyIcon(hIcon)

		' The copay cache has rows 1 to 3 (person-payer id, copay amount, exempt flag), and each
		' entry is a column. Column 0 is never filled, so entries start at column 1.
		ReDim masEncounterCopay(3, 0)

		mclstRelations = lstRelations
		With mclstRelations
			.NoRowBorders = False
			.Cell3D = True
			.MMMisc = gcMisc
			.MMODBC = gcODBC
			.ColHeaderAppearance = ListBoxHeaderAppearance.headerText

			' Columns of width 0 are hidden and only carry row data. The visible columns are
			' payer, policy number, card and auth.
			.Columns = 38
			.ColumnWidth(eRelColumns.payer) = 167
			.TreeLineStyle = ListboxTreeLineStyle.treeNone

			.ColumnWidth(eRelColumns.detailDescription) = 0

			.ColumnWidth(eRelColumns.group_nbr) = 153
			.ColumnWidth(eRelColumns.person_payer_id) = 0
			.ColumnWidth(eRelColumns.client_nbr) = 0
			.ColumnWidth(eRelColumns.person_id) = 153
			.ColumnWidth(eRelColumns.start_date) = 0
			.ColumnWidth(eRelColumns.end_date) = 0

			.ColumnWidth(eRelColumns.payr_line_cnt) = 0
			.ColumnWidth(eRelColumns.address_line_cnt) = 0
			.ColumnWidth(eRelColumns.patient_relationship) = 0
			.ColumnWidth(eRelColumns.suborder) = 0
			.ColumnWidth(eRelColumns.birth_date) = 0
			.ColumnWidth(eRelColumns.social_security_nbr) = 0
			.ColumnWidth(eRelColumns.last_name) = 0
			.ColumnWidth(eRelColumns.first_name) = 0
			.ColumnWidth(eRelColumns.middle_initial) = 0
			.ColumnWidth(eRelColumns.insured_street_line1) = 0
			.ColumnWidth(eRelColumns.insured_street_line2) = 0
			.ColumnWidth(eRelColumns.insured_street_line3) = 0
			.ColumnWidth(eRelColumns.insured_street_line4) = 0
			.ColumnWidth(eRelColumns.BENEFIT_DESCR) = 0
			.ColumnWidth(eRelColumns.insured_city) = 0
			.ColumnWidth(eRelColumns.insured_state) = 0
			.ColumnWidth(eRelColumns.insured_zipcode) = 0
			.ColumnWidth(eRelColumns.insured_phone_nbr) = 0
			.ColumnWidth(eRelColumns.person_insured_id) = 0
			.ColumnWidth(eRelColumns.PAYER_AUTH) = 153
			.ColumnWidth(eRelColumns.group_name) = 0
			.ColumnWidth(eRelColumns.insured_sex) = 0
			.ColumnWidth(eRelColumns.insured_employer) = 0
			.ColumnWidth(eRelColumns.insured_employer_phone) = 0
			.ColumnWidth(eRelColumns.PAYER_REFER) = 0
			.ColumnWidth(eRelColumns.financial_cls) = 0
			.ColumnWidth(eRelColumns.eVerify) = 0
			.ColumnWidth(eRelColumns.payer_type) = 0
			.ColumnWidth(eRelColumns.authoritative_party) = 0

			.ColumnWidth(eRelColumns.error_message) = 0

			' Columns are reordered using the form name before their header texts are set.
			.CustomReorderColumns(Me.Name)

			.ColumnText(eRelColumns.payer) = "Payer"
			.ColumnText(eRelColumns.group_nbr) = "Policy Nbr"
			.ColumnText(eRelColumns.person_id) = "Card"
			.ColumnText(eRelColumns.error_message) = "Detail-2"
			.ColumnText(eRelColumns.BENEFIT_DESCR) = "Benefit Info"

			.ColumnText(eRelColumns.PAYER_AUTH) = "Auth"
			.ColumnText(eRelColumns.PAYER_REFER) = "Refer"

			' The Elig header appears only when the eligibility preference is on. Otherwise the
			' column stays hidden with no header text.
			If CBool(gcODBC.GetPracticePref(PreferenceKeyID.mmEligRefInd)) Then
				.ColumnText(eRelColumns.eVerify) = "Elig"
			Else
				.ColumnWidth(eRelColumns.eVerify) = 0
				.ColumnText(eRelColumns.eVerify) = vbNullString
			End If

			.MultiBand = True
			.AutoRespond = False
            .SetHeader()

            .RecalcHorizontalExtent()
            .ScrollBars = ListBoxScrollBarConstants.scrollBoth '- 0
		End With

		mclstPayers = lstPayers
		With mclstPayers
			.MMMisc = gcMisc
			.MMODBC = gcODBC
			' The transaction, table-reference and key columns are hidden and only carry row data.
			' Only the payer name, insured name and relationship columns are shown.
			.Columns = 10
			.ColumnWidth(ePayerColumns.transType) = 0
			.ColumnWidth(ePayerColumns.transId) = 0
			.ColumnWidth(ePayerColumns.transNew) = 0
			.ColumnWidth(ePayerColumns.transSave) = 0
			.ColumnWidth(ePayerColumns.tableRef) = 0
			.ColumnWidth(ePayerColumns.DR) = 0
        .ColumnWidth(ePayerColumns.PayerName) = 100
        .ColumnWidth(ePayerColumns.InsuredName) = 100
        .ColumnWidth(ePayerColumns.patRelationship) = 7
        .ColumnText(ePayerColumns.PayerName) = "Payer Name"
        .ColumnText(ePayerColumns.InsuredName) = "Insured Name"
        .ColumnText(ePayerColumns.patRelationship) = "Relationship"
        .ColumnWidth(ePayerColumns.PrimaryKey) = 0
        .SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With

		mclstSigEvents = lstSigEvents
		With mclstSigEvents
			.SetDefault(lstSigEvents)
			.MMMisc = gcMisc
			.MMODBC = gcODBC
			.Columns = 6
			.ColumnWidth(SigEvCols.tranType) = 0
			.ColumnWidth(SigEvCols.createdate) = 100
			.ColumnWidth(SigEvCols.description) = 120
			.ColumnWidth(SigEvCols.user) = 200
			.ColumnWidth(SigEvCols.prevalue) = 0
			.ColumnWidth(SigEvCols.postValue) = 0

			.ColumnText(SigEvCols.createdate) = "Date/Time"
			' The headers follow GetSigEvents, which puts created_by into cell 2 and sig_msg into
			' cell 3, so the description column shows the creator and the user column shows the
			' event text.
			.ColumnText(SigEvCols.description) = "Creator"
			.ColumnText(SigEvCols.user) = "Significant Event Description"
			.ColumnText(SigEvCols.prevalue) = "Pre Mod"
			.ColumnText(SigEvCols.postValue) = "Post Mod"

			.ColumnTextStyle(SigEvCols.createdate) = HeaderStyles.Left
			.ColumnTextStyle(SigEvCols.description) = HeaderStyles.Left
			.ColumnTextStyle(SigEvCols.user) = HeaderStyles.Left
			.ColumnTextStyle(SigEvCols.prevalue) = HeaderStyles.Left
			.ColumnTextStyle(SigEvCols.postValue) = HeaderStyles.Left

			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With

	End Sub

	''' <summary>
	''' Every cached column whose id matches sPersonPayerID gets the new amount and exempt flag. If
	''' none matches, the array grows by one column and the entry goes last; starting from (3,0),
	''' the first entry lands in column 1. Errors are reported and swallowed.
	''' </summary>
	Private Sub MMUpdateEncounterCopay(ByRef sPersonPayerID As String, ByRef sEncounterCopay As String, ByRef sEncounterExempt As String)
		On Error GoTo MMUpdateEncounterCopay_Error

		Dim bFound As Boolean
		Dim nIndx As Short

		bFound = False
		For nIndx = 1 To UBound(masEncounterCopay, 2)
			If sPersonPayerID = masEncounterCopay(1, nIndx) Then
				bFound = True
				masEncounterCopay(2, nIndx) = sEncounterCopay
				masEncounterCopay(3, nIndx) = sEncounterExempt
			End If
		Next

		If Not bFound Then
			ReDim Preserve masEncounterCopay(3, UBound(masEncounterCopay, 2) + 1)
			masEncounterCopay(1, UBound(masEncounterCopay, 2)) = sPersonPayerID
			masEncounterCopay(2, UBound(masEncounterCopay, 2)) = sEncounterCopay
			masEncounterCopay(3, UBound(masEncounterCopay, 2)) = sEncounterExempt
		End If

		Exit Sub

MMUpdateEncounterCopay_Error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "MMUpdateEncounterCopay")
	End Sub
	''' <summary>
	''' Returns the folder image unless the expiry date is set and earlier than the database's
	''' current date. Both values are compared as YYYYMMDD strings, whose text order matches date
	''' order. An empty date always gives the folder image.
	''' </summary>
	Private Function MMGetInsuranceFolderPic(ByRef sExpDate As String) As System.Drawing.Image
		Dim oPic As System.Drawing.Image

		oPic = pFolder
		If sExpDate = vbNullString Then
		ElseIf sExpDate < gcODBC.DBGetDateTime("YYYYMMDD") Then
			oPic = pExpired
		End If
		MMGetInsuranceFolderPic = oPic

	End Function
	Private Sub GetSigEvents()
		Dim i As Short
		Dim nCount As Integer
		Dim arsSigEvents(,) As String

		Dim oTrans As MITAREXTransType
		oTrans = New MITAREXTransType

		Dim nRc As Short

		Dim nIndex As Short
		Dim rowCount As Short

		Dim oPatient As MITAREXPatient
		oPatient = New MITAREXPatient
		arsSigEvents = Nothing

		On Error GoTo GetSigEvents_Error

		' When no person id is set, it is loaded from the encounter, and msPersonID is updated for
		' the rest of the form.
		If Len(msPersonID) = 0 Then
			oPatient.LoadGeographicInfo(msEncounterID)
			msPersonID = oPatient.PersonID
		End If

		With oTrans
			.Init()

			.Trans = "Select"
			.Columns = "create_timestamp, sig_msg, created_by, pre_mod, post_mod"
			.Table = "sig_events"
			' Single quotes are doubled so that each value stays inside its SQL string literal.
			.Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND source1_id = '" & Replace(msPersonID, "'", "''") & "' and source2_id = '" & Replace(msEncounterID, "'", "''") & "' AND sig_id in ('56', '7', '36', '41', '42')"

            .FormatCol(SigEvCols.createdate) = TransTypeFormat.mmFormatDateTimeDateTime '- 42

            ' The created_by column is resolved through the user master table and formatted as a
            ' full name.
            .CodeListFile(SigEvCols.user) = "mf_user_mstr,first_name,mi,last_name,user_id"
            .CodeListFileFormat(SigEvCols.user) = TransTypeFormat.mmFormatFullName '- 16

        End With

		' DBLoadArray fills arsSigEvents with rows indexed from 1. The query columns come back in
		' order: timestamp, message, creator, pre-mod and post-mod.
		nRc = gcMisc.Process(gcODBC.DBLoadArray(oTrans, arsSigEvents, nIndex, nCount))

		If nCount = 0 Then
			'No Sig Events Found
		Else
			With mclstSigEvents
				' The cells are filled in a different order from the query: cell 2 takes the
				' creator (array column 3) and cell 3 takes the message (array column 2).
				For rowCount = 1 To nCount
					.AddItem(arsSigEvents(1, rowCount), -333)
					.CellText(.ListCount - 1, 1) = arsSigEvents(1, rowCount)
					.CellText(.ListCount - 1, 2) = arsSigEvents(3, rowCount)
					.CellText(.ListCount - 1, 3) = arsSigEvents(2, rowCount)
					.CellText(.ListCount - 1, 4) = arsSigEvents(4, rowCount)
					.CellText(.ListCount - 1, 5) = arsSigEvents(5, rowCount)
				Next rowCount
			End With

			With mclstSigEvents
				' After loading, the list is sorted on the date/time column, its header shows the
				' descending picture, and miNotesSortCol records column 1 as the sort column.
				.SortDependents(-1, 0, 1, False, "")
				.ColumnPicture(1) = pSortDesc
			End With

			miNotesSortCol = 1

		End If

' Both the normal path and the error handler end here to release the helper objects.
EndSub:
		oTrans = Nothing

		oPatient = Nothing

		Exit Sub

GetSigEvents_Error:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSigEvents")
		GoTo EndSub
	End Sub
	Private Sub SetTabOrder()
		lstRelations.TabIndex = 0
		lstPayers.TabIndex = 1
		cmdLoadLast.TabIndex = 2
		cmdFlow.TabIndex = 3
		' cmdArrow is taken out of keyboard tab order, while the other controls are ordered from
		' the relations list to cmdCancel.
		cmdArrow.TabStop = False
		cmdOk.TabIndex = 4
		cmdCancel.TabIndex = 5
	End Sub


#End Region
End Class
