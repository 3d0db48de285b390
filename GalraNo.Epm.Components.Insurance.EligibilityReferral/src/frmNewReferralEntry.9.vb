' Builds and submits real-time eligibility and new-referral inquiries for the patient and payer
' held in the form's fields, then shows the returned results. Both submit routines first store the
' user's selected type-of-service codes as per-user defaults. They then configure an
' NGEPMCRTTServer from form state. In demo mode they create the records locally; otherwise they
' add and submit a transaction through the server. Any returned image text is written to a temp
' file and then to the database before frmResultDisplay opens, and each routine logs failures with
' the current section text held in sbLogMessage.
#Region "UsingStatements"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.RT.Client
Imports System.IO
Imports System.Xml
Imports GalraNo.Epm.Components.Security

#End Region

Partial Friend Class frmNewReferralEntry
	Inherits NGEPMBaseForm

#Region "Private Variable Declarations"

	' Entry Variables
	' New Referral Information

#End Region

#Region "Declaration for the correct versio of BatchInfo"

	''' <summary>
	''' Reads the person_payer row for msNetworkPayerID and, when its rts_override flag is "Y",
	''' replaces the subscriber name and birth date in the batch segments with the card override
	''' values, all trimmed and uppercased.
	''' </summary>
	Private Sub OverrideNameDOBFeature(ByRef oBatchInfo As MITAREXBatchInfo)
		Dim sMMNGRTS As String
		Dim oTrans As MITAREXTransType
		Dim asRTSValues(,) As String
		Dim iCnt, iAction As Short
		Dim iRowCnt As Integer

		Dim sbLogMessage As New Text.StringBuilder(String.Empty)
		Try
			Dim sRTSFName As String
			Dim sRTSMName As String
			Dim sRTSLName As String
			Dim sRTSDOB As String

			sbLogMessage.Clear().Append("Section :-  Start of  OverrideNameDOBFeature")
			oTrans = New MITAREXTransType
			' Erase sets the array to Nothing so DBLoadArray fills it from scratch.
			Erase asRTSValues

			sbLogMessage.Clear().Append("Section :-  Get RTS override field values")
			With oTrans
				.Init()
				.Trans = "Select"
				.Table = "person_payer"
				.Columns = "rts_override, ins_card_first_name,ins_card_middle_name,ins_card_last_name, override_date_of_birth "
				' Doubling single quotes keeps the ID a valid SQL literal, so O'Neil is sent as
				' O''Neil.
				.Where = "WHERE person_payer_id = '" & Replace(msNetworkPayerID, "'", "''") & "'"
			End With
			iAction = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asRTSValues, iCnt, iRowCnt))

			sbLogMessage.Clear().Append("Section :-  Check if RTS checkbox is set to true")

			' The first index follows the .Columns order (1 rts_override, 2 first, 3 middle, 4
			' last, 5 birth date); the second index is the row, so only the first returned row is
			' read.
			sMMNGRTS = UCase(Trim(asRTSValues(1, 1)))

			If (sMMNGRTS.Equals("Y")) Then

				sRTSFName = UCase(Trim(asRTSValues(2, 1)))
				sRTSMName = UCase(Trim(asRTSValues(3, 1)))
				sRTSLName = UCase(Trim(asRTSValues(4, 1)))
				sRTSDOB = UCase(Trim(asRTSValues(5, 1)))

				sbLogMessage.Clear().Append("Section :-  Override Name fields")

				' The empty Then branch leaves the names already in the batch untouched unless
				' both an override last name and first name exist.
				If (String.IsNullOrEmpty(sRTSLName) Or String.IsNullOrEmpty(sRTSFName)) Then
				Else
					oBatchInfo.Seg2100C_NM1(3) = sRTSLName
					oBatchInfo.Seg2100C_NM1(4) = sRTSFName
					' The middle name is written even when blank, so an empty override middle name
					' replaces whatever middle name the segment held.
					oBatchInfo.Seg2100C_NM1(5) = sRTSMName
				End If

				sbLogMessage.Clear().Append("Section :-  DOB field")

				' The birth date is copied as stored text, uppercased, with no date parsing or
				' reformatting.
				If Not String.IsNullOrEmpty(sRTSDOB) Then
					oBatchInfo.Seg2100C_DMG(2) = sRTSDOB
				End If
			End If

		Catch Excep As Exception
			mcMisc.MMErrorMsg(Excep, Me.GetType().Name, "MMSetDefaultDataExit" & sbLogMessage.ToString())
		Finally
			oTrans = Nothing
			asRTSValues = Nothing
		End Try
	End Sub

#End Region

#Region "Eligibility/Referral Defaults"

	''' <summary>
	''' Saves the type-of-service items currently selected in cboTypeOfService as this enterprise,
	''' practice and user's default. Exactly one existing row is updated; any other row count,
	''' including zero, leads to an insert of a new row.
	''' </summary>
	Private Sub MMStoreEligRefDefaults()

		Dim oTrans As MITAREXTransType
		Dim asValues(,) As String
		Dim iCnt, iAction As Short
		Dim iCntr As Integer
		Dim rCnt As Integer 'RowCount
		Dim oItem As List(Of MITAREXComboEx.NGComboExItem)
		Dim vParams() As Object
		Dim sDefaultID As String

		Dim sbLogMessage As New Text.StringBuilder(String.Empty)
		Try
			sbLogMessage.Clear().Append("  Section :-  Preparing transaction ")
			oTrans = New MITAREXTransType
			Erase asValues
			Erase vParams

			With oTrans
				.Init()
				.Trans = "Select"
				.Table = "elig_ref_defaults"
				.Columns = "type_of_service"
				.Where = " where enterprise_id = '" & Replace(mcMisc.EnterpriseID, "'", "''") & "' " & _
				 "AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' " & _
				 "AND  user_id = '" & Replace(mcMisc.User, "'", "''") & "'"
			End With

			sbLogMessage.Clear().Append("  Section :-  Processing select elig_ref_defaults transaction ")
			iAction = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asValues, iCnt, rCnt))

			' The predicate TypeOfServiceFindAllSelected picks which combo items count as
			' selected; their TagVariant values are what get stored.
			oItem = CType(cboTypeOfService.ListItems, List(Of MITAREXComboEx.NGComboExItem)).FindAll(AddressOf TypeOfServiceFindAllSelected)

			If rCnt = 1 Then
				sbLogMessage.Clear().Append("  Section :-  Preparing update elig_ref_defaults transaction ")
				With oTrans
					.Init()
					.Trans = "update"
					.Table = "elig_ref_defaults"
					.VarColumns = "type_of_service"
					.Where = " where enterprise_id = '" & Replace(mcMisc.EnterpriseID, "'", "''") & "' " & _
					 "AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' " & _
					 "AND  user_id = '" & Replace(mcMisc.User, "'", "''") & "'"
					If Not oItem Is Nothing Then
						For iCntr = 0 To oItem.Count - 1
							' Each tag is followed by a semicolon, so tags "30" and "1" are stored
							' as "30;1;".
							.Vars(1) += oItem(iCntr).TagVariant + ";"
						Next
					Else
						.Vars(1) = ""
					End If
					.Signature = SignatureFormat.SigImage
				End With
				sbLogMessage.Clear().Append("  Section :-  Processing update elig_ref_defaults transaction ")
				iAction = mcMisc.Process(mcODBC.DBTransSingle(vParams, oTrans))
			Else
				' A fresh GUID becomes default_id for the inserted row.
				sDefaultID = mcODBC.CreateGUID()
				sbLogMessage.Clear().Append("  Section :-  Preparing insert elig_ref_defaults transaction ")
				With oTrans
					.Init()
					.Trans = "Insert"
					.Table = "elig_ref_defaults"
					.VarColumns = "default_id, enterprise_id, practice_id, user_id, type_of_service"
					.Vars(1) = sDefaultID
					.Vars(2) = mcMisc.EnterpriseID
					.Vars(3) = mcMisc.PracticeID
					.Vars(4) = mcMisc.User
					If Not oItem Is Nothing Then
						For iCntr = 0 To oItem.Count - 1
							.Vars(5) += oItem(iCntr).TagVariant + ";"
						Next
					Else
						.Vars(5) = ""
					End If
					.Signature = SignatureFormat.SigImage
				End With
				sbLogMessage.Clear().Append("  Section :-  Processing insert elig_ref_defaults transaction ")
				iAction = mcMisc.Process(mcODBC.DBTransSingle(vParams, oTrans))
			End If
		Catch Excep As Exception
			mcMisc.MMErrorMsg(Excep, Me.GetType().Name, "MMStoreEligRefDefaults" & sbLogMessage.ToString())
		Finally
			oTrans = Nothing
			oItem = Nothing
			vParams = Nothing
			asValues = Nothing
			' Sitting in Finally, ReRaiseError runs after both the success path and the Catch
			' logging.
			mcMisc.ReRaiseError()
		End Try
	End Sub

