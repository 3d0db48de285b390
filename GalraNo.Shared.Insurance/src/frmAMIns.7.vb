' Sets up the insurance form's button and picture images, its window icon, input behaviour for the
' contact phone fields and its tab order, and it handles events for the country, county, MSP,
' coverage and copay combo boxes. Most combo handlers send Change, CloseUp and Leave to that
' combo's ClickEvent handler, which registers a click action with mcEventSettings and sets
' mbDirty. The copay combos also filter keystrokes and reformat their text on Leave. The country
' and county handlers have no Handles clause, so they run only once AddHandler attaches them to
' their controls.
Imports GalraNo.Epm.Components
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Win32 DestroyIcon, used to free the icon handle that Bitmap.GetHicon creates.
	''' Icon.FromHandle does not take ownership of that handle, so disposing the Icon does not free
	''' it.
	''' </summary>
	Private Declare Function DestroyIconHandle Lib "user32" Alias "DestroyIcon" (ByVal hIcon As IntPtr) As Boolean

	''' <summary>
	''' Runs the shared form defaults, then gives each button and picture box its image key, builds
	''' the form icon and registers the contact-field input rules.
	''' </summary>
	Private Sub FormUseObjects()

		mcMisc.SetFormDefaults(Me, True)

		Images.MITAREXImages.SetupCommandButton(cmdOK, "")
		Images.MITAREXImages.SetupCommandButton(cmdCancel, "")
		Images.MITAREXImages.SetupCommandButton(cmdDrill, "")
		' The eight menu buttons at indices 0 through 7 all use the same MENU image key.
		Images.MITAREXImages.SetupCommandButton(cmdMenu(0), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(1), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(2), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(3), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(4), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(5), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(6), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdMenu(7), "MENU")
		Images.MITAREXImages.SetupCommandButton(cmdWhoWhen, "WHOWHEN")

		' The two arrays are ordered in opposite directions: index 0 is the outer move in
		' cmdPromote (UPALL) but the single-step move in cmdDemote (DOWN).
		Images.MITAREXImages.SetupCommandButton(cmdPromote(0), "UPALL")
		Images.MITAREXImages.SetupCommandButton(cmdPromote(1), "UP")
		Images.MITAREXImages.SetupCommandButton(cmdDemote(0), "DOWN")
		Images.MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWNALL")

		Images.MITAREXImages.SetupImage(pSortAsc, "LISTSORTASC")
		Images.MITAREXImages.SetupImage(pSortDesc, "LISTSORTDESC")
		Images.MITAREXImages.SetupImage(pLeafSmall, "LEAFSMALL")

		Images.MITAREXImages.SetupImage(imgBCBS, "")
		' GetHicon makes a new unmanaged icon from the picture's image. The cast fails if that
		' image is not a Bitmap.
		Dim hIcon As IntPtr = (CType(Me.imgBCBS.Image, System.Drawing.Bitmap)).GetHicon
		Using tmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
			' The form gets a clone, so it keeps a usable icon after the temporary wrapper is
			' disposed and the raw handle is destroyed below. Destroying the handle before this
			' clone would leave nothing to copy.
			Me.Icon = CType(tmpIcon.Clone(), System.Drawing.Icon)
		End Using
		' Releases the GetHicon handle. The Using block only disposes the wrapper, so without this
		' call each run of this method would leak one handle.
		DestroyIconHandle(hIcon)


		With mcEventSettings

			' Phone and fax share the phone-loading action. The extension gets only the numeric
			' action.
			.UseObject(txtContactPhone, EventSettings.EventAction.ngEALoadPhone, Nothing)
			.UseObject(txtContactFax, EventSettings.EventAction.ngEALoadPhone, Nothing)
			.UseObject(txtContactExt, EventSettings.EventAction.Numeric, Nothing)

		End With

	End Sub

	''' <summary>
	''' Each control is passed in turn to SetToTopTabIndex, so the order of these calls decides the
	''' tab order. Cancel and OK come first in the listing and the plan name comes last. Inserting a
	''' control means choosing its place in this list relative to its neighbours.
	''' </summary>
	Private Sub SetTabOrder()
		SetToTopTabIndex(cmdCancel)
		SetToTopTabIndex(cmdOK)
		SetToTopTabIndex(cboCoverage)
		SetToTopTabIndex(cboMSP)
		SetToTopTabIndex(txtMediGap)
		SetToTopTabIndex(txtMAID)
		SetToTopTabIndex(txtTPLcode)
		SetToTopTabIndex(txtBCBSPlanCode)
		SetToTopTabIndex(_txtInsCardName_3)
		SetToTopTabIndex(_txtInsCardName_2)
		SetToTopTabIndex(_txtInsCardName_1)
		SetToTopTabIndex(_txtInsCardName_0)
		SetToTopTabIndex(chkCopayExempt)
		SetToTopTabIndex(txtOverridePatCopay)
		SetToTopTabIndex(cboOverridePatCopay)
		SetToTopTabIndex(txtOverridePolNbr)
		SetToTopTabIndex(txtEncounterCopayAmt)
		SetToTopTabIndex(cboEncounterCopayAmt)

		' Only one copay and deductible group is ordered: the practice-level controls when
		' mbPractLevelInsContract is set, otherwise the plan-level controls.
		If mbPractLevelInsContract Then
			SetToTopTabIndex(chkPracVerify)
			SetToTopTabIndex(chkPracReferral)
			SetToTopTabIndex(chkPracPrecert)
			SetToTopTabIndex(chkPracNotify)
			SetToTopTabIndex(txtPracDeductible)
			SetToTopTabIndex(txtPracCopayPercent)
			SetToTopTabIndex(txtPracCoPay)
			SetToTopTabIndex(cboPracCopayAmt)
			' Option index 1 is placed before index 0, in the same way as optCopayType below.
			SetToTopTabIndex(optPracCopayType(1))
			SetToTopTabIndex(optPracCopayType(0))
		Else
			SetToTopTabIndex(txtDeductible)
			SetToTopTabIndex(txtCopayPercent)
			SetToTopTabIndex(txtCoPay)
			SetToTopTabIndex(cboCopay)
			SetToTopTabIndex(optCopayType(1))
			SetToTopTabIndex(optCopayType(0))
		End If

		SetToTopTabIndex(txtNote)
		SetToTopTabIndex(txtActivateDate)
		SetToTopTabIndex(chkPrimary)
		SetToTopTabIndex(txtExpDate)
		SetToTopTabIndex(txtEffDate)
		SetToTopTabIndex(chkActive)
		SetToTopTabIndex(chkReferral)
		SetToTopTabIndex(chkPrecert)
		SetToTopTabIndex(chkVerify)
		SetToTopTabIndex(chkNotify)
		SetToTopTabIndex(chkEmployer)
		SetToTopTabIndex(txtEmail)
		SetToTopTabIndex(cboSigSource)
		SetToTopTabIndex(txtContactFax)
		SetToTopTabIndex(txtContactExt)
		SetToTopTabIndex(txtContactPhone)
		SetToTopTabIndex(txtContact_Middle)
		SetToTopTabIndex(txtContact_First)
		SetToTopTabIndex(txtContact_Last)
		SetToTopTabIndex(cboCounty)
		SetToTopTabIndex(cboCountry)
		SetToTopTabIndex(txtZip)
		SetToTopTabIndex(cboState)
		SetToTopTabIndex(txtCity)
		SetToTopTabIndex(txtAddress2)
		SetToTopTabIndex(txtAddress1)
		SetToTopTabIndex(txtGroupNbr)
		SetToTopTabIndex(txtGroupName)
		SetToTopTabIndex(txtPolicyNbr)
		SetToTopTabIndex(txtPlanNbr)
		SetToTopTabIndex(txtPlanName)
	End Sub


	''' <summary>
	''' Treats typing in the box the same as picking an item.
	''' </summary>
	Private Sub cboCountry_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		cboCountry_ClickEvent(cboCountry, New System.EventArgs())
	End Sub
	''' <summary>
	''' Every Change, CloseUp and Leave of this combo ends up here, so even tabbing through it
	''' without changing anything sets mbDirty.
	''' </summary>
	Private Sub cboCountry_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		With mcEventSettings
			.UseObject(cboCountry, EventSettings.EventAction.ngEAClickCombo, Nothing)
		End With

		mbDirty = True
	End Sub
	Private Sub cboCountry_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		'code added to bring combo box value immediate after selection
		cboCountry_ClickEvent(cboCountry, New System.EventArgs())
		'ending of code changes
	End Sub
	''' <summary>
	''' Only the Down arrow gets the special action. Other keys are left to the control's default
	''' handling.
	''' </summary>
	Private Sub cboCountry_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			With mcEventSettings
				.UseObject(cboCountry, EventSettings.EventAction.ngEADownArrowCombo, Nothing)
			End With
		End If
	End Sub
	''' <summary>
	''' Takes the text after the click handling but before the lost-focus action, which receives
	''' "ml_country" and may alter the box. The captured text is then searched for again so the
	''' entry the user typed is reselected.
	''' </summary>
	Private Sub cboCountry_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		'code added to bring combo box value immediate after selection
		cboCountry_ClickEvent(cboCountry, New System.EventArgs())
		'ending of code changes
		Dim txt As String = cboCountry.CtlText
		With mcEventSettings
			.UseObject(cboCountry, EventSettings.EventAction.ngEALostFocusStateCombo, "ml_country")
		End With

		' An empty string equals vbNullString in a VB string comparison, so an empty box skips the
		' search.
		If txt <> vbNullString Then
			Call mcMisc.ComboFindString(cboCountry, txt, Nothing)
		End If

		' Called last so that the zip helper sees the country value only after the combo has
		' settled.
		mcZip.CountryLostFocus()

	End Sub
	Private Sub cboCounty_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		cboCounty_ClickEvent(cboCounty, New System.EventArgs())
	End Sub
	''' <summary>
	''' Like the country handler, this is reached from Change, CloseUp and Leave and always marks
	''' the form dirty.
	''' </summary>
	Private Sub cboCounty_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		With mcEventSettings
			.UseObject(cboCounty, EventSettings.EventAction.ngEAClickCombo, Nothing)
		End With

		mbDirty = True
	End Sub
	Private Sub cboCounty_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		'code added to bring combo box value immediate after selection
		cboCounty_ClickEvent(cboCounty, New System.EventArgs())
		'ending of code changes
	End Sub
	Private Sub cboCounty_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			With mcEventSettings
				.UseObject(cboCounty, EventSettings.EventAction.ngEADownArrowCombo, Nothing)
			End With
		End If
	End Sub
	''' <summary>
	''' Same sequence as the country Leave, with "ml_county" as the lookup argument and no
	''' zip-helper call at the end.
	''' </summary>
	Private Sub cboCounty_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		'code added to bring combo box value immediate after selection
		cboCounty_ClickEvent(cboCounty, New System.EventArgs())
		'ending of code changes
		Dim txt As String = cboCounty.CtlText
		With mcEventSettings
			.UseObject(cboCounty, EventSettings.EventAction.ngEALostFocusStateCombo, "ml_county")
		End With

		If txt <> vbNullString Then
			Call mcMisc.ComboFindString(cboCounty, txt, Nothing)
		End If

	End Sub
	''' <summary>
	''' Coverage only marks the form dirty. It registers no click action with mcEventSettings.
	''' </summary>
	Private Sub cboCoverage_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCoverage.ClickEvent
		mbDirty = True
	End Sub
	''' <summary>
	''' MSP is wired through Handles clauses, unlike the country and county handlers.
	''' </summary>
	Private Sub cboMSP_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMSP.Change
		cboMSP_ClickEvent(cboMSP, New System.EventArgs())
	End Sub
	Private Sub cboMSP_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMSP.ClickEvent
		With mcEventSettings
			.UseObject(cboMSP, EventSettings.EventAction.ngEAClickCombo, Nothing)
		End With

		mbDirty = True
	End Sub
	Private Sub cboMSP_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMSP.CloseUp
		'code added to bring combo box value immediate after selection
		cboMSP_ClickEvent(cboMSP, New System.EventArgs())
		'ending of code changes
	End Sub
	Private Sub cboMSP_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboMSP.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			With mcEventSettings
				.UseObject(cboMSP, EventSettings.EventAction.ngEADownArrowCombo, Nothing)
			End With
		End If
	End Sub
	''' <summary>
	''' On Leave, MSP runs only the click handling, with no lost-focus lookup or reselection.
	''' </summary>
	Private Sub cboMSP_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMSP.Leave
		'code added to bring combo box value immediate after selection
		cboMSP_ClickEvent(cboMSP, New System.EventArgs())
		'ending of code changes

	End Sub
	Private Sub cboPracCopayAmt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPracCopayAmt.Change
		cboPracCopayAmt_ClickEvent(cboPracCopayAmt, New System.EventArgs())
	End Sub
	Private Sub cboPracCopayAmt_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPracCopayAmt.ClickEvent
		With mcEventSettings
			.UseObject(cboPracCopayAmt, EventSettings.EventAction.ngEAClickCombo, Nothing)
		End With

		mbDirty = True
	End Sub
	Private Sub cboPracCopayAmt_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPracCopayAmt.CloseUp
		'code added to bring combo box value immediate after selection
		cboPracCopayAmt_ClickEvent(cboPracCopayAmt, New System.EventArgs())
		'ending of code changes
	End Sub
	''' <summary>
	''' Filters keys so the box takes only amounts. Digits, numpad digits and the decimal keys are
	''' allowed until the text reaches 12 characters. Tab, Backspace, Home, Delete, Shift and End
	''' pass through. Any other key, including the Up, Left and Right arrows, is swallowed.
	''' </summary>
	Private Sub cboPracCopayAmt_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPracCopayAmt.KeyDownEvent
		Select Case eventArgs.KeyCode

			Case System.Windows.Forms.Keys.Down
				With mcEventSettings
					.UseObject(cboPracCopayAmt, EventSettings.EventAction.ngEADownArrowCombo, Nothing)
				End With
			Case System.Windows.Forms.Keys.D0, System.Windows.Forms.Keys.D1, System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.D3, System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.D5, System.Windows.Forms.Keys.D6, System.Windows.Forms.Keys.D7, System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0, System.Windows.Forms.Keys.NumPad1, System.Windows.Forms.Keys.NumPad2, System.Windows.Forms.Keys.NumPad3, System.Windows.Forms.Keys.NumPad4, System.Windows.Forms.Keys.NumPad5, System.Windows.Forms.Keys.NumPad6, System.Windows.Forms.Keys.NumPad7, System.Windows.Forms.Keys.NumPad8, System.Windows.Forms.Keys.NumPad9, System.Windows.Forms.Keys.Decimal, System.Windows.Forms.Keys.OemPeriod
				' Example: "12345678.90" has 11 characters, so one more digit is accepted; once
				' the text is 12 characters long, every further digit or decimal point is blocked.
				If Len(cboPracCopayAmt.Text) = 12 Then
					eventArgs.SuppressKeyPress = True
					eventArgs.Handled = True
				End If

			' This case is empty on purpose, so these keys reach the control unchanged.
			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Home, System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Shift, System.Windows.Forms.Keys.End

			Case Else
				eventArgs.SuppressKeyPress = True
				eventArgs.Handled = True

		End Select
	End Sub
	''' <summary>
	''' After the click handling, numeric text is rewritten in the ngCurrencyLarge format, and
	''' anything else is cleared. An empty box fails IsNumeric and stays empty, and "abc" becomes
	''' empty.
	''' </summary>
	Private Sub cboPracCopayAmt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPracCopayAmt.Leave
		'code added to bring combo box value immediate after selection
		cboPracCopayAmt_ClickEvent(cboPracCopayAmt, New System.EventArgs())
		'ending of code changes
		If IsNumeric(Trim(cboPracCopayAmt.Text)) Then
			' IsNumeric checks the trimmed text, but the untrimmed text is what gets formatted.
			cboPracCopayAmt.Text = VB6.Format(cboPracCopayAmt.Text, ngCurrencyLarge)
		Else
			cboPracCopayAmt.Text = vbNullString
		End If
	End Sub
	''' <summary>
	''' Typing in the plan-level copay box counts as a selection and marks the form dirty.
	''' </summary>
	Private Sub cboCopay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCopay.Change
		cboCopay_ClickEvent(cboCopay, New System.EventArgs())
	End Sub
	Private Sub cboCopay_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCopay.ClickEvent
		With mcEventSettings
			.UseObject(cboCopay, EventSettings.EventAction.ngEAClickCombo, Nothing)
		End With

		mbDirty = True
	End Sub
	Private Sub cboCopay_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCopay.CloseUp
		'code added to bring combo box value immediate after selection
		cboCopay_ClickEvent(cboCopay, New System.EventArgs())
		'ending of code changes
	End Sub
	''' <summary>
	''' Same key filter as the practice copay box: amount keys are allowed up to 12 characters, the
	''' listed editing keys pass through, and all other keys are suppressed.
	''' </summary>
	Private Sub cboCopay_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboCopay.KeyDownEvent
		Select Case eventArgs.KeyCode

			Case System.Windows.Forms.Keys.Down
				With mcEventSettings
					.UseObject(cboCopay, EventSettings.EventAction.ngEADownArrowCombo, Nothing)
				End With

			Case System.Windows.Forms.Keys.D0, System.Windows.Forms.Keys.D1, System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.D3, System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.D5, System.Windows.Forms.Keys.D6, System.Windows.Forms.Keys.D7, System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0, System.Windows.Forms.Keys.NumPad1, System.Windows.Forms.Keys.NumPad2, System.Windows.Forms.Keys.NumPad3, System.Windows.Forms.Keys.NumPad4, System.Windows.Forms.Keys.NumPad5, System.Windows.Forms.Keys.NumPad6, System.Windows.Forms.Keys.NumPad7, System.Windows.Forms.Keys.NumPad8, System.Windows.Forms.Keys.NumPad9, System.Windows.Forms.Keys.Decimal, System.Windows.Forms.Keys.OemPeriod
				If Len(cboCopay.Text) = 12 Then
					eventArgs.SuppressKeyPress = True
					eventArgs.Handled = True
				End If

			Case System.Windows.Forms.Keys.Tab, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Home, System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Shift, System.Windows.Forms.Keys.End

			Case Else
				eventArgs.SuppressKeyPress = True
				eventArgs.Handled = True

		End Select
	End Sub
	''' <summary>
	''' Same Leave rule as the practice copay box: numeric text is reformatted with ngCurrencyLarge,
	''' and anything else becomes empty.
	''' </summary>
	Private Sub cboCopay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCopay.Leave
		'code added to bring combo box value immediate after selection
		cboCopay_ClickEvent(cboCopay, New System.EventArgs())
		'ending of code changes
		If IsNumeric(Trim(cboCopay.Text)) Then
			cboCopay.Text = VB6.Format(cboCopay.Text, ngCurrencyLarge)
		Else
			cboCopay.Text = vbNullString
		End If

	End Sub
	''' <summary>
	''' The override copay combo follows the same pattern: Change and CloseUp go through its
	''' ClickEvent handler, which registers the click action and sets mbDirty.
	''' </summary>
	Private Sub cboOverridePatCopay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOverridePatCopay.Change
		cboOverridePatCopay_ClickEvent(cboOverridePatCopay, New System.EventArgs())
	End Sub
	Private Sub cboOverridePatCopay_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOverridePatCopay.ClickEvent
		With mcEventSettings
			.UseObject(cboOverridePatCopay, EventSettings.EventAction.ngEAClickCombo, Nothing)
		End With

		mbDirty = True
	End Sub
	Private Sub cboOverridePatCopay_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOverridePatCopay.CloseUp
		'code added to bring combo box value immediate after selection
		cboOverridePatCopay_ClickEvent(cboOverridePatCopay, New System.EventArgs())
		'ending of code changes
	End Sub

End Class
