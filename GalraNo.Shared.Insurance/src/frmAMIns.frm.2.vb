' Holds the caller's parameters for an insurance detail dialog (person, payer, mode, encounter
' copay and two address blocks) in private fields behind properties. Go checks those parameters
' and then shows the form modally, so every property Go checks must be set before Go is called.
' The second part of the class handles control events. Most edits set mbDirty; contact phone and
' plan name edits also set mbNameAddrPhoneDirty, but only while mbFormLoading is False. The amount
' boxes filter keystrokes and format currency when focus leaves, and ToggleActivation and
' TogglePrimary keep the active box, the primary box and the activate date consistent.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ZipCode
Imports System.Windows.Forms
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAMIns
	Inherits NGEPMBaseForm
	
	''' <summary>
	''' Write-only. If the caller never sets it, Go fills msPatientPersonID from msPersonID before
	''' showing the form.
	''' </summary>
	Public WriteOnly Property PatientPersonID() As String
		Set(ByVal Value As String)
			
			msPatientPersonID = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Required. Go refuses to show the form while msPersonID is Nothing or empty.
	''' </summary>
	Public WriteOnly Property PersonID() As String
		Set(ByVal Value As String)
			
			msPersonID = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Required. Go refuses to show the form while msPayerID is Nothing or empty.
	''' </summary>
	Public WriteOnly Property PayerID() As String
		Set(ByVal Value As String)
			
			msPayerID = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Required only when Mode is ngModeOpen. Go rejects that mode if this value is Nothing or
	''' empty.
	''' </summary>
	Public Property PersonPayerID() As String
		Get
			
			PersonPayerID = msPersonPayerID
			
		End Get
		Set(ByVal Value As String)
			
			msPersonPayerID = Value
			
		End Set
	End Property
	
	Public Property EncounterInd() As Boolean
		Get
			
			EncounterInd = mbEncounterInd
			
		End Get
		Set(ByVal Value As Boolean)
			
			mbEncounterInd = Value
			
		End Set
	End Property
	
	Public Property EncounterID() As String
		Get
			
			EncounterID = msEncounterID
			
		End Get
		Set(ByVal Value As String)
			
			msEncounterID = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Go rejects ngModeUndefined. ngModeOpen also needs PersonPayerID to be set.
	''' </summary>
	Public Property Mode() As InsListMode
		Get
			
			Mode = meMode
			
		End Get
		Set(ByVal Value As InsListMode)
			
			meMode = Value
			
		End Set
	End Property
	
	Public ReadOnly Property Status() As String
		Get
			
			Status = msStatus
			
		End Get
	End Property
	
	''' <summary>
	''' Read-only for callers. txtPlanName_Leave overwrites msPayerName with the plan name text, so
	''' after the user edits the plan name this returns the edited text.
	''' </summary>
	Public ReadOnly Property PayerName() As String
		Get
			
			PayerName = msPayerName
			
		End Get
	End Property
	
	Public WriteOnly Property EmpID() As String
		Set(ByVal Value As String)
			
			msEmpID = Value
			
		End Set
	End Property
	
	Public WriteOnly Property EmpName() As String
		Set(ByVal Value As String)
			
			msEmpName = Value
			
		End Set
	End Property
	
	''' <summary>
	''' The amount is kept as a String with no parsing or range check here.
	''' </summary>
	Public Property EncounterCopayAmt() As String
		Get
			
			EncounterCopayAmt = msEncounterCopayAmt
			
		End Get
		Set(ByVal Value As String)
			
			msEncounterCopayAmt = Value
			
		End Set
	End Property
	
	Public Property EncounterCopayExempt() As Boolean
		Get
			
			EncounterCopayExempt = mbEncounterCopayExempt
			
		End Get
		Set(ByVal Value As Boolean)
			
			mbEncounterCopayExempt = Value
			
		End Set
	End Property
	
	Public WriteOnly Property COB() As String
		Set(ByVal Value As String)
			
			msCOB = Value
			
		End Set
	End Property
	
	''' <summary>
	''' The Main* and RefAddr* properties below pass values straight to and from their fields, with
	''' no validation or trimming in either direction.
	''' </summary>
	Public Property MainAddress1() As String
		Get
			
			' -------------------------------------------------
			' return mailing address 1
			' -------------------------------------------------
			MainAddress1 = msMainAddress1
			
		End Get
		Set(ByVal Value As String)
			
			msMainAddress1 = Value
			
		End Set
	End Property
	
	Public Property MainAddress2() As String
		Get
			
			' -------------------------------------------------
			' return mailing address 2
			' -------------------------------------------------
			MainAddress2 = msMainAddress2
			
		End Get
		Set(ByVal Value As String)
			
			msMainAddress2 = Value
			
		End Set
	End Property
	
	Public Property MainCity() As String
		Get
			
			' -------------------------------------------------
			' return city of mailing address
			' -------------------------------------------------
			MainCity = msMainCity
			
		End Get
		Set(ByVal Value As String)
			
			msMainCity = Value
			
		End Set
	End Property
	
	Public Property MainState() As String
		Get
			
			' -------------------------------------------------
			' return state of mailing address
			' -------------------------------------------------
			MainState = msMainState
			
		End Get
		Set(ByVal Value As String)
			
			msMainState = Value
			
		End Set
	End Property
	
	Public Property MainZip() As String
		Get
			
			' -------------------------------------------------
			' return Zipcode of mailing address
			' -------------------------------------------------
			MainZip = msMainZip
			
		End Get
		Set(ByVal Value As String)
			
			msMainZip = Value
			
		End Set
	End Property
	
	Public Property MainCountry() As String
		Get
			
			' -------------------------------------------------
			' return country of mailing address
			' -------------------------------------------------
			MainCountry = msMainCountry
			
		End Get
		Set(ByVal Value As String)
			
			msMainCountry = Value
			
		End Set
	End Property
	
	Public Property MainCounty() As String
		Get
			
			' -------------------------------------------------
			' return county of mailing address
			' -------------------------------------------------
			MainCounty = msMainCounty
			
		End Get
		Set(ByVal Value As String)
			
			msMainCounty = Value
			
		End Set
	End Property
	
	''' <summary>
	''' These referral address properties mirror the Main* group one for one and also store values
	''' as given.
	''' </summary>
	Public Property RefAddrAddress1() As String
		Get
			
			' -------------------------------------------------
			' return referral address 1
			' -------------------------------------------------
			RefAddrAddress1 = msRefAddrAddress1
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrAddress1 = Value
			
		End Set
	End Property
	
	Public Property RefAddrAddress2() As String
		Get
			
			' -------------------------------------------------
			' return referral address 2
			' -------------------------------------------------
			RefAddrAddress2 = msRefAddrAddress2
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrAddress2 = Value
			
		End Set
	End Property
	
	Public Property RefAddrCity() As String
		Get
			
			' -------------------------------------------------
			' return city of referral address
			' -------------------------------------------------
			RefAddrCity = msRefAddrCity
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrCity = Value
			
		End Set
	End Property
	
	Public Property RefAddrState() As String
		Get
			
			' -------------------------------------------------
			' return state of referral address
			' -------------------------------------------------
			RefAddrState = msRefAddrState
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrState = Value
			
		End Set
	End Property
	
	Public Property RefAddrZip() As String
		Get
			
			' -------------------------------------------------
			' return Zipcode of referral address
			' -------------------------------------------------
			RefAddrZip = msRefAddrZip
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrZip = Value
			
		End Set
	End Property
	
	Public Property RefAddrCountry() As String
		Get
			
			' -------------------------------------------------
			' return country of referral address
			' -------------------------------------------------
			RefAddrCountry = msRefAddrCountry
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrCountry = Value
			
		End Set
	End Property
	
	Public Property RefAddrCounty() As String
		Get
			
			' -------------------------------------------------
			' return county of referral address
			' -------------------------------------------------
			RefAddrCounty = msRefAddrCounty
			
		End Get
		Set(ByVal Value As String)
			
			msRefAddrCounty = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Entry point for callers. It validates the parameters and then blocks in ShowDialog until the
	''' form closes, so code after a call to Go runs only once the dialog is dismissed.
	''' </summary>
	Public Sub Go()
		
		' Returns silently if a form of this name is already loaded, so a second modal copy is
		' never opened.
		If FormLoaded("frmAMIns") = True Then Exit Sub
		
		' Clears the image fields at the start of each showing so values from an earlier use of
		' this instance do not carry into the new one.
		msImage2ID = Nothing
		msImage2 = Nothing
		msImage1 = Nothing
		msImage1ID = Nothing
		
		' In VB a String compared with Nothing is also equal when it is "", so an empty person or
		' payer ID fails just like an unset one. Or evaluates every operand, and any single
		' failure shows the message and skips the dialog.
		If msPersonID = Nothing Or msPayerID = Nothing Or meMode = InsListMode.ngModeUndefined Then
			
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "")
			
			Exit Sub
			
		End If
		
		' Open mode needs an existing person-payer record as well. For example, Mode = ngModeOpen
		' with msPersonPayerID = "" is rejected here, even though the check above passed.
		If meMode = InsListMode.ngModeOpen And msPersonPayerID = Nothing Then
			
			mcMisc.ShowMessageBox("This screen has received incorrect parameters!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "")
			
			Exit Sub
			
		End If
		
		' A patient ID is optional and defaults to the person ID, so the patient and person are
		' the same unless the caller separates them.
		If msPatientPersonID = Nothing Then msPatientPersonID = msPersonID
		
		' bring main window to front
		If glMainApphWnd Then
			modODBCLayer.BringWindowToTop(glMainApphWnd)
		End If
		
		Me.ShowDialog()
		
	End Sub
	
End Class

#Region " Form Code "
Partial Class frmAMIns

	''' <summary>
	''' Fax focus handling is passed to mcEventSettings using the same phone actions as
	''' txtContactPhone, so both fields get the same focus behaviour.
	''' </summary>
	Private Sub txtContactFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactFax.Enter
		mcEventSettings.UseObject(txtContactFax, EventAction.ngEAGotFocusPhone, Nothing)
	End Sub

	Private Sub txtContactFax_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactFax.Leave
		mcEventSettings.UseObject(txtContactFax, EventAction.ngEALostFocusPhone, Nothing)
	End Sub

	''' <summary>
	''' Every edit marks the form dirty. The name/address/phone flag is set only outside loading, so
	''' filling the field during load does not count as a user change to that group.
	''' </summary>
	Private Sub txtContactPhone_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactPhone.Change
		mbDirty = True
		If Not mbFormLoading Then
			mbNameAddrPhoneDirty = True
		End If
	End Sub

	Private Sub txtContactPhone_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactPhone.Enter
		mcEventSettings.UseObject(txtContactPhone, EventAction.ngEAGotFocusPhone, Nothing)
	End Sub

	Private Sub txtContactPhone_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContactPhone.Leave
		mcEventSettings.UseObject(txtContactPhone, EventAction.ngEALostFocusPhone, Nothing)
	End Sub

	Private Sub txtCoPay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoPay.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Selects the whole value on entry, with the length taken from RawData, so the first keystroke
	''' replaces the amount instead of inserting into it.
	''' </summary>
	Private Sub txtCoPay_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoPay.Enter
		txtCoPay.SelectionStart = 0
		txtCoPay.SelectionLength = Len(txtCoPay.RawData)
	End Sub

	''' <summary>
	''' Clears the selection on exit so no highlighted text is left behind.
	''' </summary>
	Private Sub txtCoPay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCoPay.Leave
		txtCoPay.SelectionStart = 0
		txtCoPay.SelectionLength = 0
	End Sub

	Private Sub txtDeductible_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeductible.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Same select-all-on-entry pattern as txtCoPay.
	''' </summary>
	Private Sub txtDeductible_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeductible.Enter
		txtDeductible.SelectionStart = 0
		txtDeductible.SelectionLength = Len(txtDeductible.RawData)
	End Sub

	Private Sub txtDeductible_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDeductible.Leave
		txtDeductible.SelectionStart = 0
		txtDeductible.SelectionLength = 0
	End Sub

	Private Sub txtEffDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEffDate.Change
		mbDirty = True
	End Sub

	Private Sub txtExpDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExpDate.Change
		mbDirty = True
	End Sub

	Private Sub txtGroupName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGroupName.Change
		mbDirty = True
	End Sub

	Private Sub txtGroupNbr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGroupNbr.Change
		mbDirty = True
	End Sub

	Private Sub txtMAID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMAID.Change
		mbDirty = True
	End Sub

	Private Sub txtMediGap_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMediGap.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' This box reports edits through TextChanged rather than Change, but it sets the same dirty
	''' flag.
	''' </summary>
	Private Sub txtNote_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNote.TextChanged
		mbDirty = True
	End Sub

	Private Sub txtOverridePatCopay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOverridePatCopay.Change
		mbDirty = True
	End Sub

	Private Sub txtOverridePatCopay_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOverridePatCopay.Enter
		txtOverridePatCopay.SelectionStart = 0
		txtOverridePatCopay.SelectionLength = Len(txtOverridePatCopay.RawData)
	End Sub

	''' <summary>
	''' Keystroke filter for an amount. Digits, keypad digits, Delete, Back and Home pass; Shift
	''' keys pass; a period passes only if the text has none yet; every other key is suppressed.
	''' </summary>
	Private Sub txtOverridePatCopay_KeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtOverridePatCopay.KeyDownEvent
		Select Case e.KeyCode

			Case System.Windows.Forms.Keys.D0, System.Windows.Forms.Keys.D1, System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.D3, System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.D5, System.Windows.Forms.Keys.D6, System.Windows.Forms.Keys.D7, System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0, System.Windows.Forms.Keys.NumPad1, System.Windows.Forms.Keys.NumPad2, System.Windows.Forms.Keys.NumPad3, System.Windows.Forms.Keys.NumPad4, System.Windows.Forms.Keys.NumPad5, System.Windows.Forms.Keys.NumPad6, System.Windows.Forms.Keys.NumPad7, System.Windows.Forms.Keys.NumPad8, System.Windows.Forms.Keys.NumPad9, System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Home
				' Shift plus a top-row digit is suppressed, because that combination does not type
				' a digit. For example, Shift+D5 is suppressed, while Shift+NumPad5 is outside the
				' D0 to D9 range and passes.
				e.SuppressKeyPress = e.Shift AndAlso e.KeyCode >= System.Windows.Forms.Keys.D0 AndAlso e.KeyCode <= System.Windows.Forms.Keys.D9
			Case System.Windows.Forms.Keys.Shift, System.Windows.Forms.Keys.ShiftKey
				e.SuppressKeyPress = False
			Case System.Windows.Forms.Keys.Decimal, System.Windows.Forms.Keys.OemPeriod
				' InStr returns a position above zero once a "." is present. For example, with
				' "12.5" in the box a second period is blocked, while "12" accepts it.
				If InStr(txtOverridePatCopay.Text, ".") > 0 Then
					e.SuppressKeyPress = True
				Else
					e.SuppressKeyPress = False
				End If
			Case Else
				e.SuppressKeyPress = True
		End Select
		With txtOverridePatCopay
			If .SelectionLength > 0 Then
				' When a key is accepted while text is selected, the selection is removed first so
				' the new character replaces it. Editing and navigation keys are excluded so they
				' keep their normal effect on the selection.
				If e.SuppressKeyPress = False And Not (e.KeyCode = System.Windows.Forms.Keys.Delete Or e.KeyCode = System.Windows.Forms.Keys.Back Or e.KeyCode = System.Windows.Forms.Keys.Home Or e.KeyCode = System.Windows.Forms.Keys.ShiftKey) Then
					.SelectedText = ""
				End If
			End If
		End With
	End Sub

	Private Sub txtOverridePatCopay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOverridePatCopay.Leave
		txtOverridePatCopay.SelectionStart = 0
		txtOverridePatCopay.SelectionLength = 0
		' Formats on exit. For example, "1234.5" becomes "$1,234.50"; because "#" forces no
		' leading digit, "0.5" becomes "$.50".
		txtOverridePatCopay.Text = VB6.Format(txtOverridePatCopay.Text, "$###,###,###.00")
	End Sub

	Private Sub txtEncounterCopayAmt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEncounterCopayAmt.Change
		mbDirty = True
	End Sub

	Private Sub txtEncounterCopayAmt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEncounterCopayAmt.Enter
		txtEncounterCopayAmt.SelectionStart = 0
		txtEncounterCopayAmt.SelectionLength = Len(txtEncounterCopayAmt.RawData)
	End Sub

	''' <summary>
	''' Same keystroke filter as txtOverridePatCopay, applied to the encounter copay amount.
	''' </summary>
	Private Sub txtEncounterCopayAmt_KeyDownEvent(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEncounterCopayAmt.KeyDownEvent
		Select Case e.KeyCode

			Case System.Windows.Forms.Keys.D0, System.Windows.Forms.Keys.D1, System.Windows.Forms.Keys.D2, System.Windows.Forms.Keys.D3, System.Windows.Forms.Keys.D4, System.Windows.Forms.Keys.D5, System.Windows.Forms.Keys.D6, System.Windows.Forms.Keys.D7, System.Windows.Forms.Keys.D8, System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.NumPad0, System.Windows.Forms.Keys.NumPad1, System.Windows.Forms.Keys.NumPad2, System.Windows.Forms.Keys.NumPad3, System.Windows.Forms.Keys.NumPad4, System.Windows.Forms.Keys.NumPad5, System.Windows.Forms.Keys.NumPad6, System.Windows.Forms.Keys.NumPad7, System.Windows.Forms.Keys.NumPad8, System.Windows.Forms.Keys.NumPad9, System.Windows.Forms.Keys.Delete, System.Windows.Forms.Keys.Back, System.Windows.Forms.Keys.Home
				e.SuppressKeyPress = e.Shift AndAlso e.KeyCode >= System.Windows.Forms.Keys.D0 AndAlso e.KeyCode <= System.Windows.Forms.Keys.D9
			Case System.Windows.Forms.Keys.Shift, System.Windows.Forms.Keys.ShiftKey
				e.SuppressKeyPress = False
			Case System.Windows.Forms.Keys.Decimal, System.Windows.Forms.Keys.OemPeriod
				If InStr(txtEncounterCopayAmt.Text, ".") > 0 Then
					e.SuppressKeyPress = True
				Else
					e.SuppressKeyPress = False
				End If
			Case Else
				e.SuppressKeyPress = True
		End Select
		With txtEncounterCopayAmt
			If .SelectionLength > 0 Then
				If e.SuppressKeyPress = False And Not (e.KeyCode = System.Windows.Forms.Keys.Delete Or e.KeyCode = System.Windows.Forms.Keys.Back Or e.KeyCode = System.Windows.Forms.Keys.Home Or e.KeyCode = System.Windows.Forms.Keys.ShiftKey) Then
					.SelectedText = ""
				End If
			End If
		End With
	End Sub

	Private Sub txtEncounterCopayAmt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEncounterCopayAmt.Leave
		txtEncounterCopayAmt.SelectionStart = 0
		txtEncounterCopayAmt.SelectionLength = 0
		' Same currency formatting on exit as txtOverridePatCopay, giving for example "$1,234.50"
		' from "1234.5".
		txtEncounterCopayAmt.Text = VB6.Format(txtEncounterCopayAmt.Text, "$###,###,###.00")
	End Sub

	Private Sub txtOverridePolNbr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOverridePolNbr.Change
		mbDirty = True
	End Sub

	Private Sub txtPlanName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPlanName.Change
		mbDirty = True
		' As with the contact phone, only edits made after loading mark the name/address/phone
		' group.
		If Not mbFormLoading Then
			mbNameAddrPhoneDirty = True
		End If
	End Sub

	''' <summary>
	''' Keeps msPayerName in step with the plan name box, and that is what PayerName returns.
	''' </summary>
	Private Sub txtPlanName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPlanName.Leave
		msPayerName = txtPlanName.Text
	End Sub

	Private Sub txtPlanNbr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPlanNbr.Change
		mbDirty = True
	End Sub

	Private Sub txtPolicyNbr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPolicyNbr.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Alt+S, pressed with neither Shift nor Ctrl, copies msSSN into the policy number. Any other
	''' combination with S, such as Ctrl+Alt+S, leaves the field alone.
	''' </summary>
	Private Sub txtPolicyNbr_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtPolicyNbr.KeyDownEvent
		Dim bCntrlKeyDown As Boolean
		Dim bShiftKeyDown As Boolean
		Dim bAltKeyDown As Boolean
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.S Then
			
			bShiftKeyDown = eventArgs.Shift
			bCntrlKeyDown = eventArgs.Control
			bAltKeyDown = eventArgs.Alt
			
			If bShiftKeyDown = False And bAltKeyDown = True And bCntrlKeyDown = False Then
				
				txtPolicyNbr.Text = msSSN
				
				'move to the end of the current string
				' if field left blank, that is fine.
				txtPolicyNbr.SelectionStart = Len(txtPolicyNbr.Text)
				
				' Sets the dirty flag directly so the replaced policy number counts as an edit.
				mbDirty = True
				
			End If
			
		End If
		
	End Sub

	Private Sub txtPracCopayPercent_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracCopayPercent.Change
		mbDirty = True
	End Sub

	Private Sub txtTPLcode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTPLcode.Change
		mbDirty = True
	End Sub

	''' <summary>
	''' Zip focus handling is passed entirely to mcZip.
	''' </summary>
	Private Sub txtZip_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Enter
		mcZip.ZipGotFocus()
	End Sub

	Private Sub txtZip_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZip.Leave
		mcZip.ZipLostFocus()
	End Sub

	''' <summary>
	''' Checking Active enables the primary box. Unchecking clears and disables it, and any other
	''' check state changes nothing here.
	''' </summary>
	Private Sub ToggleActivation()
		' ACTIVATE BOX
		Select Case chkActive.CheckState
			Case CheckState.Checked
				chkPrimary.Enabled = True
			Case CheckState.Unchecked
				chkPrimary.CheckState = CheckState.Unchecked
				chkPrimary.Enabled = False
		End Select
		' TogglePrimary then recomputes the primary box from the activate date, so its final check
		' state follows whether that date holds a value.
		TogglePrimary()
	End Sub

	' ACTIVATE DATE (only when PRIMARY is checked)
	Private Sub TogglePrimary()
		' An empty activate date unchecks the primary box, and any value checks it. This overrides
		' whatever state the box had before the call.
		If txtActivateDate.RawData = Nothing Then
			chkPrimary.CheckState = CheckState.Unchecked
		Else
			chkPrimary.CheckState = CheckState.Checked
		End If
		Select Case chkPrimary.CheckState
			Case CheckState.Checked
				' A checked primary box makes the date editable, with the background colour looked
				' up by name from mcMisc.
				txtActivateDate.CtlEnabled = True
				txtActivateDate.CtlBackColor = System.Drawing.Color.FromName(mcMisc.mmEnabledBackground)
			Case CheckState.Unchecked
				' An unchecked primary box locks the date, greys its background and clears its
				' text.
				txtActivateDate.CtlEnabled = False
				txtActivateDate.CtlBackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
				txtActivateDate.CtlText = Nothing
		End Select
	End Sub

End Class
#End Region
