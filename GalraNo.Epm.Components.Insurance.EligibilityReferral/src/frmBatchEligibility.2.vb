' Runs batch eligibility submission from the form. SubmitBatchEligibility first calls
' GetRecordInformation, which queries appointments, encounters or earlier transactions and fills
' mcolBatchInfo with one MITAREXBatchInfo per patient that has insurance. It then checks server
' rules once, loads and validates payer profile values, and adds each patient to an RTS
' transaction. In non-batch mode each transaction is sent at once; in batch mode the transactions
' are grouped into chunks of miMaxPerBatch and sent after the loop. Outcomes are written to a
' report temp table and to submit cross-reference rows, and cleanup runs through the shared
' SkipNext label.
#Region "Option Statements & Imports"
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.RT
#End Region

Partial Class frmBatchEligibility
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Variables"

    'Batch Variables

    'Variable for Demo Mode to check for DemoMode

#End Region

#Region "Batch Controls"

    ''' <summary>
    ''' Drives a whole submission run. Form-level fields (msSubmitID, msTempBatchId, msReferenceID,
    ''' msImageId, msBatchID, the counters) are shared with the helper methods, so their values at
    ''' each step matter. Control reaches the SkipNext cleanup from three places: the normal end, a
    ''' rules failure on the first record, and the error handler.
    ''' </summary>
    Private Sub SubmitBatchEligibility(ByRef eSubmitForm As EligRefSubmitFrom)

        Dim bRecord As Boolean
        Dim sMsg(), sBatches() As String
        Dim sProfileValues(,) As String
        Dim bBatchSuccess As Boolean
        Dim bImmediateFile As Boolean
        Dim shIndex As Short
        Dim shBatchCount As Short
        Dim iSubmitCount As Integer
        Dim iRowCount As Integer
        Dim iTranCount As Integer
        Dim objBatchInfo As MITAREXBatchInfo
        Dim objRTS As NGEPMCRTTServer
        Dim objTransaction As Client.Transaction
        Dim sNetwork_Failure_Ind As String = System.String.Empty
        Dim sESS_Receipt_Data As String = String.Empty

        On Error GoTo ProcedureError

        ' The server object is built with the mcSigEvents held at this point, before the field is
        ' given a new instance on the next lines.
        objRTS = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)

        objTransaction = New Client.Transaction
        mcSigEvents = New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents

        msNewReferralMode = "E"
        ' One msSubmitID covers the whole run. msTempBatchId identifies the current batch chunk
        ' and is renewed each time a chunk is closed at NextLoop.
        msSubmitID = mcODBC.CreateGUID
        msTempBatchId = mcODBC.CreateGUID
        shIndex = 0
        iSubmitCount = 0
        bRecord = False
        bBatchSuccess = False
        msLocalDirectory = modEligRef.GetLocalDirectory(mcMisc)
        mcolBatches = New Collection
        Erase sBatches
        Erase sMsg

        Me.lblProgress.Text = "Gathering Patient Information"
        System.Windows.Forms.Application.DoEvents()

        mcMisc.WriteToDebugLogFile("   In frmBatchEligibility::SubmitBatchEligibility: CALLING CreateRptTempTable")
        ' The report temp table must exist before the loop, because every skipped record is logged
        ' into it through UpdateTempRptTable.
        CreateRptTempTable()
        mcMisc.WriteToDebugLogFile("   In frmBatchEligibility::SubmitBatchEligibility: FINISHED CALLING CreateRptTempTable")

        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING GetRecordInformation")
        ' Fills mcolBatchInfo. Only patients for whom GetLastInsurance succeeded are included, so
        ' the count can be lower than the number of IDs selected.
        GetRecordInformation(eSubmitForm)
        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: FINISHED CALLING GetRecordInformation")

        mbBatchMode = (chkBatchMode.CheckState = System.Windows.Forms.CheckState.Checked Or SubmitForm = EligRefSubmitFrom.ngFromBBP)

        ' With nothing to process, the run is still marked finished ("1"). An error
        ' cross-reference row is written against whatever msBatchID holds at this point.
        If mcolBatchInfo.Count = 0 Then
            mcMisc.WriteToDebugLogFile("   In frmBatchEligibility::SubmitBatchEligibility: No records where found to process")
            msTransactionSuccessful = "1"
            InsertSubmitXref("E", msBatchID, "No records found to process", "S", 0)
        Else
            iTranCount = mcolBatchInfo.Count
            mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: Count of records to process - " & CStr(iTranCount))

            For Each objBatchInfo In mcolBatchInfo
                mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: Processing record - " & CStr(shIndex + 1))
                mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: Current Patient - " & objBatchInfo.PatientName)

                Me.lblProgress.Text = "Processing " & CStr(shIndex + 1) & " of " & CStr(iTranCount)
                Me.lblProgress.Refresh()
                ' Dividing by iTranCount + 1 keeps the bar below 100 during the loop. With 3
                ' records it shows 25, 50 and then 75.
                Me.pbProgress.Value = CInt(((shIndex + 1) / (iTranCount + 1)) * 100)
                System.Windows.Forms.Application.DoEvents()

                'This has been added for a specific client to produce an image for each record in the batch

                msReferenceID = mcODBC.DBGetKey2("") 'Save this back to elig_ref tables and if batch reuse keys
                ' The image and batch GUIDs are regenerated for every patient, so each record gets
                ' its own IDs even inside one batch.
                msImageId = mcODBC.CreateGUID
                msBatchID = mcODBC.CreateGUID

                Erase sProfileValues
                sESS_Receipt_Data = String.Empty

                ' Demo mode skips the rules check and the server calls. It builds the transaction
                ' and demo records locally from the profile values.
                If mbDemoMode Then
                    LoadProfileValues(objBatchInfo.PayerID, sProfileValues)
                    If GetAllData(objBatchInfo, sProfileValues) Then
                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: FINISHED CALLING GetAllData")

                        'Clear the ReferenceID if batch mode
                        If mbBatchMode Then
                            ' In batch mode the per-record reference key is dropped before the
                            ' transaction record is created.
                            msReferenceID = vbNullString
                        End If
                        CreateEligRefTransRecord(objBatchInfo)
                        CreateDemoRecord(objBatchInfo, sESS_Receipt_Data)
                        MMLogSigEvents(mcMisc.PracticeID, msPersonID, "BS")

                        ' Without batch mode, a demo run also logs the response event and stores a
                        ' response row and the receipt image, as a real immediate send would.
                        If Not mbBatchMode Then
                            MMLogSigEvents(mcMisc.PracticeID, msPersonID, "BR")
                            InsertEligRefResponse()
                            SaveXMLImage(msImageId, sESS_Receipt_Data)
                        End If
                    End If
                Else
                    objRTS.DatabaseID = msDatabaseID
                    objRTS.TransactionId = msSubmitID
                    objRTS.BatchMode = mbBatchMode
                    iRowCount = 0

                    sNetwork_Failure_Ind = String.Empty
                    Dim sCheckBatchfieldsTempTable As String = String.Empty
                    sESS_Receipt_Data = String.Empty

                    ' bRecord makes the rules lookup happen only once per run, on the first record
                    ' that reaches this point. If CheckBatchRules fails, the jump to SkipNext ends
                    ' the whole run, not just this patient. If only the temp rules table fails,
                    ' bRecord stays False and the lookup is tried again on the next record.
                    If Not bRecord Then
                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING CheckBatchRules")
                        If Not objRTS.CheckBatchRules(String.Empty, 1, sCheckBatchfieldsTempTable, iRowCount, sNetwork_Failure_Ind) Then
                            If Len(sNetwork_Failure_Ind) > 0 Then
                                UpdateTempRptTable(objBatchInfo, "Unable to determine rules - " & sNetwork_Failure_Ind, "SubmitBatchEligibility")
                                ' Only a network failure indicator adds a run-level error
                                ' cross-reference row. A plain rules miss is logged to the report
                                ' table alone.
                                InsertSubmitXref("E", System.Guid.NewGuid.ToString, "Unable to determine rules - " & sNetwork_Failure_Ind, "S", 0)
                            Else
                                UpdateTempRptTable(objBatchInfo, "Unable to determine rules - insurance may not be setup on server", "SubmitBatchEligibility")
                            End If
                            mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: FINISHED CALLING CheckBatchRules - Rules not returned")
                            GoTo SkipNext
                        Else
                            mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: FINISHED CALLING CheckBatchRules - Rules returned")
                        End If

                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING CreateTempRulesTable - Rules returned")
                        If CreateTempRulesTable(sCheckBatchfieldsTempTable, iRowCount) Then
                            bRecord = True
                        Else
                            UpdateTempRptTable(objBatchInfo, "Unable to create rules temp table", "SubmitBatchEligibility")
                            GoTo NextLoop
                        End If
                    End If

                    mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING LoadProfileValues")
                    ' A missing payer profile skips only this patient. The report row records the
                    ' reason.
                    If Not LoadProfileValues(objBatchInfo.PayerID, sProfileValues) Then
                        'Nothing returned, log it to every row in temp table, for dup patient records, should not happen, just an extra measure here
                        UpdateTempRptTable(objBatchInfo, "Unable to find profile values", "SubmitBatchEligibility")
                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: LoadProfileValues returned false, skipping to next patient")
                        GoTo NextLoop
                    End If

                    mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING ValidateProfileValues")
                    If Not ValidateProfileValues(sProfileValues, objBatchInfo) Then
                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: ValidateProfileValues returned false, skipping to next patient")
                        GoTo NextLoop
                    End If

                    With objBatchInfo
                        ' The skip-segment values for this payer are loaded before GetAllData,
                        ' which builds the request data.
                        GetSkipSegmentValues(.PayerID)
                    End With

                    mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING GetAllData")
                    If Not GetAllData(objBatchInfo, sProfileValues) Then
                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: GetAllData returned false, skipping to next patient")
                        GoTo NextLoop
                    End If

                    ' ClearVariables resets the server object for each patient, so every property
                    ' the send needs must be set again below. Otherwise values from the previous
                    ' patient would carry over.
                    With objRTS
                        .ClearVariables()
                        .BatchMode = mbBatchMode
                        .AppointmentID = objBatchInfo.AppointmentID
                        .EncounterID = objBatchInfo.EncounterID
                        .EPMUser = mcMisc.User
                        .PracticeID = msPracticeID
                        .LocalDirectory = msLocalDirectory
                        .PatientPersonID = msPersonID
                        .NetworkPayerID = msNetworkPayerID
                        .DatabaseID = msDatabaseID
                        .DemoMode = mbDemoMode
                        .PayerID = msPayerID
                        .DatabaseID = msDatabaseID
                        .ReferenceID = msReferenceID
                        .TransactionId = msSubmitID
                        .ImageID = msImageId
                        .DemoMode = mbDemoMode
                        .LocalDirectory = msLocalDirectory
                        .FormIsBatch = True
                        .TempBatchID = msTempBatchId
                        .SubmitID = ""

                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING AddEligibilityTransaction")

                        ' Adds this patient to the shared objTransaction. In batch mode that
                        ' object collects patients until the chunk limit is reached.
                        If Not .AddEligibilityTransaction(objTransaction, objBatchInfo) Then
                            UpdateTempRptTable(objBatchInfo, "Unable to add transaction - possible duplicate person", "AddEligibilityTransaction")
                            miErrorCount += 1
                            mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: AddEligibilityTransaction returned false, skipping to next patient")
                            GoTo NextLoop
                        Else
                            ' bImmediateFile records that at least one transaction was added in
                            ' the run. iSubmitCount counts the current chunk, and miSubmitCount
                            ' counts the whole form session.
                            bImmediateFile = True
                            iSubmitCount += 1

                            miSubmitCount += 1

                            ' In batch mode nothing is sent yet. The transaction stays open to
                            ' collect more patients, and the chunk is sent after the loop.
                            If mbBatchMode Then
                                GoTo NextLoop
                            Else
                                'Prepare File - Save In DB, Send, Save Files 
                                mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING SubmitEligibilityInquiry")

                                ' An immediate send. On failure, the counts added just above are
                                ' taken back and the patient is counted as an error instead.
                                If .SubmitEligibilityInquiry(objTransaction, Nothing, sESS_Receipt_Data) Then
                                    bBatchSuccess = True
                                    msBatchID = .BatchID
                                    'batchmode is false so not getting into these loops

                                    mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING SubmitEligibilityInquiry")

                                    ' The receipt image is stored and linked to the response only
                                    ' when the server returned receipt data.
                                    If sESS_Receipt_Data <> vbNullString Then
                                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING SaveXMLImage")
                                        SaveXMLImage(msImageId, sESS_Receipt_Data)
                                        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING UpdateEligRefResponsesImageID")
                                        .UpdateEligRefResponsesImageID(msImageId)
                                    End If
                                Else
                                    mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: SubmitEligibilityInquiry - Failed")
                                    miErrorCount += 1
                                    iSubmitCount -= 1
                                    miSubmitCount -= 1
                                End If
                            End If
                        End If

                    End With
                End If