#End Region

#Region "Utility Functions"

	''' <summary>
	''' Writes sImageText to msTempDirectory &amp; msReferenceID &amp; "e.xml" and then stores that
	''' file's contents in the database under sImageID. For reference R1 the file is R1e.xml inside
	''' the temp directory, which must already end with a path separator because the parts are
	''' joined directly.
	''' </summary>
	Private Sub SaveXMLImage(ByRef sImageID As String, ByRef sImageText As String)
		Dim iFNum As Short
		Dim sFName As String
		Dim iAct As Short

		Dim sbLogMessage As New Text.StringBuilder(String.Empty)
		On Error GoTo Man_Err

		' FreeFile supplies an unused file number for the legacy FileOpen/PrintLine calls.
		iFNum = FreeFile()

		sbLogMessage.Clear().Append("  Section :-  Writing to XML Image ")

		sFName = msTempDirectory & msReferenceID & "e.xml"

		' OpenMode.Output replaces any earlier file of the same name, so each call stores only the
		' current image text.
		FileOpen(iFNum, sFName, OpenMode.Output) ' Open file for output.
		PrintLine(iFNum, sImageText) ' Print the image text to the file.
		FileClose(iFNum) ' Close file.

		sbLogMessage.Clear().Append("  Section :-  Writing XML Image to Database")

		iAct = mcMisc.Process(CShort(mcODBC.DBWriteBinary("INSERT", sImageID, sFName, False, False)))

