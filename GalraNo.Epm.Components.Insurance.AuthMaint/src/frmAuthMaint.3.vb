' Maintains one authorization or referral code for a patient and payer. It computes how many
' encounters are left, checks for other records with the same code and overlapping dates, shows
' the dialog, and on OK saves and may call a stored procedure to update references. The caller
' sets PersonID, InsuredPersonID, PayerID and PersonPayerID, and optionally AuthKey, AuthCode and
' ReferralFlag, before calling Go. Go validates these, chooses mode "1" when there is no AuthKey
' and "2" otherwise, and shows the form modally. mbDirty links the change handlers, cmdOK_Click
' and FormClosing. FormClosed clears the identifiers, so a reused instance needs them set again.
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App

Partial Friend Class frmAuthMaint
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' txtNbrCodesUsed gets the remaining count: limit minus used, and minus pending when the
	''' practice preference is on. txtUsed is then limit minus remaining. For example, with limit
	''' 10, used 3, pending 2 and the preference on, remaining is 10-3-2=5 and txtUsed is 10-5=5.
	''' With the preference off, remaining is 7 and txtUsed is 3.
	''' </summary>
	Private Sub RecalcNbrEncountersLeft()
		
		' A limit of "0" or an empty limit clears the remaining field instead of computing it.
		If Not (Trim(txtNbrEncounters.Text) = "0") And Not (Trim(txtNbrEncounters.Text) = vbNullString) Then
			
			If mcODBC.GetPracticePref(PreferenceKeyID.SUBTRACT_PENDING_ENCOUNTER_FROM_ENCOUNTER_LIMIT, False) Then
				txtNbrCodesUsed.Text = CStr(System.Decimal.Subtract(System.Decimal.Subtract(System.Decimal.Parse(CStr(txtNbrEncounters.Text)), System.Decimal.Parse(CStr(GetNbrAuthCodeUsed(mcMisc, mcODBC, Trim(txtAuthCode.Text), msAuthKey, ReferralFlag, gsPersonPayerID, False, mPayerSetup, bEncMode, mAuthMode, False)))), System.Decimal.Parse(CStr(IIf(txtPending.Text = vbNullString, 0, txtPending.Text)))))
			Else
				txtNbrCodesUsed.Text = CStr(System.Decimal.Subtract(System.Decimal.Parse(CStr(txtNbrEncounters.Text)), System.Decimal.Parse(CStr(GetNbrAuthCodeUsed(mcMisc, mcODBC, Trim(txtAuthCode.Text), msAuthKey, ReferralFlag, gsPersonPayerID, False, mPayerSetup, bEncMode, mAuthMode, False)))))
			End If
			
			' When the remaining field holds "_", the back-calculation of txtUsed is skipped.
			If Trim(txtNbrCodesUsed.Text) <> "_" Then
				txtUsed.Text = CStr(System.Decimal.Subtract(System.Decimal.Parse(CStr(txtNbrEncounters.Text)), System.Decimal.Parse(CStr(txtNbrCodesUsed.Text))))
			End If
			
		Else
			
			txtNbrCodesUsed.ShowZero = False
			txtNbrCodesUsed.Text = vbNullString
			
		End If
		
        'This is the scenario of the batch assigning the auth code
        If (Not txtNbrCodesUsed.Text.Equals("_")) And (txtNbrCodesUsed.Text <> vbNullString AndAlso txtNbrEncounters.Text.Trim = "0") = False AndAlso mMode AndAlso Not optUnitsMode.checked Then
            ' This runs when mMode is set, units mode is off, the remaining field is not "_", and
            ' it is not the case that remaining is filled while the limit is "0". Both counts are
            ' then rounded to whole numbers away from zero, so 2.5 becomes 3 and -2.5 becomes -3.
            txtNbrCodesUsed.Text = CStr(Math.Round(System.Decimal.Parse(txtNbrCodesUsed.Text), MidpointRounding.AwayFromZero))
            txtNbrEncounters.Text = CStr(Math.Round(System.Decimal.Parse(txtNbrEncounters.Text), MidpointRounding.AwayFromZero))
            Return
        End If
        'This is the scenario of assigning an auth code that has text
        If txtNbrCodesUsed.Text.Equals("_") AndAlso txtNbrEncounters.Text.Trim = "0" AndAlso mMode AndAlso Not optUnitsMode.checked Then
            ' The enclosing test already requires the limit to read "0", so the limit always
            ' becomes 1 here.
            If (Val(txtNbrEncounters.Text) = 0) Then
                txtNbrEncounters.Text = CStr(CInt("1"))
            End If
            If mcODBC.GetPracticePref(PreferenceKeyID.SUBTRACT_PENDING_ENCOUNTER_FROM_ENCOUNTER_LIMIT, False) Then
                ' Unlike the earlier calls, the used count here is fetched with an empty payer id,
                ' an empty payer setup, encounter mode False and auth mode 0. With limit 1, used 0
                ' and pending 0, remaining is 1.
                txtNbrCodesUsed.Text = CStr(System.Decimal.Subtract(System.Decimal.Subtract(System.Decimal.Parse(CStr(txtNbrEncounters.Text)), System.Decimal.Parse(CStr(GetNbrAuthCodeUsed(mcMisc, mcODBC, Trim(txtAuthCode.Text), msAuthKey, ReferralFlag, "", False, "", False, 0, False)))), System.Decimal.Parse(CStr(IIf(txtPending.Text = vbNullString, 0, txtPending.Text)))))
            Else
                txtNbrCodesUsed.Text = CStr(System.Decimal.Subtract(System.Decimal.Parse(CStr(txtNbrEncounters.Text)), System.Decimal.Parse(CStr(GetNbrAuthCodeUsed(mcMisc, mcODBC, Trim(txtAuthCode.Text), msAuthKey, ReferralFlag, "", False, "", False, 0, False)))))
            End If

            ' txtUsed is set straight from the used count, without pending. In the first branch it
            ' was derived as limit minus remaining.
            txtUsed.Text = CStr(System.Decimal.Parse(CStr(GetNbrAuthCodeUsed(mcMisc, mcODBC, Trim(txtAuthCode.Text), msAuthKey, ReferralFlag, "", False, "", False, 0, False))))
        End If

	End Sub
	
	Private Function MMAuthNbrCheck() As Boolean
		Dim sAuthCode, sAuthEffDate, sAuthEndDate, sProvider As String
		Dim lCount As Integer
		Dim lMaxReturn As Short
		Dim lTableArrayIndex As Short
		Dim saAuth(,) As String
		Dim mcTrans As MITAREXTransType
		
		sAuthCode = String.Empty
		sAuthEffDate = String.Empty
		sAuthEndDate = String.Empty
		sProvider = String.Empty
		
        On Error GoTo ErrorHandler
		
		saAuth = Nothing
		
		' The code is quoted through DBCheckSingleQuotes. Every other literal below has its single
		' quotes doubled with Replace.
		sAuthCode = mcODBC.DBCheckSingleQuotes(Trim(txtAuthCode.Text))
		sAuthEffDate = mcODBC.DBFormat(txtEffDate.CtlText, TransTypeFormat.mmFormatDate, False)
		sAuthEndDate = mcODBC.DBFormat(txtExpDate.CtlText, TransTypeFormat.mmFormatDate, False)
		' List index 0 counts as "no provider". Otherwise the provider id is read from column 1 of
		' the selected combo row.
		If cboProvider.ListIndex > 0 Then
			sProvider = CStr(mcMisc.MMGetCurrentComboValue(cboProvider, 1, cboProvider.ListIndex))
		Else
			sProvider = vbNullString
		End If
		
		MMAuthNbrCheck = True
		
		mcTrans = New MITAREXTransType
		
		With mcTrans
			
			.Init()
			.Trans = "select"
			.Table = "authorizations"
			.Columns = "auth_code"
			.Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and "
            ' Leaving out the current key stops an edited record from matching itself. A new
            ' record, which has an empty key, is compared against all rows.
            If msAuthKey <> vbNullString Then .Where = .Where & " auth_code_id <> '" & Replace(msAuthKey, "'", "''") & "' and "
			' Exactly one of these two referral_ind clauses is appended, because the flag is
			' Boolean.
			If mbReferralFlag = True Then .Where = .Where & " referral_ind = 'Y' and "
			If mbReferralFlag = False Then .Where = .Where & " referral_ind = 'N' and "
            .Where = .Where & " person_id = '" & Replace(msPersonID, "'", "''") & "' and " & _
                              " person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "' and " & _
                              " auth_code = '" & sAuthCode & "' and "
			' With no provider chosen, only rows whose provider_id is null can match.
			If sProvider = vbNullString Then
				.Where = .Where & " provider_id is null and "
			Else
				.Where = .Where & " provider_id = '" & Replace(sProvider, "'", "''") & "' and "
			End If
			' A row overlaps when its range contains both entered dates, lies wholly inside them,
			' or has its start or end between them. With entered days 1–31, a row covering days
			' -14 to 10 matches through end_date between, and a row covering days -30 to 60
			' matches the first clause.
			.Where = .Where & " ((" & _
							  "(start_date <= '" & sAuthEffDate & "' and " & _
							   "end_date >= '" & sAuthEffDate & "') and " & _
							  " (start_date <= '" & sAuthEndDate & "' and " & _
							   "end_date >= '" & sAuthEndDate & "')) or " & _
							  " (start_date >= '" & sAuthEffDate & "' and " & _
							   "end_date <= '" & sAuthEndDate & "') or " & _
							  " ((start_date between '" & sAuthEffDate & "' and '" & sAuthEndDate & "') or " & _
							   " (end_date between '" & sAuthEffDate & "' and '" & sAuthEndDate & "')))"
			
		End With
		
		' Only the row count decides the result. The returned auth_code values are not read.
		lMaxReturn = mcODBC.DBLoadArray(mcTrans, saAuth, lTableArrayIndex, lCount, Nothing)
		
		If lCount = 0 Then
			MMAuthNbrCheck = False
		End If
		
