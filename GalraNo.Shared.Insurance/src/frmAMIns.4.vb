' Serves the insurance form's coverage filter, payer website lookup and four record lists
' (authorizations, referrals, eligibility benefits, financial info). Each list has a popup menu
' whose choice opens a maintenance object or dialog with the form's shared IDs (msPersonID,
' msPatientPersonID, msPayerID, msPersonPayerID, msEncounterID), then calls SQL to reload that
' list so edits appear. In new-insurance mode, creating a child record first sets mbPresaveNewIns
' and runs the OK click handler, and goes on only if msPersonPayerID has been filled. SortList
' toggles the eligibility list's column sort and keeps the header arrow in field f.
Imports GalraNo.[Shared].Insurance.frmAMIns
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.ListBox

Partial Friend Class frmAMIns
    Inherits NGEPMBaseForm
#Region "Element Map"

#End Region

#Region "Variable Declarations"

#End Region


	''' <summary>
	''' Returns "Y" or "N" rather than a Boolean. It scans every combo item and compares the
	''' tab-delimited part that mcMisc.StringParse extracts from the item's tag with CStr(eCov).
	''' This matches the CStr(CoverageTypes...) tags that PopulateCoverageCombo stores. The first
	''' matching item decides the result and ends the loop, and if no item matches the answer stays
	''' "N".
	''' </summary>
	Private Function CoverageSelected(ByRef eCov As frmAMIns.CoverageTypes) As String
		Dim iIndex As Short
		CoverageSelected = "N"
		For iIndex = 0 To cboCoverage.ListItems.Count - 1
			If mcMisc.StringParse(cboCoverage.ListItems.Item(iIndex).TagVariant, Chr(9), 1, 1) = CStr(eCov) Then
				If cboCoverage.ListItems.Item(iIndex).Selected Then CoverageSelected = "Y"
				Exit For
			End If
		Next iIndex
	End Function

	Private Sub PopulateCoverageCombo()
		' Without the Rts license the combo is never filled but hidden together with its caption
		' label, so CoverageSelected then finds no items and always answers "N".
		If mcLicense.ValidateLicense(GalraNo.[Shared].Licensing.License.Product.Rts) Then
			With cboCoverage
				' Clearing first keeps repeated calls from stacking duplicate entries, which would
				' let CoverageSelected stop on a stale item.
				.Clear()
				.ListItems.Add(-1, Nothing, "Dental", Nothing, Nothing, 0, False, True, CStr(CoverageTypes.ngCoverageTypeDental), Nothing)
				.ListItems.Add(-1, Nothing, "Eye", Nothing, Nothing, 0, False, True, CStr(CoverageTypes.ngCoverageTypeEye), Nothing)
				.ListItems.Add(-1, Nothing, "Medical", Nothing, Nothing, 0, False, True, CStr(CoverageTypes.ngCoverageTypeMedical), Nothing)
				.ListItems.Add(-1, Nothing, "Prescription", Nothing, Nothing, 0, False, True, CStr(CoverageTypes.ngCoverageTypePrescription), Nothing)
				.ListItems.Add(-1, Nothing, "Workers Comp", Nothing, Nothing, 0, False, True, CStr(CoverageTypes.ngCoverageTypeWorkmens), Nothing)
				' Raises the combo's click processing once the list has been rebuilt.
				.DoClick()
			End With
		Else
			lblLabel(24).Visible = False
			cboCoverage.Visible = False
		End If
	End Sub


	''' <summary>
	''' Looks up the payer's web_site column and stores a usable URL in msWebSite. It returns True
	''' only when exactly one payer row comes back and its value is not blank. Every other outcome,
	''' including an error, leaves the result False and msWebSite empty, because both are reset
	''' before the query.
	''' </summary>
	Private Function DoesPayerWebsiteExist() As Boolean
		Dim iRetVal As Short
		Dim iRowCount As Integer
		Dim sWebsiteArray(,) As String
		Dim clsTransaction As New Epm.Components.Odbc.MITAREXTransType
		On Error GoTo ErrorHandler
		DoesPayerWebsiteExist = False
		msWebSite = vbNullString
		With clsTransaction
			.Init()
			.Trans = "select"
			.Table = "payer_mstr"
			.Columns = "payer_web_site"
			' Single quotes in the payer ID are doubled so a value such as O'Neil stays inside the
			' SQL string literal.
			.Where = "where payer_id = '" & Replace(msPayerID, "'", "''") & "'"
		End With
		iRetVal = mcMisc.Process((mcODBC.DBLoadArray(clsTransaction, sWebsiteArray, iRetVal, iRowCount, Nothing)))
		If iRowCount = 1 Then
			' The loaded array is read at (1, 1), the first column of the single returned row.
			If Trim(sWebsiteArray(1, 1)) <> vbNullString Then
				msWebSite = Trim(sWebsiteArray(1, 1)).ToLower
				If msWebSite.StartsWith("http://") = False And msWebSite.StartsWith("https://") = False Then
					msWebSite = "http://" & msWebSite
				End If
				DoesPayerWebsiteExist = True
			End If
		End If
ExitHandler:
		clsTransaction = Nothing
		Exit Function
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "DoesPayerWebsiteExist")
		GoTo ExitHandler
	End Function

	''' <summary>
	''' Opens the authorization at row iIndex of mclstAuths. Column 0 holds the record ID and column
	''' 3 the code that the delete prompt shows to the user. ReferralFlag False separates
	''' authorizations from referrals in the shared maintenance class.
	''' </summary>
	Private Sub OpenAuthMaint(ByRef iIndex As Short)
		Dim clsAuth As New Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
		On Error GoTo ErrorHandler
		With clsAuth
			.ReferralFlag = False
			.InsuredPersonID = msPersonID
			.PersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.EncounterID = msEncounterID
			.OpenAuthMaintenance(mclstAuths.TextMatrix(iIndex, 0, Nothing), mclstAuths.TextMatrix(iIndex, 3, Nothing))
		End With

		' Reloads the authorization list after maintenance returns so that changes made in it show
		' here.
		SQL(SQLCallTypes.ngSQLGetAuthorizations)

ExitHandler:
		clsAuth = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "OpenAuthMaint")
		GoTo ExitHandler
	End Sub

	Private Sub OpenRefMaint(ByRef iIndex As Short)
		Dim clsRef As New Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
		On Error GoTo ErrorHandler
		With clsRef
			.ReferralFlag = True
			.InsuredPersonID = msPersonID
			.PersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.EncounterID = msEncounterID
			.OpenAuthMaintenance(mclstRefs.TextMatrix(iIndex, 0, Nothing), mclstRefs.TextMatrix(iIndex, 3, Nothing))
		End With
		SQL(SQLCallTypes.ngSQLGetReferrals)
