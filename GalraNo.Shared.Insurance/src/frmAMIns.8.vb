' Handles user input on the insurance maintenance form. It filters keystrokes and formats currency
' in the two copay combos, and it marks the form dirty through the shared mbDirty flag when a
' checkbox or combo changes. It also turns the copay fields on or off for copay-exempt plans,
' picks an employer through a lookup form, and checks a value against pattern rows from
' format_detail. Most combo handlers route Change, CloseUp and Leave through their ClickEvent
' handler, so each path reports to mcEventSettings and sets mbDirty. ReloadPayerMaint sets
' mbFormLoading while it repopulates, and chkPrimary skips its side effects while that flag is
' set.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.EventSettings

Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Upper and lower case letters, used by CheckFormat for the "B" pattern code and, with
    ''' ngNumeric, for "D".
    ''' </summary>
    Private Const ngAlpha As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz"
    Private Const ngNumeric As String = "0123456789"
    Private Const ngAlphaNumeric As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz0123456789"
    ''' <summary>
    ''' Format for the override copay on Leave: "1234.5" becomes "$1,234.50", and the trailing 0
    ''' forces a leading digit, so 0.5 becomes "$0.50".
    ''' </summary>
    Private Const ngCurrencyLarge As String = "$###,###,##0.00"

    ''' <summary>
    ''' Key filter for the override copay combo. Down is reported to mcEventSettings. Digits pass
    ''' until the text reaches 12 characters. A decimal point passes only if there is none yet.
    ''' Editing and navigation keys pass unchanged, and every other key is swallowed.
    ''' </summary>
    Private Sub cboOverridePatCopay_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboOverridePatCopay.KeyDownEvent
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case Keys.Down
                mcEventSettings.UseObject(cboOverridePatCopay, EventAction.ngEADownArrowCombo)
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, _
            Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9
                ' The length counts every character in the box, including any "$" and commas left
                ' by the Leave formatting, so "$123,456.00" (11 characters) allows one more digit.
                If Len(cboOverridePatCopay.[Text]) >= 12 Then
                    eventArgs.SuppressKeyPress = True
                    eventArgs.Handled = True
                End If
            Case Keys.OemPeriod, Keys.Decimal
                If InStr(cboOverridePatCopay.[Text], ".") > 0 Then
                    eventArgs.SuppressKeyPress = True
                Else
                    eventArgs.SuppressKeyPress = False
                End If
            ' The empty case leaves SuppressKeyPress and Handled untouched, so these keys reach
            ' the control normally.
            Case Keys.Back, Keys.Tab, Keys.Delete, Keys.End, Keys.Home, Keys.ShiftKey, Keys.Left, Keys.Right
            ' Letters, minus and other symbols are swallowed here, so a negative or lettered
            ' amount cannot be typed.
            Case Else
                eventArgs.SuppressKeyPress = True
                eventArgs.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs the click path first so leaving the box records the event and sets mbDirty. It then
    ''' normalises the text: numeric text is reformatted as currency, and anything else is blanked.
    ''' </summary>
    Private Sub cboOverridePatCopay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOverridePatCopay.Leave
        cboOverridePatCopay_ClickEvent(cboOverridePatCopay, New System.EventArgs())
        If IsNumeric(Trim(cboOverridePatCopay.[Text])) Then
            cboOverridePatCopay.[Text] = VB6.Format(cboOverridePatCopay.[Text], ngCurrencyLarge)
        Else
            cboOverridePatCopay.[Text] = vbNullString
        End If
    End Sub

    ''' <summary>
    ''' Sets cboEncounterCopayAmtChange before running the shared click path, so a typed change is
    ''' flagged separately from a plain selection.
    ''' </summary>
    Private Sub cboEncounterCopayAmt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEncounterCopayAmt.Change
        cboEncounterCopayAmtChange = True
        cboEncounterCopayAmt_ClickEvent(cboEncounterCopayAmt, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Common sink for the encounter copay combo: Change, CloseUp and Leave all call it, so any of
    ''' them reports a click to mcEventSettings and marks the form dirty.
    ''' </summary>
    Private Sub cboEncounterCopayAmt_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEncounterCopayAmt.ClickEvent
        mcEventSettings.UseObject(cboEncounterCopayAmt, EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub

    Private Sub cboEncounterCopayAmt_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEncounterCopayAmt.CloseUp
        cboEncounterCopayAmt_ClickEvent(cboEncounterCopayAmt, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same key filter as the override copay combo: 12-character limit on digits, one decimal
    ''' point, editing keys pass, all other keys are swallowed.
    ''' </summary>
    Private Sub cboEncounterCopayAmt_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboEncounterCopayAmt.KeyDownEvent
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Select Case KeyCode
            Case Keys.Down
                mcEventSettings.UseObject(cboEncounterCopayAmt, EventAction.ngEADownArrowCombo)
            Case Keys.D0, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, _
            Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9
                If Len(cboEncounterCopayAmt.[Text]) >= 12 Then
                    eventArgs.SuppressKeyPress = True
                    eventArgs.Handled = True
                End If
            Case Keys.OemPeriod, Keys.Decimal
                If InStr(cboEncounterCopayAmt.[Text], ".") > 0 Then
                    eventArgs.SuppressKeyPress = True
                Else
                    eventArgs.SuppressKeyPress = False
                End If
            Case Keys.Back, Keys.Tab, Keys.Delete, Keys.End, Keys.Home, Keys.ShiftKey, Keys.Left, Keys.Right
            Case Else
                eventArgs.SuppressKeyPress = True
                eventArgs.Handled = True
        End Select
    End Sub

    Private Sub cboEncounterCopayAmt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEncounterCopayAmt.Leave
        cboEncounterCopayAmt_ClickEvent(cboEncounterCopayAmt, New System.EventArgs())
        If IsNumeric(Trim(cboEncounterCopayAmt.[Text])) Then
            ' Unlike ngCurrencyLarge, this pattern forces no digit before the point, so 0.5
            ' formats as "$.50" while 1234.5 becomes "$1,234.50".
            cboEncounterCopayAmt.[Text] = VB6.Format(cboEncounterCopayAmt.[Text], "$###,###,###.00")
        Else
            cboEncounterCopayAmt.[Text] = vbNullString
        End If
    End Sub

    Private Sub cboSigSource_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSigSource.Change
        Me.cboSigSource_ClickEvent(cboSigSource, New System.EventArgs())
    End Sub

    Private Sub cboSigSource_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSigSource.ClickEvent
        mcEventSettings.UseObject(cboSigSource, EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub

    Private Sub cboSigSource_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSigSource.CloseUp
        cboSigSource_ClickEvent(cboSigSource, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only Down is acted on here, and no keys are filtered, so free text can be typed into this
    ''' combo.
    ''' </summary>
    Private Sub cboSigSource_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSigSource.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboSigSource, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboSigSource_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSigSource.Leave
        cboSigSource_ClickEvent(cboSigSource, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The cboState handlers follow the same click-funnel pattern as the other combos, but they
    ''' carry no Handles clause in this file.
    ''' </summary>
    Private Sub cboState_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    Private Sub cboState_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mcEventSettings.UseObject(cboState, EventAction.ngEAClickCombo)
        mbDirty = True
    End Sub

    Private Sub cboState_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        cboState_ClickEvent(cboState, New System.EventArgs())
    End Sub

    Private Sub cboState_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            mcEventSettings.UseObject(cboState, EventAction.ngEADownArrowCombo)
        End If
    End Sub

    Private Sub cboState_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        cboState_ClickEvent(cboState, New System.EventArgs())
        ' After the usual click path, Leave also reports a lost-focus-state action to
        ' mcEventSettings, passing "ct_state" as an extra argument.
        mcEventSettings.UseObject(cboState, EventAction.ngEALostFocusStateCombo, "ct_state")
    End Sub

    ''' <summary>
    ''' Checked means copay exempt: both copay text boxes and combos are emptied, disabled and given
    ''' the system colour from FromOle. msEncounterCopayAmt is cleared and the practice copay is
    ''' zeroed. Unchecking enables the controls again but does not bring back the cleared values.
    ''' </summary>
    Private Sub chkCopayExempt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCopayExempt.CheckStateChanged
        mbDirty = True
        If chkCopayExempt.CheckState = CheckState.Checked Then
            'checked
            txtEncounterCopayAmt.Text = vbNullString
            cboEncounterCopayAmt.CtlText = vbNullString
            txtEncounterCopayAmt.Enabled = False
            cboEncounterCopayAmt.Enabled = False
            txtEncounterCopayAmt.BackColor = ColorTranslator.FromOle(&H8000000F)
            cboEncounterCopayAmt.BackColor = ColorTranslator.FromOle(&H8000000F)
            lblEncounterCopayAmt.Enabled = False
            lblEncounterCopayAmt.Font = VB6.FontChangeBold(lblEncounterCopayAmt.Font, False)
            msEncounterCopayAmt = vbNullString

            txtOverridePatCopay.Text = vbNullString
            cboOverridePatCopay.CtlText = vbNullString
            txtOverridePatCopay.Enabled = False
            cboOverridePatCopay.Enabled = False
            txtOverridePatCopay.BackColor = ColorTranslator.FromOle(&H8000000F)
            cboOverridePatCopay.BackColor = ColorTranslator.FromOle(&H8000000F)
            lblOverridePatCopay.Enabled = False
            txtPracCoPay.Value = 0
            txtPracCoPay.Enabled = False
            cboPracCopayAmt.Enabled = False
        Else 'unchecked
            txtEncounterCopayAmt.Enabled = True
            cboEncounterCopayAmt.Enabled = True
            txtEncounterCopayAmt.BackColor = Color.White
            cboEncounterCopayAmt.BackColor = Color.White
            lblEncounterCopayAmt.Enabled = True
            If RequirencounterCopay() Then
                lblEncounterCopayAmt.Font = VB6.FontChangeBold(lblEncounterCopayAmt.Font, True)
                ' The width grows by 20 only while the label is not yet red, and red is set just
                ' after. Turning the exemption on and off again therefore widens it once, not on
                ' every toggle.
                If lblEncounterCopayAmt.ForeColor <> Color.Red Then
                    lblEncounterCopayAmt.Width = lblEncounterCopayAmt.Width + 20
                End If
                lblEncounterCopayAmt.ForeColor = Color.Red
            End If
            txtOverridePatCopay.Enabled = True
            cboOverridePatCopay.Enabled = True
            ' The override controls get the FromOle system colour, while the encounter copay
            ' controls above are set to plain white.
            txtOverridePatCopay.BackColor = ColorTranslator.FromOle(&H80000005)
            cboOverridePatCopay.BackColor = ColorTranslator.FromOle(&H80000005)
            lblOverridePatCopay.Enabled = True
            txtPracCoPay.Enabled = True
            cboPracCopayAmt.Enabled = True
        End If
    End Sub
	Private Sub chkActive_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkActive.CheckStateChanged
		mbDirty = True
		' ToggleActivation runs on every check change, including changes made in code.
		ToggleActivation()
	End Sub
	
	''' <summary>
	''' Checked shows the drill button and employer label, with the stored name or a prompt if none
	''' is chosen. Unchecking erases msEmpID and msEmpName, so checking again shows the prompt until
	''' an employer is picked.
	''' </summary>
	Private Sub chkEmployer_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEmployer.CheckStateChanged
		
		If chkEmployer.CheckState = CheckState.Checked Then
			'checked
			If cmdDrill.Visible = False Then
				cmdDrill.Visible = True
			End If
			If lblEmployer.Visible = False Then
				lblEmployer.Visible = True
			End If
			If Len(msEmpName) <> 0 Then
				lblEmployer.Text = msEmpName
			Else
				lblEmployer.Text = "<Click to choose employer>"
			End If
		Else 'unchecked
			msEmpID = vbNullString
			msEmpName = vbNullString
			cmdDrill.Visible = False
			lblEmployer.Visible = False
		End If
		mbDirty = True
	End Sub

	Private Sub chkNotify_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkNotify.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkPrecert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrecert.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkReferral_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReferral.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkPracNotify_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracNotify.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkPracPrecert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracPrecert.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkPracReferral_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracReferral.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkPracVerify_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracVerify.CheckStateChanged
		mbDirty = True
	End Sub
	Private Sub chkPrimary_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrimary.CheckStateChanged
		' mbDirty is set before the loading test, so even a check change made during load marks
		' the form dirty.
		mbDirty = True
		If mbFormLoading Then Exit Sub
		' If an activation date is entered, it is cleared and TogglePrimary runs. Otherwise the
		' date box's enabled state flips from its current value, not from the checkbox, using the
		' colour names held in mcMisc.
		If txtActivateDate.RawData <> vbNullString Then
			txtActivateDate.CtlText = vbNullString
			TogglePrimary()
		Else
			If txtActivateDate.CtlEnabled = True Then
				txtActivateDate.CtlEnabled = False
				txtActivateDate.CtlBackColor = Color.FromName(mcMisc.mmDisabledBackground)
			Else
				txtActivateDate.CtlEnabled = True
				txtActivateDate.CtlBackColor = Color.FromName(mcMisc.mmEnabledBackground)
			End If
		End If
	End Sub

	Private Sub chkVerify_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkVerify.CheckStateChanged
		mbDirty = True
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		msStatus = CStr(3006) 'frmAmIns will be used to Cancel the add
		Me.Close()
	End Sub

	''' <summary>
	''' The lookup opens only while the employer box is checked. A status of 3011 after Go adopts
	''' the returned ID and name and marks the form dirty. Any other status keeps the previous
	''' employer. The Using block disposes the lookup form even if it was never closed.
	''' </summary>
	Private Sub cmdDrill_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDrill.ClickEvent
		Dim iEmpStat As Integer
		If chkEmployer.CheckState = System.Windows.Forms.CheckState.Checked Then
			Using frmEmployerLookup As frmEmployerLookup = New frmEmployerLookup(mcMisc, mcODBC, mcEventSettings, mcPlaybook, mcSecurity, mcLicense, mcSigEvents)
				With frmEmployerLookup
					.Mode = GalraNo.Epm.Components.Misc.EmployerLookupSearchMode.ngEmployerLookupSearchLookup
					.Go()
					iEmpStat = .EmployerStatus
					If iEmpStat = 3011 Then
						msEmpID = .EmployerID
						msEmpName = .EmployerName
						lblEmployer.Text = msEmpName
						mbDirty = True
					End If
					If FormLoaded("frmEmployerLookup") Then .Close()
				End With
			End Using
		End If
	End Sub
	
	''' <summary>
	''' Returns True if sValue fits any pattern row stored for sFormatID, or if no rows exist. Each
	''' pattern character tests the value character at the same position: A accepts anything, B a
	''' letter, C a digit, D a letter or digit. Any other code fails the row. Example: pattern "BCC"
	''' passes "X12" (count reaches 3), but fails "X1" because the third character is empty.
	''' </summary>
	Private Function CheckFormat(ByRef sValue As String, ByRef sFormatID As String) As Boolean
		Dim saFormat(, ) As String
		Dim nColumns As Short
		Dim nCount As Integer
		Dim nLoop As Integer
        Dim nLenCount As Integer
		Dim nRownum As Short
		Dim lValue As Integer
		Dim sValueChar As String
		Dim sFormatStr As String
        'New SQL String
        Dim SqlCmd As New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With SqlCmd
			.Init()
			.Trans = "SELECT"
			.Table = "format_detail"
            .Columns = "format_dtl_id, format_value"
			' Single quotes in the format ID are doubled so the value stays inside the SQL string
			' literal.
			.Where = "WHERE format_id = '" & Replace(sFormatID, "'", "''") & "'"
		End With
        mcMisc.Process(mcODBC.DBLoadArray(SqlCmd, saFormat, nColumns, nCount))
		' nCount is the number of rows loaded; saFormat is indexed (column, row) from 1, so column
		' 2 is format_value.
		If nCount < 1 Then 'No Format defined OK
			CheckFormat = True
			Exit Function
		End If
		For nRownum = 1 To nCount
			lValue = 0
			' Reset for each row so a partial match on an earlier row cannot count. If no row ever
			' completes, the function returns False.
			CheckFormat = False
			For nLoop = 1 To Len(saFormat(2, nRownum))
				' A value longer than the pattern rejects the row at once; a shorter one runs past
				' its end, where Mid returns "".
				If Len(sValue) > Len(saFormat(2, nRownum)) Then
					Exit For 
				End If
				sValueChar = Mid(sValue, nLoop, 1)
				sFormatStr = Mid(saFormat(2, nRownum), nLoop, 1)
				Select Case sFormatStr
					Case "A"
						' "A" counts even when the value has run out, so trailing A positions
						' accept a shorter value: "12" matches "CCA".
						lValue = lValue + 1 'Any Char
					Case "B" ' Character required
						nLenCount = InStr(1, ngAlpha, sValueChar)
						' The empty-string test is needed because InStr returns 1 when searching
						' for an empty string, which would let a missing character pass.
						If nLenCount = 0 Or sValueChar = vbNullString Then
							Exit For
						Else
							lValue = lValue + 1
						End If
					Case "C" 'Number Required
						nLenCount = InStr(1, ngNumeric, sValueChar)
						If nLenCount = 0 Or sValueChar = vbNullString Then
							Exit For
						Else
							lValue = lValue + 1
						End If
					Case "D" ' Character or Number required
						nLenCount = InStr(1, ngAlphaNumeric, sValueChar)
						If nLenCount = 0 Or sValueChar = vbNullString Then
							Exit For
						Else
							lValue = lValue + 1
						End If
					Case Else
						Exit For
				End Select
				' Success is known only once every pattern position has been counted, which
				' happens on the last character of the pattern.
				If lValue = Len(saFormat(2, nRownum)) Then
					CheckFormat = True
					Exit Function
				End If
			Next nLoop
		Next nRownum
		'UPGRADE_NOTE: Object SQLCmd may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		SqlCmd = Nothing
	End Function
	
	''' <summary>
	''' Maps the pressed button's index in the cmdMenu array to its popup menu; an index outside 0
	''' to 7 does nothing.
	''' </summary>
	Private Sub cmdMenu_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMenu.ClickEvent
		Dim Index As Short = cmdMenu.GetIndex(eventSender)
		
		Select Case Index
			Case 0 'External Maint
                Me.ExternalMenu(True)
            Case 1 'Authorizations
                Me.ShowAuthsPopupMenu(True)
            Case 2  'Eligibility
                Me.ShowEligPopupMenu(True)
            Case 3  'Cards
                Me.ShowInsCardsPopupMenu(True)
            Case 4  'CoPay
                Me.ShowCoPayMenu(True)
            Case 5  'Referrals
                Me.ShowRefsPopupMenu(True)
            Case 6  'EOB
                Me.ShowEligibilityBenefitPopupMenu(True)
            Case 7 'Financial
                Me.ShowFinancialnfoPopupMenu(True)
        End Select
	End Sub


    ''' <summary>
    ''' Reloads the whole form with mbFormLoading set, so chkPrimary does not clear dates or toggle
    ''' controls while values are filled in. The copay setup runs before the SQL load and form mode
    ''' are applied. Validation runs with False before the controls are rearranged, and the status
    ''' bar messages are sent only when mcPlaybook exists.
    ''' </summary>
    Private Sub ReloadPayerMaint()
        mbFormLoading = True
        If mcPlaybook IsNot Nothing Then mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusLoadingForm, vbNullString)
        InitControls()
        CheckEncounterCopay()
        FormatEncounterCopay()
        If mbMultiCopay Then LoadCoPays()
        SQL(SQLCallTypes.ngSQLLoadInfo)
        SQLActivateDate(SQLCallTypes.ngSQLSelectActivationDate)
        ProcessFormMode()
        LoadInsCard()
        ' The plan name box is editable only when PlanNameOverrideInd returns True; the TPL code
        ' box is always enabled here.
        txtPlanName.Enabled = PlanNameOverrideInd()
        txtTPLcode.Enabled = True 
        SetReqFormatData()
        tabIns.CurrTab = 0
        ValidateData(False)
        RearrangeControls()
		If mcPlaybook IsNot Nothing Then mcPlaybook.MMStatusMsg(Playbook.StatusMsgCalls.mmStatusReady, vbNullString)
		mbFormLoading = False
	End Sub
End Class