' The normal exit and the error exit both pass through here to drop the transaction and the array.
ExitFunction: 
		mcTrans = Nothing
		saAuth = Nothing
		Exit Function
		
ErrorHandler: 
		mcMisc.MMErrorMsg(Err, "frmAuthMaint", "MMAuthNbrCheck")
		GoTo ExitFunction
		
	End Function
	Public Sub Go()
		'*********************************************************************************
		'* Purpose: Drill from NXAUTH.DRL (and twice from NXENC.DRL) the link to all of  *
		'*          the authorization code details for a patient                         *
		'*********************************************************************************
		
		If Not ValidParms Then Exit Sub
		
		' A missing AuthKey means a new record, so mode "1" is used. Mode is kept as a string and
		' compared through CStr.
		If msAuthKey = vbNullString Then myMode = CStr(1)
		
		'Initialize the authorization code range form.
		mfrmAMCodeRange = New frmAMCodeRange(mcMisc, mcODBC, mcPlaybook, mcEventSettings)
		Me.CenterToParent()
		
		MMFormUseObjects()
		MMSetupListBoxes()
		
		' Mode 1 forces encounter mode and its column layout. Any other value is normalised to
		' mode "2".
		If myMode = CStr(1) Then
			miAuthMode = 1
			optEncounterMode.Checked = True
			ResizeColumns(1)
		Else
			myMode = CStr(2)
		End If
		
		miAction = 0
		lblRefNbr.Visible = False
		txtRefNbr.Visible = False
		
		' The date labels and boxes are placed at fixed positions, filling the space left by the
		' hidden reference number fields.
		lblEffectiveDate.Location = New System.Drawing.Point(141, 115)
		txtEffDate.Location = New System.Drawing.Point(141, 129)
		lblExpirationDate.Location = New System.Drawing.Point(236, 115)
		txtExpDate.Location = New System.Drawing.Point(236, 129)
		
		' The referral flag only switches captions here. The queries elsewhere use the same flag
		' to filter on referral_ind.
		If ReferralFlag = False Then 
			Me.Text = "Authorization Code Tracking"
			lblAuthorizationCode.Text = "Authorization Code"
			fraAuthMode.Text = "Authorization Mode"
			lblEncAuth.Text = "Encounters Utilizing This Authorization"
			lblApptPend.Text = "Appointments Pending This Authorization"
		Else
			Me.Text = "Referral Code Tracking"
			lblAuthorizationCode.Text = "Referral Code"
			fraAuthMode.Text = "Referral Mode"
			lblEncAuth.Text = "Encounters Utilizing This Referral"
			lblApptPend.Text = "Appointments Pending This Referral"
		End If
		
		' SQL(1) runs in both modes. SQL(2) runs only for an existing record, and in mode 1 a
		' preset AuthCode is copied into the text box.
		SQL(1)
		
		If CDbl(myMode) = 2 Then SQL(2)
		If CDbl(myMode) = 1 And msAuthCode <> vbNullString Then
			txtAuthCode.Text = msAuthCode
		End If
		
		' Validation runs here with False. cmdOK_Click runs it with True and acts only on a True
		' result.
		ValidateData(False)
		
		' ShowDialog blocks until the form closes. After a save, Action reads 3011.
		Me.ShowDialog()
		
	End Sub
	
	''' <summary>
	''' These properties hold the inputs that Go and ValidParms read, so they must be set before Go
	''' is called.
	''' </summary>
	Public Property AuthMode() As Short
		Set(ByVal Value As Short)
			miAuthMode = Value
		End Set
		Get
			AuthMode = miAuthMode
		End Get
	End Property
	
	Public Property PersonID() As String
		Set(ByVal Value As String)
			msPersonID = Value
		End Set
		Get
			PersonID = msPersonID
		End Get
	End Property
	
	Public Property InsuredPersonID() As String
		Set(ByVal Value As String)
			msInsuredPersonID = Value
		End Set
		Get
			InsuredPersonID = msInsuredPersonID
		End Get
	End Property
	
	Public Property PayerID() As String
		Set(ByVal Value As String)
			msPayerID = Value
		End Set
		Get
			PayerID = msPayerID
		End Get
	End Property
	
	Public Property PersonPayerID() As String
		Set(ByVal Value As String)
			msPersonPayerID = Value
		End Set
		Get
			PersonPayerID = msPersonPayerID
		End Get
	End Property
	
	Public Property Action() As Short
		Set(ByVal Value As Short)
			miAction = Value
		End Set
		Get
			Action = miAction
		End Get
	End Property
	
	Public Property AuthCode() As String
		Set(ByVal Value As String)
			msAuthCode = Value
		End Set
		Get
			AuthCode = msAuthCode
		End Get
	End Property
	
	Public Property AuthKey() As String
		Set(ByVal Value As String)
			msAuthKey = Value
		End Set
		Get
			AuthKey = msAuthKey
		End Get
	End Property
	
	Public Property ReferralFlag() As Boolean
		Get
			ReferralFlag = mbReferralFlag
		End Get
		Set(ByVal Value As Boolean)
			mbReferralFlag = Value
		End Set
	End Property
	
	Public Property LineItemAuthFlag() As Char
		Get
			LineItemAuthFlag = miLineItemAuthFlag
		End Get
		Set(ByVal Value As Char)
			miLineItemAuthFlag = Value
		End Set
	End Property
	
	''' <summary>
	''' All four identifiers are required. If any one is empty, a single message is shown and False
	''' is returned, which makes Go exit before the form is built.
	''' </summary>
	Private Function ValidParms() As Boolean
		
        ValidParms = True

        If msPersonID = vbNullString Then ValidParms = False
        If msInsuredPersonID = vbNullString Then ValidParms = False
        If msPayerID = vbNullString Then ValidParms = False
        If msPersonPayerID = vbNullString Then ValidParms = False

        If ValidParms = False Then
            mcMisc.ShowMessageBox("This screen has received incorrect parameters!", VB.MsgBoxStyle.Exclamation, "")
        End If
		
	End Function
	
	''' <summary>
	''' Any provider change marks the form dirty, so closing will prompt to save.
	''' </summary>
	Private Sub cboProvider_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProvider.Change
		mcEventSettings.UseObject(cboProvider, 13, Nothing)
		mbDirty = True
	End Sub
	
	Private Sub cboProvider_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProvider.ClickEvent
		mcEventSettings.UseObject(cboProvider, 13, Nothing)
		mbDirty = True
	End Sub
	
	''' <summary>
	''' CloseUp and Leave reuse the click handler, so each path sets mbDirty the same way.
	''' </summary>
	Private Sub cboProvider_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProvider.CloseUp
		cboProvider_ClickEvent(cboProvider, New System.EventArgs())
	End Sub
	
	Private Sub cboProvider_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboProvider.KeyDown
		
		' Only the Down key triggers this UseObject call.
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			mcEventSettings.UseObject(cboProvider, 14, Nothing)
		End If
		
	End Sub
	
	Private Sub cboProvider_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProvider.Leave
		cboProvider_ClickEvent(cboProvider, New System.EventArgs())
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' The ICD9 drill button passes 0 to CallMenu and the CPT4 button passes 1.
	''' </summary>
	Private Sub _cmdDrill_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillICD9.Click
		CallMenu(0)
	End Sub
	
	Private Sub _cmdDrill_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillCPT4.Click
		CallMenu(1)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim mcTrans As MITAREXTransType
		Dim iArrayIndex As Short
		Dim lCrow As Integer
		Dim saXACT(,) As String = Nothing
		Dim saXRows As MITAREXTransTSType()
		Dim i As Short
		
		mcTrans = New MITAREXTransType
		
		If ValidateData(True) Then
			
			' With no changes, OK behaves like Cancel and closes without saving.
			If mbDirty = False Then
				cmdCancel_Click(cmdCancel, New System.EventArgs())
			Else
				' The mode chooses SQL(3) or SQL(4). Any other mode shows a message, but the payer
				' lookup below still runs.
				Select Case myMode
					Case CStr(1)
						SQL(3)
					Case CStr(2)
						SQL(4)
					Case Else
						i = mcMisc.ShowMessageBox("This screen has received incorrect parameters!  Mode = " & myMode, VB.MsgBoxStyle.Exclamation, "")
				End Select
				
				' This reads the payer's altclmSendAuthref setting, which decides whether a
				' reference update procedure is called.
				With mcTrans
					.Init()
					.Trans = "select"
					.Table = "payer_mstr pm"
					.Columns = "pm.altclmSendAuthref "
					.Where = " where pm.payer_id  = '" & Replace(msPayerID, "'", "''") & "'"
				End With
				
				i = mcODBC.DBLoadArray(mcTrans, saXACT, iArrayIndex, lCrow, Nothing)
				' If no payer row comes back, mPayerSetup keeps whatever value it already had.
				If lCrow > 0 Then
					If Trim(saXACT(1, 1)) = vbNullString Then
						mPayerSetup = String.Empty
					Else
						mPayerSetup = Trim(saXACT(1, 1))
					End If
				End If
				If Not String.IsNullOrEmpty(mPayerSetup) Then
					
					saXRows = Nothing
					' The array is sized to hold indexes 0 and 1. Only index 1 is filled before it
					' is passed to DBExecManyTS.
					ReDim saXRows(1)
					saXRows(1) = New MITAREXTransTSType
					
					With saXRows(1).Procedure
						
						.Init()
						' If CPT4 lines exist, the line-item procedure is called with the key
						' wrapped by GetXMLString. Otherwise, a positive encounter count calls the
						' encounter procedure. If neither applies, the form closes without calling
						' any procedure.
						If lstCPT4.ListItems.Count > 0 Then
							.ProcedureName = "ng_Update_LineItemAuthRef"
							.AddParmVar("pi_auth_code_id_list", GetXMLString(msAuthKey), TransTypeFormat.None)
						ElseIf Trim(txtNbrEncounters.Text) <> vbNullString AndAlso CDbl(txtNbrEncounters.Text) > 0 Then
							.ProcedureName = "ng_Update_EncAuthRef"
							.AddParmVar("pi_auth_code_id", msAuthKey, TransTypeFormat.None)
						Else
							' This exit matches the normal end of the method: it clears the dirty
							' flag and reports action 3011.
							mbDirty = False
							miAction = 3011
							Me.Close()
							Exit Sub
						End If
						.AddParmVar("pi_person_id", msPersonID, TransTypeFormat.None)
						.AddParmVar("pi_payer_id", msPayerID, TransTypeFormat.None)
						.AddParmVar("pi_person_payer_id", msPersonPayerID, TransTypeFormat.None)
						.AddParmVar("pi_practice_id", mcMisc.PracticeID, TransTypeFormat.None)
						.AddParmVar("pi_enc_id", msEncounterID, TransTypeFormat.None)
						If mbReferralFlag = False Then
							.AddParmVar("pi_ref_ind", "N", TransTypeFormat.None)
						Else
							.AddParmVar("pi_ref_ind", "Y", TransTypeFormat.None)
						End If
						
					End With
					
					' The result of executing the procedure is passed to mcMisc.Process.
					i = mcMisc.Process(mcODBC.DBExecManyTS(saXRows, False, False))
					
				End If
				
				' Clearing mbDirty before Close stops FormClosing from asking to save again.
				mbDirty = False
				miAction = 3011
				Me.Close()
				
			End If
			
		End If
		
	End Sub
	
	''' <summary>
	''' Returns False, after showing a message, when the code is in use by other encounters. That
	''' means more than one encounter is listed, or the only one listed is not msEncounterID. For
	''' example, a list holding just the current encounter still allows the edit. In mode 1 the
	''' check applies only when there are no CPT4 lines and encounter mode is checked. Any other
	''' mode checks every time.
	''' </summary>
	Private Function VerifyAuthEdit(ByVal iMode As Short) As Boolean
		
		VerifyAuthEdit = True
		
		If iMode = 1 Then
			If lstCPT4.ListCount = 0 Then
				If (optEncounterMode.Checked = True) And (lstCPT4.ListCount = 0) And ((lstEncounters.ListCount > 1) Or ((lstEncounters.ListCount = 1) And (Not (lstEncounters.TextMatrix(0, 0, Nothing) = msEncounterID)))) Then
					If mbReferralFlag = False Then
                        mcMisc.MessageBoxShow("This authorization is currently in use and cannot be updated. Please add a new authorization to the encounter or remove the authorization from the charge(s) and retry the update.", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
					Else
                        mcMisc.MessageBoxShow("This referral is currently in use and cannot be updated. Please add a new referral to the encounter or remove the referral from the charge(s) and retry the update.", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
					End If
					VerifyAuthEdit = False
				End If
			End If
		Else
			If (lstEncounters.ListCount > 1) Or ((lstEncounters.ListCount = 1) And (Not (lstEncounters.TextMatrix(0, 0, Nothing) = msEncounterID))) Then
				If mbReferralFlag = False Then
                    mcMisc.MessageBoxShow("This authorization is currently in use and cannot be updated. Please add a new authorization to the encounter or remove the authorization from the charge(s) and then retry the update.", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
				Else
                    mcMisc.MessageBoxShow("This referral is currently in use and cannot be updated. Please add a new referral to the encounter or remove the referral from the charge(s) and retry the update.", "", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, Nothing)
				End If
				VerifyAuthEdit = False
			End If
		End If
		
	End Function
	
	''' <summary>
	''' Splits a comma-separated list and wraps each value in the item template, then encloses the
	''' result in Auth tags. For example, "a,b" gives
	''' "&lt;Auth&gt;&lt;IDs&gt;&lt;ID&gt;a&lt;/ID&gt;&lt;/IDs&gt;&lt;IDs&gt;&lt;ID&gt;b&lt;/ID&gt;&lt;/IDs&gt;&lt;/Auth&gt;".
	''' Values are inserted as they are, without trimming, and blank input returns an empty string.
	''' </summary>
	Private Function GetXMLString(ByVal sSources As String) As String
		
		Dim sItemTemplate As String = "<IDs><ID>@@@@</ID></IDs>"
		Dim sXMLString As String = String.Empty
		
		If (Not String.IsNullOrEmpty(sSources.Trim)) Then
			Dim values() As String = sSources.Split(",")
			For i As Integer = 0 To values.Length - 1
				sXMLString += sItemTemplate.Replace("@@@@", values(i))
			Next
			sXMLString = "<Auth>" + sXMLString + "</Auth>"
		End If
		
		Return sXMLString
	End Function

    Private Sub frmAuthMaint_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        'Attempt at bypassing problem when there is a timer on an active MDIForm. Calls this forms Activate
        'when there is a timer call and the focus has already shifted.
        On Error Resume Next
        ' The flag makes the focus move to txtAuthCode happen once per load. Activation also does
        ' nothing when another form is active. On Error Resume Next skips errors here, for example
        ' when there is no active form or active control.
        If mbVB5Kludge Then Exit Sub
        If System.Windows.Forms.Form.ActiveForm.Handle.ToInt32 <> Handle.ToInt32 Then Exit Sub

        If ActiveControl.Name <> "txtAuthCode" Then
            txtAuthCode.Select()
            mbVB5Kludge = True
        End If
        On Error GoTo 0
    End Sub

    Private Sub frmAuthMaint_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '********************************************************************************
        'Description:  This is the form load event
        '********************************************************************************
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        ' The flags are reset on every load, so each showing starts clean and allows one focus
        ' move on activation.
        SetTabOrder()
        Me.KeyPreview = True
        mbDirty = False
        mbVB5Kludge = False
        mbForceUnload = False

        Cursor.Current = System.Windows.Forms.Cursors.Default

        ' A limit of four characters caps the encounter count at 9999.
        txtNbrEncounters.MaxLength = 4

        MMSetupAutorizationCodeSpread()

    End Sub

    Private Sub frmAuthMaint_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Working on a copy, the Finally block writes Cancel back on every exit, including
        ' exceptions, which are reported and keep the form open while changes are unsaved.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim answer As Short

        Try
            If mbDirty = True Then
                ' Cancel keeps the form open, and No closes it without saving. Any other answer
                ' saves through cmdOK_Click, and if that leaves the form still dirty (for example
                ' when validation fails), the form stays open.
                answer = mcMisc.ShowMessageBox("Do you want to save your changes?", VB.MsgBoxStyle.OKCancel Or VB.MsgBoxStyle.AbortRetryIgnore Or VB.MsgBoxStyle.Question, "")
                If answer = System.Windows.Forms.DialogResult.Cancel Then
                    Cancel = True
                    Exit Sub
                ElseIf answer = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                cmdOK_Click(cmdOK, New System.EventArgs())
                If mbDirty = True Then
                    Cancel = True
                    Exit Sub
                End If
            End If

            ' Controls are released only when the close goes ahead. The Exit Sub paths above skip
            ' this, though Finally still writes Cancel back.
            ReleaseControlsFromMemory()

        Catch ex As Exception
            mcMisc.ShowMessageBox(ex.Message, VB.MsgBoxStyle.Exclamation, "")
            If mbDirty = True Then Cancel = True
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub

    ''' <summary>
    ''' The list handlers are detached first, and then the two lists and the spread are disposed.
    ''' </summary>
    Private Sub ReleaseControlsFromMemory()

        RemoveHandler lstCPT4.ColumnSize, AddressOf lstCPT4_ColumnSize
        RemoveHandler lstCPT4.ItemDblClick, AddressOf lstCPT4_ItemDblClick
        RemoveHandler lstCPT4.MouseUp, AddressOf lstCPT4_MouseUp
        RemoveHandler lstICD9.ColumnSize, AddressOf lstICD9_ColumnSize
        RemoveHandler lstICD9.ItemDblClick, AddressOf lstICD9_ItemDblClick
        RemoveHandler lstICD9.MouseUp, AddressOf lstICD9_MouseUp

        lstCPT4.Dispose()
        lstICD9.Dispose()
        sprAuthorizationSpread.Dispose()

    End Sub

    ''' <summary>
    ''' ValidParms checks these identifiers, and clearing them makes a reused instance fail it until
    ''' they are set again. msAuthCode and mbReferralFlag are not cleared, so they carry over.
    ''' </summary>
    Private Sub frmAuthMaint_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        msPersonID = vbNullString
        msInsuredPersonID = vbNullString
        msPayerID = vbNullString
        msAuthKey = vbNullString
        msPersonPayerID = vbNullString
        myMode = CStr(0)
        mbDirty = False
        mclstICD9 = Nothing
        mclstCPT4 = Nothing
        pCheck = Nothing

    End Sub

End Class