' Every record path that continues to the next patient arrives here. In batch mode, a full chunk
' is closed here; otherwise a fresh transaction is started for the next patient.
NextLoop:
                System.Windows.Forms.Application.DoEvents()

                If mbBatchMode Then
                    ' Closing a chunk pushes the transaction onto mcolBatches. Its size is stored
                    ' in sBatches and its temp batch ID in sMsg, both at index mcolBatches.Count,
                    ' so the arrays are 1-based and index 0 is unused. For example, with a limit
                    ' of 50 and 120 patients added, chunks of 50 and 50 close here and the last 20
                    ' are flushed after the loop.
                    If iSubmitCount >= miMaxPerBatch Then
                        mcolBatches.Add(objTransaction)
                        ReDim Preserve sBatches(mcolBatches.Count)
                        ReDim Preserve sMsg(mcolBatches.Count)
                        sBatches(mcolBatches.Count) = CStr(iSubmitCount)
                        sMsg(mcolBatches.Count) = msTempBatchId
                        objTransaction = Nothing
                        objTransaction = New Client.Transaction
                        msTempBatchId = mcODBC.CreateGUID
                        iSubmitCount = 0
                    End If
                Else
                    objTransaction = Nothing
                    objTransaction = New Client.Transaction
                End If
                shIndex = shIndex + 1

                System.Windows.Forms.Application.DoEvents()

                'Release object memory and set to nothing
                objBatchInfo = Nothing
            Next

            ' Flushes a partly filled final chunk, using the same parallel-array layout as a full
            ' chunk.
            If iSubmitCount > 0 Then
                mcolBatches.Add(objTransaction)
                ReDim Preserve sBatches(mcolBatches.Count)
                ReDim Preserve sMsg(mcolBatches.Count)
                sBatches(mcolBatches.Count) = CStr(iSubmitCount)
                sMsg(mcolBatches.Count) = msTempBatchId
            End If

            objTransaction = Nothing

            ' The gathered patient list is discarded once every record has been handled.
            mcolBatchInfo.Clear()

            ' Demo runs record a single success cross-reference. In non-batch mode the demo
            ' transaction rows are also updated.
            If mbDemoMode Then
                InsertSubmitXref("S", msBatchID, "Demo Mode", "S", 0)
                If Not mbBatchMode Then
                    UpdateEligRefTransDemo()
                End If
            Else

                ' If no transaction was ever added, one error row is written and nothing is sent.
                If Not bImmediateFile Then
                    InsertSubmitXref("E", msBatchID, "No transactions were added to RTS object", "S", 0)
                Else
                    'Loop Through Each Transaction in Batches
                    If mbBatchMode Then
                        ' shIndex is reused as a 1-based counter so that each chunk in mcolBatches
                        ' lines up with its entries in sMsg and sBatches.
                        shIndex = 0
                        shBatchCount = 0
                        bBatchSuccess = False

                        For Each objTransaction In mcolBatches
                            shIndex = shIndex + 1

                            msBatchID = System.String.Empty
                            ' Each chunk is sent under the temp batch ID it was built with.
                            ' LastError is cleared so a failure message from an earlier chunk is
                            ' not reported again.
                            objRTS.TempBatchID = sMsg(CInt(shIndex))
                            objRTS.LastError = String.Empty


                            mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: CALLING SubmitEligibilityInquiry")
                            If objRTS.SubmitEligibilityInquiry(objTransaction, Nothing, sESS_Receipt_Data) Then

                                shBatchCount = shBatchCount + 1
                                bBatchSuccess = True

                                msBatchID = objRTS.BatchID

                                ' A successful chunk is linked to the server's batch ID along with
                                ' the number of patients it held.
                                InsertSubmitXrefLnk("P", msBatchID, "", "99", CShort(sBatches(CInt(shIndex))))
                                mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: FINISHED SubmitEligibilityInquiry")
                            Else

                                sNetwork_Failure_Ind = objRTS.LastError
                                mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::SubmitBatchEligibility: SubmitEligibilityInquiry - Failed")

                                ' A failed chunk moves its whole patient count from the submit
                                ' total to the error total.
                                miSubmitCount -= sBatches(CInt(shIndex))
                                miErrorCount += sBatches(CInt(shIndex))

                                InsertSubmitXrefLnk("E", objRTS.BatchID, sNetwork_Failure_Ind & " - Submitting Eligibility", "99", 0)
                            End If

                            System.Windows.Forms.Application.DoEvents()

                        Next

                        ' The run summary is a success if any chunk went through. It is keyed on
                        ' the current msTempBatchId, and on failure it carries the last error
                        ' message seen.
                        If bBatchSuccess Then
                            InsertSubmitXref("S", msTempBatchId, "", "", shBatchCount)
                        Else
                            InsertSubmitXref("E", msTempBatchId, sNetwork_Failure_Ind, "S", 0)
                        End If

                        bBatchSuccess = True
                    Else
                        ' A non-batch run is summarised against msSubmitID. bBatchSuccess there
                        ' reflects whether any immediate send succeeded.
                        If bBatchSuccess Then
                            InsertSubmitXref("S", msSubmitID, "", "S", 0)
                        Else
                            InsertSubmitXref("E", msSubmitID, "Submitting Eligibility", "S", 0)
                        End If
                    End If
                End If
            End If
        End If