ExitHandler:
		clsRef = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "OpenRefMaint")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' BenefitInfoID is left empty so the dialog starts a new record. The dialog runs in encounter
	''' mode exactly when the form carries an encounter ID.
	''' </summary>
	Private Sub NewEligibilityBenefit()
		Dim clsEligibilityBenefit As New frmEligibilityBenefitInfo(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

		On Error GoTo ErrorHandler
		If meMode = InsListMode.ngModeNew Then
			mbPresaveNewIns = True
			cmdOK_Click(cmdOK, New EventArgs)
			' An empty msPersonPayerID after the OK handler means the new insurance was not saved,
			' and a benefit record cannot be attached to it, so the method stops.
			If msPersonPayerID = vbNullString Then
				GoTo ExitHandler
			End If
		End If
		With clsEligibilityBenefit
			.InsuredPersonID = msPersonID
			.PatientPersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.BenefitInfoID = vbNullString
			.EncounterID = msEncounterID
			If msEncounterID <> String.Empty Then
				.EncounterMode = True
			Else
				.EncounterMode = False
			End If
			' ShowDialog is modal, so the list reload below runs only after the user closes the
			' dialog.
			clsEligibilityBenefit.ShowDialog()
		End With
		SQL(SQLCallTypes.ngSQLGetEligibilityBenefit)
ExitHandler:
		clsEligibilityBenefit = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "NewEligibilityBenefit")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' The row is taken from mclstEligibilityBenefit.ListIndex, the list's current selection, and
	''' the iIndex argument is not used.
	''' </summary>
	Private Sub OpenEligibilityBenefit(ByRef iIndex As Short)
		Dim clsEligibilityBenefit As New frmEligibilityBenefitInfo(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

		On Error GoTo ErrorHandler
		With clsEligibilityBenefit
			.InsuredPersonID = msPersonID
			.PatientPersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.BenefitInfoID = mclstEligibilityBenefit.TextMatrix(mclstEligibilityBenefit.ListIndex, 0, Nothing)
			If msEncounterID <> String.Empty Then
				.EncounterMode = True
			Else
				.EncounterMode = False
			End If
			' AndAlso skips the practice preference lookup when patient responsibility is off.
			' With the flag on and the preference equal to "Y" (any case or padding), the
			' encounter comes from column 24 of the selected row instead of the form's own
			' encounter.
			If mbPatResponsibiltyEnabled AndAlso mcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PatResponsibilityEligBenefitPref, False).ToString.Trim.ToUpper = "Y" Then
				.EncounterID = mclstEligibilityBenefit.TextMatrix(mclstEligibilityBenefit.ListIndex, 24, Nothing)
			Else
				.EncounterID = msEncounterID
			End If
			clsEligibilityBenefit.ShowDialog()
		End With
		SQL(SQLCallTypes.ngSQLGetEligibilityBenefit)