Ret:
		mcMisc.ReRaiseError()
		Exit Sub
' Failures are logged to the eligibility/referral error log first, then reported, and control
' falls through to Ret so ReRaiseError still runs.
Man_Err:
		Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with saving XML Image", "SaveXMLImage", "frmNewReferralEntry", mcMisc, mcODBC)
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "SaveXMLImage" & sbLogMessage.ToString())
		GoTo Ret
	End Sub

	''' <summary>
	''' Returns the trimmed type_of_service of the cpt4_code_mstr row whose cpt4_code_id equals
	''' sTemp. It returns Nothing when no row or several rows match, and also after an error, since
	''' the function value is then never assigned.
	''' </summary>
	Private Function MMGetServiceTypeCode(ByRef sTemp As String) As String

		Dim oTrans As MITAREXTransType
		Dim asValues(,) As String
		Dim iCnt, iAction As Short
		Dim iRowCount As Integer

		Dim sbLogMessage As New Text.StringBuilder(String.Empty)
		On Error GoTo Man_Err

		sbLogMessage.Clear().Append("  Section :-  Preparing transaction ")

		oTrans = New MITAREXTransType
		Erase asValues


		With oTrans
			.Init()
			.Trans = "Select"
			.Table = "cpt4_code_mstr"
			.Columns = "type_of_service"
			.Where = " where cpt4_code_id = '" & Replace(sTemp, "'", "''") & "'"
		End With

		sbLogMessage.Clear().Append("  Section :-  Processing transaction ")

		iAction = mcMisc.Process(mcODBC.DBLoadArray(oTrans, asValues, iCnt, iRowCount))

		If iRowCount = 1 Then
			MMGetServiceTypeCode = Trim(asValues(1, 1))
		Else
			MMGetServiceTypeCode = Nothing
		End If
Ret:
		oTrans = Nothing
		Erase asValues
		mcMisc.ReRaiseError()
		Exit Function
Man_Err:
		Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with getting service type code", "MMGetServiceTypeCode", "frmNewReferralEntry", mcMisc, mcODBC)
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "MMGetServiceTypeCode" & sbLogMessage.ToString())
		GoTo Ret
	End Function

#End Region

#Region "Start Eligibility Inquiry"

	''' <summary>
	''' Runs an eligibility inquiry end to end. It stores defaults, configures the server, and
	''' either creates demo records or adds and submits a live transaction. It then saves or
	''' attaches the response and opens frmResultDisplay through Go. A failed add or submit resets
	''' the status and jumps to Ret without showing results.
	''' </summary>
	Private Sub SubmitEligibilityInquiry(ByRef oBatchInfo As MITAREXBatchInfo)
		Dim oRTTServer As NGEPMCRTTServer
		Dim frmResults As frmResultDisplay

		Dim sEligRefRTSImageText As String
		Dim sbLogMessage As New Text.StringBuilder(String.Empty)

		On Error GoTo Man_Err

		sbLogMessage.Clear().Append("  Section :-  Storing EligRef Defaults ")
		MMStoreEligRefDefaults()

		sbLogMessage.Clear().Append("  Section :-  Initializing NGEPMCRTTServer object")
		' A new Transaction is created per inquiry and cleared at Ret, so mcRTCTransaction is only
		' valid during this call.
		mcRTCTransaction = New Transaction
		oRTTServer = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)
		sEligRefRTSImageText = String.Empty

		sbLogMessage.Clear().Append("  Section :-  Initializing frmResultDisplayForm")

		frmResults = New frmResultDisplay(mcMisc, mcODBC, mcPlaybook, mcSigEvents)

		' Send eligibility inquiry
		With oRTTServer
			' Clearing first keeps values from an earlier inquiry from leaking into this one.
			.ClearVariables()

			sbLogMessage.Clear() _
				.Append("  Section :-  Setting properties of  RTTServer object")

			.TransactionId = msTransactionID
			.ImageID = msImageId
			.EPMUser = mcMisc.User
			.PracticeID = mcMisc.PracticeID
			.LocalDirectory = msLocalDirectory
			.PatientPersonID = msPersonID
			.NetworkPayerID = msNetworkPayerID
			.DemoMode = mbDemoMode
			.ServiceDate = dcbDateOfService.CtlText
			.Note = txtNotes.Text
			.DatabaseID = msDatabaseID
			.ReferenceID = msReferenceID
			.AppointmentID = msAppointmentID
			.EncounterID = msEncounterID
			.Relationship = oBatchInfo.Relationship
			.RenderingLocationName = cboRendLocation.CtlText
			' Added for 5010
			.Version = msVersion
			.Is5010Transaction = mbIs5010Transaction
			' End 5010
			If mbDemoMode Then
				' In demo mode the flag is forced after .Is5010Transaction was already set, so the
				' server keeps the earlier value while the results form later receives True.
				mbIs5010Transaction = True
				lblStatus.Text = "Submitting Eligibility Request..."
				pbProgress.Value = 40

				sbLogMessage.Clear().
					Append("  Section :-  Creating EligRef Transaction Record")
				CreateEligRefTransRecord(oBatchInfo)

				sbLogMessage.Clear().
					Append("  Section :-  Creating EligDemo Record")
				' The demo record call fills sEligRefRTSImageText, which SaveXMLImage then writes.
				CreateEligDemoRecord(oBatchInfo, sEligRefRTSImageText)

				sbLogMessage.Clear().
					Append("  Section :-  Inserting EligRef Response")
				InsertEligRefResponse()

				sbLogMessage.Clear().
					Append("  Section :-  Saving XML Image")
				SaveXMLImage(msImageId, sEligRefRTSImageText)
			Else
				lblStatus.Text = "Adding Transaction..."
				pbProgress.Value = 40
				' DoEvents lets the status label and progress bar repaint before the blocking
				' server call.
				Application.DoEvents()
				sbLogMessage.Clear().Append("  Section :-  Adding Eligibility Transaction ")
				If Not .AddEligibilityTransaction(mcRTCTransaction, oBatchInfo) Then

					lblStatus.Text = "Ready To Submit..."
					pbProgress.Value = 0
					GoTo Ret
				End If

				lblStatus.Text = "Submitting Eligibility Request..."
				pbProgress.Value = 50
				Application.DoEvents()

				' On success the server fills moXMLDoc and may fill sEligRefRTSImageText; which
				' one is used decides how results reach the display form.
				Dim bResult As Boolean = .SubmitEligibilityInquiry(mcRTCTransaction, moXMLDoc, sEligRefRTSImageText)
				If Not bResult Then
					lblStatus.Text = "Ready To Submit..."
					pbProgress.Value = 0
					GoTo Ret
				End If

				' Insurance is deactivated only when the user checked the box and the server
				' reports the coverage inactive.
				If (chkDeactivateInsurance.CheckState = CheckState.Checked And .InsuranceInactive) Then
					sbLogMessage.Clear().Append("  Section :-  Deactivating Insurance ")
					DeactivateInsurance()
				End If

				lblStatus.Text = "Eligibility Response returned..."
				pbProgress.Value = 85

				' VB treats Nothing as an empty string in this comparison, so an empty image text
				' falls to the Else branch and the XML document is handed over instead.
				If sEligRefRTSImageText <> Nothing Then
					SaveXMLImage(msImageId, sEligRefRTSImageText)
					' After the image is written, the response rows are pointed at msImageId so
					' the stored image can be found from them.
					.UpdateEligRefResponsesImageID(msImageId)
				Else
					sbLogMessage.Clear().Append("  Section :-  Setting XMLdoc  of  frmResultDisplayForm ")
					frmResults.oXMLDoc = moXMLDoc
				End If
			End If

			lblStatus.Text = "Showing Eligibility Results..."
			pbProgress.Value = 100

			sbLogMessage.Clear().Append("  Section :-  Setting properties of  frmResultDisplayForm ")
			frmResults.EligRefImageID = msImageId
			frmResults.SubmitNumber = msReferenceID
			frmResults.TypeInquiry = msNewReferralMode
			frmResults.LocalDirectory = msLocalDirectory
			frmResults.TempDirectory = msTempDirectory
			frmResults.Is5010Trans = mbIs5010Transaction
			sbLogMessage.Clear().Append("  Section :-  Starting frmResultDisplayForm ")
			frmResults.Go()
			' Setting the variable to Nothing after Dispose stops the Ret block from disposing the
			' form a second time.
			frmResults.Dispose()
			frmResults = Nothing
		End With
Ret:
		' This covers early exits and errors, where the form was created but never shown.
		If Not frmResults Is Nothing Then frmResults.Dispose()
		oRTTServer = Nothing
		mcRTCTransaction = Nothing
		mcMisc.ReRaiseError()
		Exit Sub
Man_Err:
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "SubmitEligibilityInquiry" & sbLogMessage.ToString())
		Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with submitting eligibility inquiry", "SubmitEligibilityInquiry", "frmNewReferralEntry", mcMisc, mcODBC)
		GoTo Ret
	End Sub

	''' <summary>
	''' Runs a new-referral inquiry along the same path as the eligibility inquiry and can also
	''' create an automatic referral when mbCreateReferral is set. Results are shown modally through
	''' ShowDialog.
	''' </summary>
	Private Sub SubmitNewReferralInquiry(ByRef oBatchInfo As MITAREXBatchInfo)
		Dim oRTTServer As NGEPMCRTTServer
		Dim frmResults As frmResultDisplay
		Dim sEligRefRTSImageText As String
		Dim sbLogMessage As New Text.StringBuilder(String.Empty)
		Dim oTrans() As MITAREXTransTSType
		Dim vParams() As Object
		Dim dtCreationDate As Date

		On Error GoTo Man_Err

		sbLogMessage.Clear().Append("  Section :-  Storing Elig Ref Defaults ")
		MMStoreEligRefDefaults()

		mcRTCTransaction = New Transaction
		oRTTServer = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)
		sEligRefRTSImageText = String.Empty

		With oRTTServer
			sbLogMessage.Clear().Append("  Section :-  Initializing frmResultDisplay ")
			frmResults = New frmResultDisplay(mcMisc, mcODBC, mcPlaybook, mcSigEvents)
			' The 5010 flag is derived from msVersion before the server is configured, so the
			' server and the results form see the same value.
			mbIs5010Transaction = IIf(msVersion = ng5010, True, False)
			.ClearVariables()

			'Send eligibility inquiry
			.TransactionId = msTransactionID
			.ImageID = msImageId
			.ReferenceID = msReferenceID
			.EPMUser = mcMisc.User
			.PracticeID = mcMisc.PracticeID
			.LocalDirectory = msLocalDirectory
			.DatabaseID = msDatabaseID
			.PatientPersonID = msPersonID
			.NetworkPayerID = msNetworkPayerID
			.PayerID = msPayerID
			.DemoMode = mbDemoMode
			.Note = txtNotes.Text
			.Relationship = oBatchInfo.Relationship
			'5010 Stuff
			.Version = msVersion
			.Is5010Transaction = mbIs5010Transaction

			lblStatus.Text = "Submitting New Referral Request..."
			pbProgress.Value = 35

			If mbDemoMode = True Then

				sbLogMessage.Clear().Append("  Section :-  Creating EligRef TransRecord")
				CreateEligRefTransRecord(oBatchInfo)

				sbLogMessage.Clear().Append("  Section :-  Creating RefDemo Record")
				CreateRefDemoRecord(oBatchInfo, sEligRefRTSImageText)

				sbLogMessage.Clear().Append("  Section :-  Inserting EligRef Response ")
				InsertEligRefResponse()

				sbLogMessage.Clear().Append("  Section :-  Saving XML Image ")
				SaveXMLImage(msImageId, sEligRefRTSImageText)

				If mbCreateReferral = True Then

					dtCreationDate = Today
					msActionCode = "A1"
					' The expiry adds the current day-of-month plus 365 days, so a referral
					' created on the 10th of a month expires 375 days later.
					msCertExpireDate = Format(DateAdd("d", DatePart("d", dtCreationDate) + 365, dtCreationDate), "MM/dd/yyyy")
					msCertIssueDate = Format(dtCreationDate, "MM/dd/yyyy")
					' Month, year, minute and second are joined without padding, so the generated
					' number's length varies with the time of creation.
					msCertificationNbr = "CRTNBR" & Month(Now()) & Year(Now()) & Minute(Now()) & Second(Now())

					' The visit count comes straight from the text box in demo mode, while live
					' mode takes it from the server response.
					msNbrVisits = txtNumberVisits.Text

					sbLogMessage.Clear().Append("  Section :-  Creating Automatic Referral")
					CreateAutomaticReferral(oBatchInfo)
				End If

			Else
				sbLogMessage.Clear().Append("  Section :-  Adding new Referral Transaction")
				If Not .AddNewReferralTransaction(mcRTCTransaction, oBatchInfo) Then
					' Both live failures show a message box and skip the results display through
					' Ret.
					MsgBox("Error Adding Transactions")
					GoTo Ret
				End If

				sbLogMessage.Clear().Append("  Section :-  Submitting New Referral Inquiry")
				If Not .SubmitNewReferralInquiry(mcRTCTransaction, moXMLDoc, sEligRefRTSImageText) Then
					MsgBox("Error Submitting Inquiry")
					GoTo Ret
				End If


				' The certification details are copied from the server before
				' CreateAutomaticReferral runs, so the form fields hold the server's values at
				' that point.
				msActionCode = .ActionCode
				msCertExpireDate = .CertificationExpireDate
				msCertIssueDate = .CertificationIssueDate
				msCertificationNbr = .CertificationNbr
				msNbrVisits = .NbrVisits
				msQuantityQualifier = .QuantityQualifier
				msProcedureCodes = .ProcedureCodes

				If mbCreateReferral = True Then
					sbLogMessage.Clear().Append("  Section :-  Creating Automatic Referral")
					CreateAutomaticReferral(oBatchInfo)
				End If

				lblStatus.Text = "New Referral returned..."
				pbProgress.Value = 85

				If sEligRefRTSImageText <> Nothing Then
					' As in the eligibility path, only non-empty image text is saved and linked;
					' otherwise the XML document goes to the results form.
					SaveXMLImage(msImageId, sEligRefRTSImageText)
					sbLogMessage.Clear().Append("  Section :-  Updating EligRefResponses ImageID")
					.UpdateEligRefResponsesImageID(msImageId)
				Else
					frmResults.oXMLDoc = moXMLDoc
				End If
			End If


			lblStatus.Text = "Showing New Referral Results..."
			pbProgress.Value = 100

			sbLogMessage.Clear().Append("  Section :-  Setting frmResultDisplayForm properties")
			frmResults.EligRefImageID = msImageId
			frmResults.SubmitNumber = msReferenceID
			frmResults.TypeInquiry = msNewReferralMode
			frmResults.LocalDirectory = msLocalDirectory
			frmResults.TempDirectory = msTempDirectory
			frmResults.Is5010Trans = mbIs5010Transaction
			sbLogMessage.Clear().Append("  Section :-  Showing frmResultDisplayForm ")
			' ShowDialog blocks until the user closes the results, after which the form is
			' disposed and released.
			frmResults.ShowDialog()
			frmResults.Dispose()
			frmResults = Nothing
		End With
Ret:
		' Disposes the results form when an early exit or error left it undisposed, then releases
		' the transaction objects before re-raising any pending error.
		If Not frmResults Is Nothing Then frmResults.Dispose()
		oRTTServer = Nothing
		mcRTCTransaction = Nothing
		vParams = Nothing
		oTrans = Nothing
		mcMisc.ReRaiseError()
		Exit Sub
Man_Err:
		Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with submitting eligibility inquiry", "SubmitEligibilityInquiry", "frmNewReferralEntry", mcMisc, mcODBC)
		mcMisc.MMErrorMsg(Err, Me.GetType().Name, "SubmitEligibilityInquiry" & sbLogMessage.ToString())
		GoTo Ret
	End Sub

#End Region

End Class