' Shared cleanup. The run is marked finished ("1") whatever the outcome, and the benefits temp
' table is dropped before any stored error is raised again.
SkipNext:

        msTransactionSuccessful = "1"

        objTransaction = Nothing
        mcSigEvents = Nothing

        Erase sMsg
        Erase sBatches

        mcODBC.DBDropTempTable(msTempTableBenefits)
        mcMisc.ReRaiseError()

        ' The form is hidden only after cleanup and the re-raise call.
        Me.Hide()

        Exit Sub

' Errors are reported to the user and then routed through the same cleanup as a normal finish.
ProcedureError:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "SubmitEligibility")
        GoTo SkipNext

    End Sub
#End Region

    ''' <summary>
    ''' Builds a query for the selected source (appointments, encounters or earlier eligibility
    ''' transactions) and turns each returned row into a MITAREXBatchInfo. It stores in
    ''' mcolBatchInfo only those patients whose insurance GetLastInsurance can find. The function
    ''' returns True whenever rows came back, even if none of them were kept.
    ''' </summary>
    Private Function GetRecordInformation(ByRef SubmitFrom As EligRefSubmitFrom) As Boolean

        On Error GoTo ProcedureError

        Dim rs As String(,)
        Dim objTransType As MITAREXTransType
        Dim iRows As Short
        Dim iTotalRows As Integer
        Dim iResult As Short
        Dim bRet As Boolean = False
        Dim objBatchInfo As MITAREXBatchInfo
        Dim sAppointments As String

        objTransType = New MITAREXTransType
        rs = Nothing

        With objTransType
            .Init()
            .Trans = "select "
            Select Case SubmitFrom
                Case EligRefSubmitFrom.ngFromAppointment, EligRefSubmitFrom.ngFromBBP
                    ' Turns a comma-separated ID list into the body of a SQL IN list by doubling
                    ' quotes and then splitting on commas. For example, A,B becomes A','B, which
                    ' the WHERE clause wraps as ('A','B').
                    sAppointments = Replace(Replace(msAppointmentID, "'", "''"), ",", "','")
                    .Table = "appointments ap (nolock) "

                    .Table = .Table & "left outer join appointment_members am (nolock) on ap.practice_id = am.practice_id and am.appt_id = ap.appt_id "

                    .Table = .Table & "left outer join appointment_reminders ar (nolock) on ar.resource_id=am.resource_id and ap.practice_id=ar.practice_id and ap.location_id = ar.location_id and ap.event_id=ar.event_id "

                    .Table = .Table & "inner join resources r (nolock) on r.practice_id = ap.practice_id and r.resource_id = am.resource_id "

                    .Table = .Table & "left outer join location_mstr lm (nolock) on ap.location_id = lm.location_id "
                    .Table = .Table & "left outer join person per (nolock) on ap.person_id = per.person_id "

                    ' Every source selects fourteen columns in the same order, so the
                    ' position-based reads below work for all three cases.
                    .Columns = "ap.appt_id, '', r.phys_id, ap.person_id, ap.location_id, ap.first_name, ap.middle_name, ap.last_name, r.practice_id, lm.location_name, ap.appt_date, ap.rendering_provider_id, per.person_nbr, NULL "

                    .Where = " WHERE ap.appt_id in ('" & sAppointments & "') " &
                        "AND ap.person_id = per.person_id"

                    .FormatCol(6) = 16
                Case EligRefSubmitFrom.ngFromEncounter
                    sAppointments = Replace(Replace(msEncounterID, "'", "''"), ",", "','")
                    .Table = "patient_encounter pe "

                    .Table = .Table & "left outer join location_mstr lm (nolock) on pe.location_id = lm.location_id "
                    .Table = .Table & "left outer join person per (nolock) on pe.person_id = per.person_id "
                    ' The trailing comma makes patient pt a cross join. The WHERE clause then
                    ' limits it with pe.person_id = pt.person_id, and only encounters with a
                    ' rendering provider are kept.
                    .Table = .Table & "left outer join appointments ap (nolock) on ap.enc_id = pe.enc_id, "
                    .Table = .Table & "patient pt (nolock) "
                    .Columns = "'', pe.enc_id, pe.rendering_provider_id, pe.person_id, pe.location_id, per.first_name, per.middle_name, per.last_name, pe.practice_id, lm.location_name, ap.appt_date, '', per.person_nbr, NULL "
                    sAppointments = Replace(Replace(msEncounterID, "'", "''"), ",", "','")
                    .Where = " WHERE pe.enc_id in ('" & sAppointments & "') " &
                        "AND pe.person_id = pt.person_id" &
                        " and pe.rendering_provider_id is not null"
                    .FormatCol(6) = 16
                Case EligRefSubmitFrom.ngFromEligRefLookup
                    ' Transaction IDs go through QuoteIdList, which quotes each ID itself, so this
                    ' WHERE clause adds only the parentheses.
                    sAppointments = QuoteIdList(msResubTransID)
                    .Table = "elig_ref_transactions pe "
                    .Table = .Table & ""
                    .Table = .Table & "left outer join person per (nolock) on pe.person_id = per.person_id "
                    .Table = .Table & ""

                    .Columns = "appt_id, pe.enc_id, pe.provider_id, pe.person_id, '', per.first_name, per.middle_name, per.last_name, pe.practice_id, '', '', '', per.person_nbr, trans_id "

                    .Where = " WHERE pe.trans_id in (" & sAppointments & ")"

                    .FormatCol(6) = 16
            End Select
        End With

        mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::GetRecordInformation: Getting record information")
        iResult = mcMisc.Process(mcODBC.DBLoadArray(objTransType, rs, iRows, iTotalRows, Nothing))

        ' The collection is replaced even when no rows are returned, so callers always find an
        ' empty collection instead of one left from an earlier run.
        mcolBatchInfo = New Collection

        If iTotalRows > 0 Then
            msTransactionSuccessful = 1
            For iResult = 1 To iTotalRows
                objBatchInfo = New MITAREXBatchInfo
                With objBatchInfo
                    .ClearAllValues()
                    ' The rs indexes are column first and row second. They line up with the SELECT
                    ' only if the three name columns come back as the single position 6, which
                    ' makes position 7 practice_id and position 12 the last selected column
                    ' (trans_id, or NULL).
                    .AppointmentID = rs(1, iResult)
                    .EncounterID = rs(2, iResult)
                    .ResubTransID = rs(12, iResult)

                    ' When the first provider column is empty, the code falls back to position 10.
                    ' For appointments that is the appointment's rendering provider.
                    If Len(rs(3, iResult)) > 0 Then
                        .ResourceID = rs(3, iResult)
                    Else
                        .ResourceID = rs(10, iResult)
                    End If
                    .PersonID = rs(4, iResult)
                    .LocationID = rs(5, iResult)
                    .PatientName = rs(6, iResult)
                    .PracticeID = rs(7, iResult)
                    .AppointmentDate = rs(9, iResult)
                    .PersonNumber = rs(11, iResult)
                End With

                Me.lblProgress.Text = "Gathering Patient Information: " & objBatchInfo.PatientName

                mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::GetRecordInformation: CALLING GetLastInsurance for patient: " & objBatchInfo.PatientName)
                ' Patients without insurance found are dropped silently here.
                ' SubmitBatchEligibility therefore never sees them.
                If GetLastInsurance(objBatchInfo) Then
                    mcolBatchInfo.Add(objBatchInfo)
                End If
                objBatchInfo = Nothing

                System.Windows.Forms.Application.DoEvents()
            Next
            bRet = True
        Else
            mcMisc.WriteToDebugLogFile("   In mfrmBatchEligibility::GetRecordInformation: No Records returned, nothing will be returned")
        End If

LeaveHere:

        rs = Nothing
        objTransType = Nothing

        ' Any error is raised again only after the array and query object have been released.
        mcMisc.ReRaiseError()

        GetRecordInformation = bRet

        Exit Function

ProcedureError:

        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetRecordInformation")
        GoTo LeaveHere

    End Function

    ''' <summary>
    ''' Normalises a comma-separated ID list into a SQL IN list. Each entry is trimmed, one pair of
    ''' surrounding quotes is removed, inner quotes are doubled, and the entry is quoted again. For
    ''' example, a, 'b' becomes 'a','b'. An empty input gives one empty quoted entry ''.
    ''' </summary>
    Private Function QuoteIdList(ByVal sIds As String) As String
        Dim sParts() As String = Split(sIds, ",")
        For i As Integer = 0 To UBound(sParts)
            Dim sPart As String = Trim(sParts(i))
            If Len(sPart) >= 2 AndAlso sPart.StartsWith("'") AndAlso sPart.EndsWith("'") Then
                sPart = Mid(sPart, 2, Len(sPart) - 2)
            End If
            sParts(i) = "'" & Replace(sPart, "'", "''") & "'"
        Next
        Return Join(sParts, ",")
    End Function

End Class