ExitHandler:
		clsEligibilityBenefit = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "OpenEligibilityBenefit")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' Follows the same presave, dialog and reload sequence as NewEligibilityBenefit, using the
	''' financial info dialog with an empty FinancialInfoID.
	''' </summary>
	Private Sub NewFinancialnfo()
		Dim clseligfinancial As New frmFinancialInfo(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

		On Error GoTo ErrorHandler
		If meMode = InsListMode.ngModeNew Then
			mbPresaveNewIns = True
			cmdOK_Click(cmdOK, New EventArgs)
			If msPersonPayerID = vbNullString Then
				GoTo ExitHandler
			End If
		End If
		With clseligfinancial
			.InsuredPersonID = msPersonID
			.PatientPersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.FinancialInfoID = vbNullString
			.EncounterID = msEncounterID
			If msEncounterID <> String.Empty Then
				.EncounterMode = True
			Else
				.EncounterMode = False
			End If
			clseligfinancial.ShowDialog()
		End With

		SQL(SQLCallTypes.ngSQLGetFinanacialInfo)
ExitHandler:
		clseligfinancial = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "NewFinancialInfo")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' As with OpenEligibilityBenefit, the selected row comes from the list's ListIndex, and the
	''' per-row encounter ID comes from column 21.
	''' </summary>
	Private Sub OpenFinancialnfo(ByRef iIndex As Short)
		Dim clseligfinancial As New frmFinancialInfo(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcLicense, mcSecurity, mcSigEvents)

		On Error GoTo ErrorHandler
		With clseligfinancial
			.InsuredPersonID = msPersonID
			.PatientPersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.FinancialInfoID = mclstFinancialInfo.TextMatrix(mclstFinancialInfo.ListIndex, 0, Nothing)
			If msEncounterID <> String.Empty Then
				.EncounterMode = True
			Else
				.EncounterMode = False
			End If

			If mbPatResponsibiltyEnabled AndAlso mcODBC.GetPracticePref(Epm.Components.App.PreferenceKeyID.PatResponsibilityFinInfoPref, False).ToString.Trim.ToUpper = "Y" Then
				.EncounterID = mclstFinancialInfo.TextMatrix(mclstFinancialInfo.ListIndex, 21, Nothing)
			Else
				.EncounterID = msEncounterID
			End If
			clseligfinancial.ShowDialog()
		End With
		SQL(SQLCallTypes.ngSQLGetFinanacialInfo)
