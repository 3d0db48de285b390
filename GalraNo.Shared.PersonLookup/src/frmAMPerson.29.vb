' Drives the person maintenance form's action buttons: checking whether the person guarantees an
' account, creating a chart, copying address data from the patient record, confirming guarantor,
' contact, head of household or relationship changes, and removing the person. Most actions close
' the form and then post a playbook message carrying msPersonID and a role keyword, so the caller
' learns the outcome through the message. Database reads reuse the form's transaction object
' mcTrans, which is reset with Init before each query. Every value placed in SQL text has its
' single quotes doubled. The fields miStatus and miNextFlow record how the form was left.
#Region " Imports "

Imports GalraNo.Epm.Components.SignificantEvents.EventIDConstants
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmAMPerson
	Inherits Epm.Base.NGEPMBaseForm


#Region "   Private variables and enums"


#End Region


#Region " Form Specific Functions "


	 ''' <summary>
	 ''' Only the row count decides the result: True when at least one accounts row in the current
	 ''' practice has guar_id equal to msPersonID. The returned columns are never read, and the
	 ''' Process return value is stored but not checked.
	 ''' </summary>
	 Private Function AccountExists() As Boolean

		Dim saResults(,) As string = Nothing
		Dim iResultCols As Short
		Dim lResultRows As Integer
		Dim iRetval As Short

		With mcTrans
			.Init()
			.Trans = "Select"
			.Columns = "acct_id"
			.Table = "accounts"
			.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and guar_id = '" & Replace(msPersonID, "'", "''") & "'"
		End With

		iRetval = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, saResults, iResultCols, lResultRows, Nothing))
		AccountExists = (lResultRows > 0)

	End Function

	''' <summary>
	''' The value of miNextFlow is saved before posting message 5106. Code reached through the post
	''' may change it, as MMProcessMessage does for 5107. A positive value afterwards closes the
	''' form, and -1 restores the saved value.
	''' </summary>
	Private Sub cmdArrow_ClickEvent( ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs ) Handles cmdArrow.ClickEvent
		Dim iSavedFlow As Short

		iSavedFlow = miNextflow

		gcPlaybook.MMPostMessage _
		( CType(5106, GalraNo.Epm.Components.Playbook.QBCalls), Me, New Object() { cmdArrow })

		If miNextFlow > 0 Then
			Me.Close()
		End If

		If miNextFlow = -1 Then
			miNextFlow = iSavedFlow
		End If

	End Sub

	''' <summary>
	''' Only message 5107 is acted on. For it, avParms must hold at least one element; a non-Nothing
	''' first element becomes the next flow value and Nothing leaves it unchanged.
	''' </summary>
	Public Sub MMProcessMessage(ByRef eMsgID As Epm.Components.Playbook.QBCalls, ByRef objCaller As Object, ParamArray avParms As Object())
		Select Case eMsgID
			Case 5107
				If IsNothing(avParms(0)) = False Then
					miNextFlow = avParms(0)
				End If
		End Select
	End Sub

	Private Sub cmdCancel_Click( ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs ) Handles cmdCancel.Click
		' Also reached from cmdChange_Click once a relationship change is confirmed, so that path
		' ends with the same status 3006 and next flow 0.
		miStatus = 3006
		miNextFlow = 0
		Me.Close()
	End Sub

	Private Sub cmdChange_Click( ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs ) Handles cmdChange.Click
		Dim x As Short
        Dim empComp As frmCoach
		
		Cursor.Current = Cursors.WaitCursor

		' Cleared before any branch so that every Me.Close below sees the form as unchanged.
		mbDirty = False

		Select Case meMode
			' Guarantor modes first run the coach in employer mode. A coach status of 3006 leaves
			' this form open. Any other status closes it and posts 5093 with a keyword built from
			' two tests. Example: coach status 3015 and a non-empty encounter ID give
			' "EMPENCGUARANTOR"; any other status with no encounter ID gives "GUARANTOR".
			Case ModificationMode.ngUpdateGuarantor, ModificationMode.ngUpdateEncounterGuarantor
                empComp = New frmCoach

                With empComp
                    .Mode = frmCoach.CoachMode.ngCMPersonEmployer
                    .Go()

                    If .Status = CStr(3006) Then
                        empComp.Dispose()
                        Cursor.Current = Cursors.Default
                        Exit Sub
                    End If

                    ' The form closes before the message is posted, while the With block still
                    ' reads the coach's Status.
                    Me.Close()

                    If .Status = CStr(3015) Then

                        ' In VB a string compared with Nothing is compared with "", so an empty
                        ' encounter ID counts as no encounter.
                        If msEncounterID = Nothing Then
                            If gcPlaybook IsNot Nothing Then

                                gcPlaybook.MMPostMessage(CType(5093, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "EMPGUARANTOR", geSourceForm)

                            End If
                        Else
                            If gcPlaybook IsNot Nothing Then

                                gcPlaybook.MMPostMessage(CType(5093, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "EMPENCGUARANTOR", geSourceForm)

                            End If
                        End If
                    Else

                        If msEncounterID = Nothing Then

                            If gcPlaybook IsNot Nothing Then

                                gcPlaybook.MMPostMessage(CType(5093, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "GUARANTOR", geSourceForm)

                            End If
                        Else
                            If gcPlaybook IsNot Nothing Then

                                gcPlaybook.MMPostMessage(CType(5093, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "ENCGUARANTOR", geSourceForm)

                            End If
                        End If
                    End If
                End With

                empComp.Dispose()

			Case ModificationMode.ngUpdateContact
				' DefaultButton2 makes Cancel the default. Only OK closes the form and posts the
				' "CONTACT" change.
				x = gcMisc.ShowMessageBox("Confirm change of contact?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)

				If x = vbOK Then
					Me.Close()
					If gcPlaybook IsNot Nothing Then
						gcPlaybook.MMPostMessage(CType(5093, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "CONTACT", geSourceForm)
					End If
				End If

			Case ModificationMode.ngUpdateHOH
				x = gcMisc.ShowMessageBox("Confirm change of head of household?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)

				If x = vbOK Then
					Me.Close()
					If gcPlaybook IsNot Nothing Then
						gcPlaybook.MMPostMessage(CType(5093, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "HOH", geSourceForm)
					End If
				End If

			' Relationship and insured modes post no change message; a confirmed change leaves
			' through the cancel handler.
			Case ModificationMode.ngUpdateRelationship, ModificationMode.ngUpdateInsured
				x = gcMisc.ShowMessageBox("Confirm change of relationship?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)


				If x = vbOK Then
					cmdCancel_Click(cmdCancel, New System.EventArgs())
				End If
		End Select

		' Runs after every branch, including declined confirmations and the coach early exit's
		' absence (that path returns before reaching here).
		gcPlaybook.MMStatusMsg(CType(0, GalraNo.Epm.Components.Playbook.StatusMsgCalls))

		Cursor.Current = Cursors.Default

	End Sub

    ''' <summary>
    ''' Prompts only when geSource is 2, or when it is 1 and mbEntChartInd is set; otherwise it
    ''' returns True without asking. Example: geSource 1 with mbEntChartInd False creates the chart
    ''' silently.
    ''' </summary>
    Private Function CreateChart() As Boolean
        Dim x As Short

        CreateChart = True

        If geSource = CType(2, GalraNo.Epm.Components.Misc.SourceApplication) Or (geSource = CType(1, GalraNo.Epm.Components.Misc.SourceApplication) And mbEntChartInd) Then
            x = gcMisc.ShowMessageBox("Are you sure you would like to create a chart?", _
                                          MsgBoxStyle.Question Or MsgBoxStyle.OkCancel)
            If x <> vbOK Then
                CreateChart = False
            End If
        End If
    End Function


    ''' <summary>
    ''' Order matters: validation and duplicate checks, phone, SSN, contact number and email checks,
    ''' confirmation, an update of an existing person, the patient insert, privacy logging, event
    ''' logging, then copying pending eligibility and referral results. Any failed check jumps to
    ''' NormalExit, which re-enables the button.
    ''' </summary>
    Private Sub cmdChart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChart.Click

        Dim iRetval As Short
        Dim bDupPerson As Boolean
        Dim action As GalraNo.Epm.Components.Tasks.Action.MITAREXTaskAction = New Epm.Components.Tasks.Action.MITAREXTaskAction( _
                gcMisc, gcODBC)

        ' Any runtime error is reported through MMErrorMsg and then follows the same NormalExit
        ' cleanup.
        On Error GoTo ErrorHandler

        mbChartBtnClicked = True
        cmdChart.Enabled = False

        If ValidateData(True) Then
            bDupPerson = False

            ' bDupPerson is reset before the call and read after it. A True return reloads the
            ' form and stops. A False return with bDupPerson set stops without saving.
            If DuplicatePerson(bDupPerson) = True Then
                Cursor.Current = Cursors.WaitCursor
                ReloadPersonMaint()
                Cursor.Current = Cursors.Default
                Exit Sub
            ElseIf bDupPerson = True Then
                GoTo NormalExit
            Else
                iRetval = FormatPhone()
                ' A -2 from FormatPhone marks the first tab with the required-field image so the
                ' user can find the bad entry.
                If iRetval = -2 Then
                    tabPerson.TabPicture(0) = pRequiredImg
                    GoTo NormalExit
                End If

                iRetval = FormatSSN()

                If iRetval = -2 Then
                    GoTo NormalExit
                End If

                If Me.IsContactNumberInvalid Then
                    GoTo NormalExit
                End If

                ' A True result from ValidateEmailAddrs means the addresses failed, so chart
                ' creation stops.
                If ValidateEmailAddrs() Then
                    GoTo NormalExit
                End If

                If Not CreateChart() Then
                    GoTo NormalExit
                End If

                Cursor.Current = Cursors.WaitCursor

                ' New persons, or an empty person ID, skip the update. An existing person is saved
                ' and its PHI, client-defined and patient-status changes are tracked before the
                ' patient insert.
                If meMode = ModificationMode.ngAddPerson Or msPersonID = Nothing Then
                Else
                    If Not UpdatePerson() Then
                        GoTo NormalExit
                    End If

                    TrackPHIFields()
                    TrackClientDefinedFields()
                    TrackPatStatusFields()
                End If

                If InsertPatient() Then
                    If mbPrivacyDirty = True Then
                        LogPrivacyData()

                        InitPass(action)
                        ' The privacy reason sent is the code value behind the current cboNotice
                        ' selection, not its display text.
                        action.PrivacyReasonModification(msPersonID, CStr(gcMisc.MMGetCurrentComboValue(cboNotice, 0, cboNotice.ListIndex)))
                    End If

                    If geSource = CType(1, GalraNo.Epm.Components.Misc.SourceApplication) Then
                        LogSigEvents("Chart Created in EHR", msPersonID, CType(17, GalraNo.Epm.Components.SignificantEvents.EventIDConstants))
                    Else
                        LogSigEvents("Chart created", msPersonID, CType(17, GalraNo.Epm.Components.SignificantEvents.EventIDConstants))
                    End If

                    ' The "*ADD*" encounter marker is the same token posted with message 5089
                    ' below.
                    msEncounterID = "*ADD*"

                    'Create MCS Transactions for any pending eligibility/referral transactions from Enrollment.
                    InsertMCSTransactions(msPersonID)

                    ' Flags are cleared and status 3014 is set before closing, so the closing form
                    ' reports a completed chart rather than unsaved changes.
                    mbOrigPHIValuesSaved = False
                    mbDirty = False
                    miStatus = 3014

                    Me.Close()

                    If geSourceForm = CType(1, GalraNo.Epm.Components.Misc.SourceCallingForm) Then
                        If gcPlaybook IsNot Nothing Then

                            gcPlaybook.MMPostMessage(CType(5089, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, "*ADD*")

                        End If
                    End If
                End If
                Cursor.Current = Cursors.Default

            End If
        End If

NormalExit:
        mbChartBtnClicked = False
        action = Nothing
        cmdChart.Enabled = True
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdChart_Click")
        GoTo NormalExit
    End Sub

	''' <summary>
	''' Runs only when license product 4 validates. It loads this person's elig_ref_transactions
	''' rows with status 'R' in the current practice. Each row is copied into notes through a
	''' separate insert-select with a new GUID note id. resultArray is indexed (column, row) from 1:
	''' column 1 is inquiry_type and column 2 is trans_id.
	''' </summary>
	Private Sub InsertMCSTransactions(ByRef sPersonID As String)

		Dim iRetval As Short
        Dim lResultRows As Integer
		Dim iCols As Short
        Dim trans As GalraNo.Epm.Components.Odbc.MITAREXTransTSType() = Nothing
        Dim uTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
		Dim resultArray( , ) As String = Nothing
        Dim PrimKeyID As String = String.Empty
        Dim ChartNoteType As String = String.Empty
		Dim TitleType As String = String.Empty
        Dim sQuery As String = String.Empty

		If gcLicense.ValidateLicense(CType(4, GalraNo.[Shared].Licensing.License.Product)) = False Then
			Exit Sub
		End If

        uTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With uTrans
			.Init()
			.Trans = "select"
			.Table = "elig_ref_transactions"
			.Columns = "inquiry_type, trans_id "
			.Where = "where person_id = '" & Replace(sPersonID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and status = 'R'"
		End With

		iRetval = gcMisc.Process(gcODBC.DBLoadArray(uTrans, resultArray, iCols, lResultRows, Nothing))

		If lResultRows < 1 Then
			Exit Sub
		End If

		Dim i As Short
		For i = 1 To lResultRows
            ' An inquiry type other than E, H or N keeps the folder and title from the previous
            ' row, or empty strings on the first row.
            Select Case Trim(resultArray(1, i))
                Case "E"
                    ChartNoteType = gcMisc.mmChartNoteEligibility
                    TitleType = "Eligibility Response "
                Case "H"
                    ChartNoteType = gcMisc.mmChartNoteReferral
                    TitleType = "View Referral Response "
                Case "N"
                    ChartNoteType = gcMisc.mmChartNoteReferral
                    TitleType = "New Referral Response "
            End Select

			' Each note gets its own GUID, so several transactions for one person never share a
			' note_id.
			PrimKeyID = gcODBC.CreateGUID

			trans = Nothing
            ' ReDim trans(1) creates elements 0 and 1; only element 1 is filled before
            ' DBExecManyTS runs.
            ReDim trans(1)
            trans(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType

            sQuery = "insert into notes " & _
                    "(practice_id, person_id, create_timestamp, note_id, folder_id, textdata, desc_80, created_by) " & _
                    "Select '" & Replace(gcMisc.PracticeID, "'", "''") & "', '" & Replace(sPersonID, "'", "''") & "', " & _
                    " getdate() , '" & Replace(PrimKeyID, "'", "''") & "', " & _
                    "'" & Replace(ChartNoteType, "'", "''") & "', " & _
                    "elig_ref_transactions.results," & _
                    "'" & TitleType & "', " & _
                    "elig_ref_transactions.modified_by " & _
                    "from elig_ref_transactions where person_id = '" & Replace(sPersonID, "'", "''") & "' and practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and trans_id  = '" & Replace(resultArray(2, i), "'", "''") & "'"

			trans(1).Sql = sQuery
			iRetval = gcMisc.Process(gcODBC.DBExecManyTS(trans))
		Next

		trans = Nothing
		resultArray = Nothing
		uTrans = Nothing
		Exit Sub

	End Sub

	''' <summary>
	''' Compares the stored notice values in mcPrivacyNotice with the four screen controls. Each
	''' changed field is logged with its old value, new value and a label. Unchanged fields produce
	''' no event.
	''' </summary>
	Private Sub LogPrivacyData()

		On Error GoTo ErrorHandler
		Dim cPrivacyNotice As MITAREXPrivacyNotice
        Dim cSig As MITAREXPrivacyNotice
        Dim msg As String, newval As String, controlname As String

		If mbPrivacyDirty Then
			cPrivacyNotice = mcPrivacyNotice

			With cPrivacyNotice
				If .PrivacyNoticeIssued <> txtNoticeSent.Text Then
					cSig = cPrivacyNotice
					cSig.MMLogSigEvents(cSig.PrivacyNoticeIssued, txtNoticeSent.Text, msPersonID, "Issued Date: ")
				End If

				If .PrivacyNoticeReceived <> txtNoticeReceived.Text Then
					cSig = cPrivacyNotice
					cSig.MMLogSigEvents(cSig.PrivacyNoticeReceived, txtNoticeReceived.Text, msPersonID, "Received Date: ")
				End If

				If .PrivacyNoticeReason <> cboNotice.Text Then
					cSig = cPrivacyNotice
					cSig.MMLogSigEvents(cSig.PrivacyNoticeReason, cboNotice.Text, msPersonID, "Reason: ")
				End If

				If .PrivacyNoticeNotes <> txtNoticeNotes.Text Then
					cSig = cPrivacyNotice
					cSig.MMLogSigEvents(cSig.PrivacyNoticeNotes, txtNoticeNotes.Text, msPersonID, "Note Text: ")
				End If

			End With
			cPrivacyNotice = Nothing
		End If
NormalExit:
		Exit Sub
ErrorHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "LogPrivacyData")
		GoTo NormalExit
	End Sub

	''' <summary>
	''' Returns an unused medical record number, or vbNullString when none is available, when the
	''' user gives up, or when 10 candidates are rejected. i counts the candidates tried: after the
	''' tenth duplicate it becomes 11, and the check at the loop top then fails.
	''' </summary>
	Private Function GenMedRecNbr() As String

		Dim sTemp As String = String.Empty
		Dim sPadString As String
		Dim i As Short
		Dim iRetval As Short

		sTemp = GetNextMedRecNbr()

		' Nothing and "" compare equal here, so an empty next number also ends generation.
		If sTemp = Nothing Then GenMedRecNbr = vbNullString : Exit Function

		i = 1
		Do While True
            ' Zero-formats numeric text to 12 digits, so "123" becomes "000000000123". This is the
            ' reference used to detect a user edit.
            sPadString = VB6.Format(sTemp, "000000000000")

			If i > 10 Then
				iRetval = gcMisc.ShowMessageBox("Cannot auto-create a valid Medical Record Number.", _
													MsgBoxStyle.Exclamation)
				GenMedRecNbr = vbNullString
				Exit Function
			End If

			'****THIS IS ONLY USED TO SAVE THE AUTO GENERATED MEDICAL RECORD NUMBER****
			mbSaveMedRecNum = True
            ' Only practice preference 1620 values B and C let the user review and edit the
            ' number. Without them, the value from GetNextMedRecNbr is checked and returned as is.
            If gcODBC.GetPracticePref(CType(1620, GalraNo.Epm.Components.App.PreferenceKeyID)) = "B" Or _
               gcODBC.GetPracticePref(CType(1620, GalraNo.Epm.Components.App.PreferenceKeyID)) = "C" Then
                Dim frmCoach1 As New frmCoach
				With frmCoach1
					.Mode = frmCoach.CoachMode.ngCMMedRecNbr
					.InputValue = FormatMedRecNbr(sTemp)
					.Go()
					sTemp = .InputValue
				End With
                frmCoach1.Dispose()

                sTemp = gcMisc.PadString(sTemp, "0", 12)

                If sPadString <> (sTemp) Then
                    sPadString = sTemp
                    mbSaveMedRecNum = False
                End If
            End If


            If DupeMedRecNbr(sTemp) Then

                ' Under B or C the user chooses to retry or abandon a duplicate. Otherwise the
                ' next number is fetched without asking.
                If gcODBC.GetPracticePref(CType(1620, GalraNo.Epm.Components.App.PreferenceKeyID)) = "B" Or _
                       gcODBC.GetPracticePref(CType(1620, GalraNo.Epm.Components.App.PreferenceKeyID)) = "C" Then
                    iRetval = gcMisc.ShowMessageBox(FormatMedRecNbr(sTemp) & " is a duplicate Medical Record Number.  Do you want to re-enter?", _
                                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2)

                    If iRetval = MsgBoxResult.Yes Then
                        i += 1
                        sTemp = GetNextMedRecNbr()
                    Else
                        GenMedRecNbr = vbNullString
                        Exit Function
                    End If
                Else
                    i += 1
                    sTemp = GetNextMedRecNbr()
                End If
            Else
                'return here if no duplicates found
                Exit Do
            End If
		Loop

		Return sTemp

	End Function
	Private Sub cmdCopyDemo_Click( ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs ) Handles cmdCopyDemo.Click
        Cursor.Current = Cursors.WaitCursor
        CopyPersonDemo()
        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Reads the patient person row msPatientPersonID into this form's controls. The columns map by
    ''' position onto moTrans(1) to moTrans(16): primary address into index 0 controls, secondary
    ''' into index 1, with the secondary phone in txtContactPhone(3). Adding a column needs a
    ''' matching moTrans slot at the same position.
    ''' </summary>
    Private Sub CopyPersonDemo()
        Dim i As Short

		With mcTrans
			.Init()
			.Trans = "Select"
			.Table = "person"
			.Columns = .Columns & "home_phone,"
			.Columns = .Columns & "address_line_1,"
			.Columns = .Columns & "address_line_2,"
			.Columns = .Columns & "city,"
			.Columns = .Columns & "state,"
			.Columns = .Columns & "zip,"
			.Columns = .Columns & "country_id,"
			.Columns = .Columns & "county_id,"

			.Columns = .Columns & "sec_home_phone,"
			.Columns = .Columns & "sec_address_line_1,"
			.Columns = .Columns & "sec_address_line_2,"
			.Columns = .Columns & "sec_city,"
			.Columns = .Columns & "sec_state,"
			.Columns = .Columns & "sec_zip,"
			.Columns = .Columns & "sec_country_id,"
			.Columns = .Columns & "sec_county_id"

			moTrans(1) = txtContactPhone(0)
			moTrans(2) = txtAddress1(0)
			moTrans(3) = txtAddress2(0)
			moTrans(4) = txtCity(0)
			moTrans(5) = cboState(0)
			' Combo columns name a code list so the stored code can be matched to a combo entry.
			.CodeListFile(5) = "ct_state"
			moTrans(6) = txtZip(0)
			moTrans(7) = cboCountry(0)
			.CodeListFile(7) = "ml_country"
			moTrans(8) = cboCounty(0)
			.CodeListFile(8) = "ml_county"

			moTrans(9) = txtContactPhone(3)
			moTrans(10) = txtAddress1(1)
			moTrans(11) = txtAddress2(1)
			moTrans(12) = txtCity(1)
			moTrans(13) = cboState(1)
			.CodeListFile(13) = "ct_state"
			moTrans(14) = txtZip(1)
			moTrans(15) = cboCountry(1)
			.CodeListFile(15) = "ml_country"
			moTrans(16) = cboCounty(1)
			.CodeListFile(16) = "ml_county"

			.Where = "where person.person_id = '" & Replace(msPatientPersonID, "'", "''") & "'"
		End With

		i = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans))

	End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim sGuarType As String

        Cursor.Current = Cursors.WaitCursor

        ' ngUpdateEncounterGuarantor and any other mode fall to Case Else, so the removal message
        ' carries a null keyword.
        Select Case meMode
            Case ModificationMode.ngUpdateContact
                sGuarType = "CONTACT"
            Case ModificationMode.ngUpdateHOH
                sGuarType = "HOH"
            Case ModificationMode.ngUpdateRelationship, ModificationMode.ngUpdateInsured
                sGuarType = "RELAT"
            Case ModificationMode.ngUpdateGuarantor
                sGuarType = "GUARANTOR"
            Case Else
                sGuarType = vbNullString
        End Select

        ' The message is posted and the form closed only when RemovePerson succeeds; otherwise the
        ' form stays open with its data.
        If RemovePerson() Then
            If gcPlaybook IsNot Nothing Then
                gcPlaybook.MMPostMessage(CType(5091, GalraNo.Epm.Components.Playbook.QBCalls), Nothing, msPersonID, sGuarType)
            End If
            mbDirty = False
            Me.Close()
        End If

        Cursor.Current = Cursors.Default

    End Sub


#End Region

End Class