ExitHandler:
		clseligfinancial = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "OpenFinancialInfo")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' Builds the menu, waits for the choice, then acts on it. The condition for New holds even for
	''' an empty list, while Open and Delete need at least one row. The constants 1 to 3 must follow
	''' the AddItem order, so reordering the items without renumbering them would run the wrong
	''' action.
	''' </summary>
	Private Sub ShowAuthsPopupMenu(ByRef bButton As Boolean)
		Dim clsMenu As New Epm.Components.PopupMenu.MITAREXPopupMenuList
		Dim iAnswer As Short
		Const iAuthMenu_New As Short = 1
		Const iAuthMenu_Open As Short = 2
		Const iAuthMenu_Del As Short = 3

		With clsMenu
			.AddItem("New Authorization...", 0, True, mclstAuths.ListCount >= 0, False)
			.AddItem("Open Authorization...", 0, True, mclstAuths.ListCount > 0, False)
			.AddItem("Delete Authorization", 0, True, mclstAuths.ListCount > 0, False)
			.Refresh()

			' When called from the menu button, the popup is anchored to cmdMenu(1). A context
			' call passes Nothing instead.
			If bButton Then
				iAnswer = .PopupMenu(2, cmdMenu(1))
			Else
				iAnswer = .PopupMenu(2, Nothing)
			End If
		End With

		' Any answer outside 1 to 3 does nothing, such as a dismissed menu.
		Select Case iAnswer
			Case iAuthMenu_New
				NewAuthMaint()
			Case iAuthMenu_Open
				OpenAuthMaint(mclstAuths.ListIndex)
			Case iAuthMenu_Del
				DeleteAuthMaint(mclstAuths.ListIndex)
		End Select
		' Destroy is reached on every path because the menu handling has no error handler that
		' could jump past it.
		clsMenu.Destroy()
		clsMenu = Nothing
	End Sub

	''' <summary>
	''' Mirrors ShowAuthsPopupMenu for referrals, anchored to cmdMenu(5).
	''' </summary>
	Private Sub ShowRefsPopupMenu(ByRef bButton As Boolean)
		Dim clsMenu As New Epm.Components.PopupMenu.MITAREXPopupMenuList
		Dim iAnswer As Short
		Const iRefMenu_New As Short = 1
		Const iRefMenu_Open As Short = 2
		Const iRefMenu_Del As Short = 3

		With clsMenu

			.AddItem("New Referral...", 0, True, mclstRefs.ListCount >= 0, False)

			.AddItem("Open Referral...", 0, True, mclstRefs.ListCount > 0, False)
			.AddItem("Delete Referral", 0, True, mclstRefs.ListCount > 0, False)
			.Refresh()

			If bButton Then
				iAnswer = .PopupMenu(2, cmdMenu(5))
			Else
				iAnswer = .PopupMenu(2, Nothing)
			End If
		End With

		Select Case iAnswer
			Case iRefMenu_New
				NewRefsMaint()
			Case iRefMenu_Open
				OpenRefMaint(mclstRefs.ListIndex)
			Case iRefMenu_Del
				DeleteRefsMaint(mclstRefs.ListIndex)
		End Select
		clsMenu.Destroy()
		clsMenu = Nothing
	End Sub
	Private Sub ShowEligibilityBenefitPopupMenu(ByRef bButton As Boolean)
		Dim clsMenu As New Epm.Components.PopupMenu.MITAREXPopupMenuList
		Dim iAnswer As Short
		Const iEligibilityBenefitMenu_New As Short = 1
		Const iEligibilityBenefitMenu_Open As Short = 2

		With clsMenu
			' Both items are also gated on security permissions. The non-short-circuit And means
			' CheckOperation runs even when the row-count test is already false.
			.AddItem("New ...", 0, True, mclstEligibilityBenefit.ListCount >= 0 And mcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.InsuranceEligibilityBenefitAddPerm), False)
			.AddItem("Open ...", 0, True, mclstEligibilityBenefit.ListCount > 0 And mcSecurity.CheckOperation(Epm.Components.Security.PermPosOperation.InsuranceEligibilityBenefitViewPerm), False)
			.Refresh()

			If bButton Then
				iAnswer = .PopupMenu(2, cmdMenu(6))
			Else
				iAnswer = .PopupMenu(2, Nothing)
			End If
		End With

		Select Case iAnswer
			Case iEligibilityBenefitMenu_New
				NewEligibilityBenefit()
			Case iEligibilityBenefitMenu_Open
				OpenEligibilityBenefit(mclstEligibilityBenefit.ListIndex)
		End Select
		clsMenu.Destroy()
		clsMenu = Nothing
	End Sub


	''' <summary>
	''' Offers only New and Open, with no delete choice, anchored to cmdMenu(7).
	''' </summary>
	Private Sub ShowFinancialnfoPopupMenu(ByRef bButton As Boolean)
		Dim clsMenu As New Epm.Components.PopupMenu.MITAREXPopupMenuList
		Dim iAnswer As Short
		Const iFinancialInfoMenu_New As Short = 1
		Const iFinancialInfoMenu_Open As Short = 2

		With clsMenu
			.AddItem("New ...", 0, True, mclstFinancialInfo.ListCount >= 0, False)
			.AddItem("Open ...", 0, True, mclstFinancialInfo.ListCount > 0, False)
			.Refresh()

			If bButton Then
				iAnswer = .PopupMenu(2, cmdMenu(7))
			Else
				iAnswer = .PopupMenu(2, Nothing)
			End If
		End With

		Select Case iAnswer
			Case iFinancialInfoMenu_New
				NewFinancialnfo()
			Case iFinancialInfoMenu_Open
				OpenFinancialnfo(mclstFinancialInfo.ListIndex)
		End Select
		clsMenu.Destroy()
		clsMenu = Nothing
	End Sub


	''' <summary>
	''' Passing Nothing for both the ID and the code opens referral maintenance for a new entry. The
	''' presave step runs first when the insurance itself is still new.
	''' </summary>
	Private Sub NewRefsMaint()
		Dim clsRefs As New Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)

		On Error GoTo ErrorHandler
		If meMode = InsListMode.ngModeNew Then
			mbPresaveNewIns = True
			cmdOK_Click(cmdOK, New EventArgs)
			If msPersonPayerID = vbNullString Then
				GoTo ExitHandler
			End If
		End If

		With clsRefs
			.ReferralFlag = True
			.InsuredPersonID = msPersonID
			.PersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.EncounterID = msEncounterID
			.OpenAuthMaintenance(Nothing, Nothing)
		End With
		SQL(SQLCallTypes.ngSQLGetReferrals)
ExitHandler:
		clsRefs = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "NewRefsMaint")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' Nothing is deleted unless the user answers OK to a prompt naming the code from column 3. On
	''' Cancel the list is not reloaded.
	''' </summary>
	Private Sub DeleteRefsMaint(ByRef iIndex As Short)
		Dim clsAuths As New Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)

		On Error GoTo ErrorHandler
		If mcMisc.ShowMessageBox("Confirm delete of the referral code " & mclstRefs.TextMatrix(iIndex, 3, Nothing) & "?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "") = MsgBoxResult.Ok Then
			With clsAuths
				.EncounterID = msEncounterID
				.ReferralFlag = True
				' The delete gets the record ID from column 0, the form itself and all the shared
				' person and payer IDs, and ReferralFlag True marks the record as a referral.
				.DeleteAuthCodeID(mclstRefs.TextMatrix(iIndex, 0, Nothing), Me, msPatientPersonID, msPersonID, msPayerID, msPersonPayerID, mclstRefs.TextMatrix(iIndex, 3, Nothing))
			End With
			SQL(SQLCallTypes.ngSQLGetReferrals)
		End If
ExitHandler:
		clsAuths = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteRefsMaint")
		GoTo ExitHandler
	End Sub

	Private Sub NewAuthMaint()
		Dim clsAuths As New Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
		On Error GoTo ErrorHandler
		If meMode = InsListMode.ngModeNew Then
			mbPresaveNewIns = True
			cmdOK_Click(cmdOK, New EventArgs)
			If msPersonPayerID = vbNullString Then
				GoTo ExitHandler
			End If
		End If

		With clsAuths
			.ReferralFlag = False
			.InsuredPersonID = msPersonID
			.PersonID = msPatientPersonID
			.PayerID = msPayerID
			.PersonPayerID = msPersonPayerID
			.EncounterID = msEncounterID
			.OpenAuthMaintenance(Nothing, Nothing)
		End With
		SQL(SQLCallTypes.ngSQLGetAuthorizations)
ExitHandler:
		clsAuths = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "NewAuthMaint")
		GoTo ExitHandler
	End Sub

	''' <summary>
	''' Same as DeleteRefsMaint except that msCOB is passed as COBAuthRef and ReferralFlag is False.
	''' </summary>
	Private Sub DeleteAuthMaint(ByRef iIndex As Short)
		Dim clsAuths As New Epm.Components.Insurance.AuthMaint.MITAREXAuthorizations(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
		On Error GoTo ErrorHandler
		If mcMisc.ShowMessageBox("Confirm delete of the authorization code " & mclstAuths.TextMatrix(iIndex, 3, Nothing) & "?", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "") = MsgBoxResult.Ok Then
			With clsAuths
				.COBAuthRef = msCOB
				.EncounterID = msEncounterID
				.ReferralFlag = False
				.DeleteAuthCodeID(mclstAuths.TextMatrix(iIndex, 0, Nothing), Me, msPatientPersonID, msPersonID, msPayerID, msPersonPayerID, mclstAuths.TextMatrix(iIndex, 3, Nothing))
			End With
			SQL(SQLCallTypes.ngSQLGetAuthorizations)
		End If
ExitHandler:
		clsAuths = Nothing
		Exit Sub
ErrorHandler:
		mcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteAuthMaint")
		GoTo ExitHandler
	End Sub

    ''' <summary>
    ''' Column that currently shows a sort picture in lstEligibility, so the picture can be cleared
    ''' when another column is sorted.
    ''' </summary>
    Private f As Short

	''' <summary>
	''' Toggles the eligibility sort. A missing vReset counts as False. Ordinary clicks on column 0
	''' or below change nothing. Clicking column 3 once sorts it ascending and sets f to 3, and a
	''' second click flips it to descending. A third click sees a picture that is not pSortAsc and
	''' sorts ascending again.
	''' </summary>
	Private Sub SortList(ByRef ColNum As Short, Optional ByRef vReset As Object = Nothing)
		If IsNothing(vReset) Then vReset = False

		System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
		With lstEligibility
			.Refresh()
			' A reset always sorts descending on mclstElig.SortColumn(2), whatever ColNum is, but
			' still puts the descending picture on ColNum and records it in f.
			If vReset Then
				.ColumnPicture(f) = Nothing
				.SortDependents(-1, mclstElig.SortColumn(2), ListBoxSort.sortDescending, False, "")
				.ColumnPicture(ColNum) = pSortDesc
				f = ColNum
			Else
				If ColNum > 0 Then
					' Only a column already showing the ascending picture flips to descending. In
					' that case f keeps its value because it is the same column.
					If .ColumnPicture(ColNum).Equals(pSortAsc) Then
						.SortDependents(-1, mclstElig.SortColumn(ColNum), ListBoxSort.sortDescending, False, "")
						.ColumnPicture(ColNum) = pSortDesc
					Else
						' The previous column's picture is removed before the new sort, so only
						' one header shows an arrow at a time.
						.ColumnPicture(f) = Nothing
						.SortDependents(-1, mclstElig.SortColumn(ColNum), ListBoxSort.sortAscending, False, "")
						.ColumnPicture(ColNum) = pSortAsc
						f = ColNum
					End If
				End If
			End If
		End With
		' With no error handler, an exception during sorting leaves the wait cursor set.
		System.Windows.Forms.Cursor.Current = Cursors.Default
	End Sub

End Class
