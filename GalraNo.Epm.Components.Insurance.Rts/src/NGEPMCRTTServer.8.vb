' Polls an eligibility transaction server for the state of the batches tied to one submission, and
' pulls back and stores the responses of batches that are ready. BatchesAreComplete reads the
' pending batch rows of a submission and asks the server for each batch's status. It records the
' outcome through UpdateSubmitXrefLnk, and for ready batches it calls RequestBatchResponse.
' RequestBatchResponse fetches the batch, turns each response into XML, writes it to the database
' and to disk, and then marks transactions left pending as errors. GetBatchStatusFromServer only
' turns one batch's status into a message. The methods share class fields such as msBatchID,
' meBatchStatus, miTransCount and the two cancel flags.
Option Strict Off
Option Explicit On

Imports GalraNo.RT
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc

Partial Public Class NGEPMCRTTServer
  Inherits NGEPMBase

  '*****************************************************************************************************************************
  '***Declarations***
  '************************************************************
  '* Var's to indicate what table to work with.
  '************************************************************

  Private Function RequestBatchResponse(ByRef sBatchID As String, ByRef lError As Integer) As Boolean
    ' RequestBatchResponse returns True when at least one response of the batch made it through
    ' every step: XML conversion, loading, the database insert, the pending update and the image
    ' save. lError returns the server error or the conversion error of the last response handled.
    Dim sErrDescription As String = String.Empty
    Dim sAction As String = String.Empty
    Dim sEligResponses() As String
    Dim sCreateXMLResponse As String = String.Empty
    Dim oEligRead As MITAREXEligibilityRead
    Dim objEligibilityXML2 As MITAREXEligibilityXML

    Dim lCtr As Integer
    Dim lStartTransCount As Integer
    Dim oRTCTrans As GalraNo.RT.Client.Transaction
    Dim oRTCError As GalraNo.RT.ErrorManager.Error
    Dim responseXML As System.Xml.XmlDocument
    Dim errorMessage As String = ""
    ' Holds the label of the current section, which HellHole appends to the function name so the
    ' error log shows how far the method got.
    Dim subprocess As New System.Text.StringBuilder(String.Empty)
    Const csFunctionName As String = "RequestBatchResponse"

    ' Any runtime error jumps to HellHole, which logs it and then falls into the Hell cleanup
    ' shared with the normal exit.
    On Error GoTo HellHole

    oRTCTrans = Nothing
    oRTCError = Nothing
    oRTCTrans = New GalraNo.RT.Client.Transaction
    oRTCError = New GalraNo.RT.ErrorManager.Error
    RequestBatchResponse = False
    lError = 0
    ' Snapshot of the class-wide counter, so the test after the loop can tell whether this batch
    ' added any successes.
    lStartTransCount = miTransCount

    subprocess.Clear().Append("  Section :-  ClearOldResponses")
    ' Runs before the server request, so it happens even when the server then returns an error.
    Call ClearOldResponses(sBatchID)

    ' In silent mode no form is touched; otherwise DoEvents lets the status form repaint before
    ' the blocking server call.
    If Not gcMisc.SilentMode Then
      frmStatus.UpdateStatus = "Requesting batch from server..."
      System.Windows.Forms.Application.DoEvents()
    End If

    'Show that we are requesting the response from the server.
    If Not gcBBPSupport Is Nothing Then
      gcBBPSupport.UpdatePackageHistoryDetails("     Requesting batch from server ... ")
    End If

    'Get Server Response
    subprocess.Clear().Append("  Section :-  RetrieveBatchResponse")
    ' The third argument is passed as 0. On a False return with a positive lError, the error is
    ' written to both the submit link (status E, code 5) and the transaction rows. A False return
    ' with lError 0 records nothing, and the method returns False.
    If oRTCTrans.RetrieveBatchResponse(msDatabaseID, sBatchID, 0, lError) = False Then
      If lError > 0 Then
        oRTCError.LastError = lError
        sErrDescription = oRTCError.Description
        sAction = "oRTCTrans.RetrieveBatchResponse"
        If Not gcBBPSupport Is Nothing Then
          gcBBPSupport.UpdatePackageHistoryDetails("     RTS Server returned error while requesting batch Error: " & sErrDescription)
        End If
        Call UpdateSubmitXrefLnk(sBatchID, "E", 5, "RTS Server: " & sErrDescription & " BatchID: " & sBatchID, 0)
        Call UpdateEligRefTransBatchResponse("E", "RTS Server: Batch in error status on server BatchID: " & sBatchID, sAction)
      End If
    Else
      If Not gcBBPSupport Is Nothing Then
        gcBBPSupport.UpdatePackageHistoryDetails("     Batch returned returned successfully from server ...")
      End If

      ' The reader splits the server transaction into sEligResponses, one string per response.
      oEligRead = New MITAREXEligibilityRead(mcMisc)
      msTypeInquiry = "E"

      subprocess.Clear().Append("  Section :-  ProcessEligResponse")
      ' If parsing fails, nothing is stored or marked, and the method returns False.
      If Not oEligRead.ProcessEligResponse(oRTCTrans, sEligResponses, True) Then
        oEligRead = Nothing
      Else
        ' The loop runs from 1 to UBound, so element 0 of the array is never processed; with
        ' UBound 4, responses 1 to 4 are handled.
        For lCtr = 1 To UBound(sEligResponses)

          ' A cancel that was already confirmed ends the loop without asking the user again.
          If mbReallyCancelProcess Then Exit For

          ' A cancel request asks the user. Yes sets the confirmed flag and leaves the loop. No
          ' clears the request and re-enables the button, so processing goes on with this
          ' response.
          If mbCancelProcess Then
            If mcMisc.ShowMessageBox("You are requesting to cancel processing. " & vbCrLf & "Do you wish to cancel?", MsgBoxStyle.YesNo, "Cancel Processing") = MsgBoxResult.Yes Then
              mbReallyCancelProcess = True
              frmStatus.UpdateBatchInformation = "Attempting to cancel process....  Please wait."
              frmStatus.UpdateProgressBar = 0
              frmStatus.UpdateStatus = "Cancelling Process"
              Exit For
            Else
              frmStatus.EnableCancelButton()
              mbCancelProcess = False
              System.Windows.Forms.Application.DoEvents()
            End If
          End If

          If Not gcMisc.SilentMode Then
            frmStatus.UpdateStatus = "Processing transactions " & lCtr & " of " & UBound(sEligResponses)
            ' Percent done for the bar, e.g. response 3 of 4 gives CInt(3 / 4 * 100) = 75.
            frmStatus.UpdateProgressBar = CInt(CDbl(lCtr) / CDbl(UBound(sEligResponses)) * 100)
            System.Windows.Forms.Application.DoEvents()
          End If

          ' Per-response state is reset so values left by the previous response cannot be stored
          ' with this one.
          lError = 0
          Call ClearResponseVariables()
          sCreateXMLResponse = vbNullString
          errorMessage = String.Empty

          subprocess.Clear().Append("  Section :-  create xml file")
          objEligibilityXML2 = New MITAREXEligibilityXML(mcMisc, mcODBC)
          ' The converter's error text is seeded with messages pulled from the raw response, and
          ' is read back after ConvertResponse so any text added during conversion is kept.
          objEligibilityXML2.ErrorMsg = GetErrorMessages(sEligResponses(lCtr))
          responseXML = objEligibilityXML2.ConvertResponse(sEligResponses(lCtr), lError, True)
          ' The EB table names chosen by the converter go into class fields for the loading and
          ' insert steps that follow.
          msEBTableName = objEligibilityXML2.EBTableName
          msEBLoopTableName = objEligibilityXML2.EBLoopTableName
          errorMessage = objEligibilityXML2.ErrorMsg

          ' Each step below runs only if the one before succeeded. A failure at any point drops
          ' just this response: it is not counted, and the loop moves on.
          If lError = 0 Then
            subprocess.Clear().Append("  Section :-  pull information from xml file ")
            If LoadXMLDocument(responseXML) Then
              UpdateEligStatus("R", "Error processing response transaction")
              Call LoadEBInformation()
              ' The XML text is kept here because SaveXMLImage writes it to disk only after the
              ' database steps succeed.
              sCreateXMLResponse = responseXML.InnerXml
              subprocess.Clear().Append("  Section :-  get the associated ids from db ")
              If GetTransactionInformation(sBatchID) Then
                If InsertEligRefResponse() Then
                  msErrorDesc = String.Empty

                  ' When the converter reported errors, the stored description points the user to
                  ' the error log under the subscriber trace number, and the full error text is
                  ' written there.
                  If errorMessage.Length > 0 And msErrorDesc.Length = 0 Then
                    msErrorDesc = "Error was encountered during processing - please review RTS_ErrorLog PersonID: " & msRSubscriberTraceNbr
                    WriteRTCErrorLog(msRSubscriberTraceNbr, errorMessage.ToString)
                  End If

                  '*************************************
                  '* If the response is pending then we
                  '* will want to requery it at some
                  '* later date and time.
                  '*************************************
                  If UpdateEligRefTransPending() Then '* At this point the primary response data is in the DB.
                    msErrorDesc = String.Empty
                    '* Write raw XML to disk.
                    If SaveXMLImage(msImageID, sCreateXMLResponse) Then
                      RequestBatchResponse = True
                      ' miTransCount is a class field that this function never resets. The test
                      ' after the loop compares it with its value on entry, so only successes of
                      ' this batch count.
                      miTransCount = miTransCount + 1
                    End If
                  End If
                End If
              End If
            End If
          End If

          ' A fresh converter is built for each response, so nothing carries over between
          ' responses.
          objEligibilityXML2 = Nothing
        Next lCtr

        If Not gcBBPSupport Is Nothing Then
          gcBBPSupport.UpdatePackageHistoryDetails("...     ")
        End If

        ' Unless cancelled, every transaction of this batch, practice and server still in status P
        ' is set to E. These are the ones the server response did not cover. The filter uses the
        ' class field msBatchID, which BatchesAreComplete sets to this batch before calling.
        ' Quotes in the values are doubled for the SQL text.
        If Not mbReallyCancelProcess Then
          mcTrans.Init()
          mcTrans.Trans = "update"
          mcTrans.Where = "where batch_id = '" & Replace(msBatchID, "'", "''") & "'  and practice_id = '" & Replace(msPracticeID, "'", "''") & "'  and server_id = '" & Replace(msServerID, "'", "''") & "' and status = 'P'"
          mcTrans.Table = "elig_ref_transactions"
          mcTrans.VarColumns = "status, error_desc"
          mcTrans.Vars(1) = "E"
          mcTrans.Vars(2) = "Server did not include transaction in batch response"
          mcTrans.Signature = SignatureFormat.ModuleNameOnly
          ' The update's return code passes through mcMisc.Process into miRC, and it does not
          ' change this method's result.
          miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        End If

        'Success if we got any responses correctly
        If miTransCount > lStartTransCount Then RequestBatchResponse = True
      End If

    End If

' Reached on both the normal path and after HellHole. It releases the objects, and
' mcMisc.ReRaiseError is then called on either path.
Hell:
    oRTCTrans = Nothing
    oRTCError = Nothing
    responseXML = Nothing
    oEligRead = Nothing
    objEligibilityXML2 = Nothing
    mcMisc.ReRaiseError()
    Exit Function
HellHole:
    ' The logged location is the function name plus the last section label, e.g.
    ' "RequestBatchResponse  Section :-  create xml file".
    mcMisc.MMErrorMsg(Err, TypeName(Me), csFunctionName & subprocess.ToString().ToString)
    GoTo Hell
  End Function

  Public Function BatchesAreComplete(ByVal sSubmitID As String, ByRef lError As Integer) As Boolean
    ' BatchesAreComplete returns False when the submission has no pending batch rows, when any
    ' batch is still waiting on the server, when a retryable error occurred, or when a ready batch
    ' could not be retrieved. Only when it stays True is UpdateSubmitXref called for the
    ' submission.
    Dim sString(,) As String
    Dim iRowCount As Integer
    Dim oRTCTrans As GalraNo.RT.Client.Transaction
    Dim oRTCError As GalraNo.RT.ErrorManager.Error
    Dim mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
    Dim lCtr As Integer
    Dim iAux As Short
    Dim iRC As Short
    Dim sErrDescription As String = String.Empty
    Dim sAction As String = String.Empty
    Dim sErrorDesc As String = String.Empty
    Dim sTemp As String
    Dim iAttemptsAfterError As Short

    ' Same section-label scheme as in RequestBatchResponse, used in the error message at HellHole.
    Dim subprocess As New System.Text.StringBuilder(String.Empty)
    Const csFunctionName As String = "BatchesAreComplete"

    On Error GoTo HellHole

    oRTCTrans = Nothing
    oRTCError = Nothing
    oRTCTrans = New GalraNo.RT.Client.Transaction
    '2. Determine status of batches at the RTS server
    mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
    ' Both cancel flags are cleared so a cancel from an earlier run does not stop this one.
    mbCancelProcess = False
    mbReallyCancelProcess = False

    With mcTrans
      'Response status
      .Init()
      .Trans = "SELECT"
      .Table = "elig_ref_submit_xref_lnk"
      .Columns = "batch_id, submit_status, attempts_after_error "
      ' Only pending batch rows of this submission are read, oldest first. The submit id has its
      ' quotes doubled for the SQL text.
      .Where = "WHERE submit_id = '" & Replace(sSubmitID, "'", "''") & "' AND submit_status = 'P' ORDER BY create_timestamp"
    End With

    subprocess.Clear().Append("  Section :-   Process SQL Query  ")
    ' DBLoadArray fills sString as (column, row), read here from index 1. Column 1 is batch_id, 2
    ' is submit_status and 3 is attempts_after_error.
    iRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sString, iAux, iRowCount, Nothing))

    ' With no pending rows the result is False, and the submission-level update at the end is not
    ' reached.
    If iRowCount = 0 Then
      BatchesAreComplete = False
    Else
      ' Starts as True; each batch that is still waiting or failed to retrieve turns it to False.
      BatchesAreComplete = True
      msTransactionId = sSubmitID
      If Not gcMisc.SilentMode Then
        If frmStatus Is Nothing Then frmStatus = New NGEPMBatchStatus
      End If

      '3. Commence processing batches to RTS based on status returned from the server.
      For lCtr = 1 To iRowCount
        If mbReallyCancelProcess Then Exit For

        subprocess.Clear().Append("  Section :-   Cancel Process  ")
        If mbCancelProcess Then
          If mcMisc.ShowMessageBox("You are requesting to cancel processing. " & vbCrLf & "Do you wish to cancel?", MsgBoxStyle.YesNo, "Cancel Processing") = MsgBoxResult.Yes Then
            mbReallyCancelProcess = True
            frmStatus.UpdateBatchInformation = "Attempting to cancel process....  Please wait."
            frmStatus.UpdateProgressBar = 0
            frmStatus.UpdateStatus = "Cancelling Process"
            Exit For
          Else
            frmStatus.EnableCancelButton()
            mbCancelProcess = False
            System.Windows.Forms.Application.DoEvents()
          End If
        End If

        ' Class fields are set to the current batch because helpers such as RequestBatchResponse
        ' read msBatchID rather than a parameter.
        msBatchID = sString(1, lCtr)
        msResponseID = msBatchID
        sErrorDesc = String.Empty

        ' Rows with status C or E are passed over without changing the result, and any other value
        ' except P marks the submission incomplete.
        Select Case sString(2, lCtr)
          Case "C" 'cancel
          Case "E" 'error
          Case "P" 'pending
            '*****************************************
            '* Status is 'P' pending so we need to
            '* check against the server to see
            '* if it has an update or is in error.
            '*****************************************
            lError = 0
            If Not gcMisc.SilentMode Then
              If frmStatus Is Nothing Then frmStatus = New NGEPMBatchStatus
              frmStatus.UpdateBatchInformation = "Working " & CStr(lCtr) & " of " & CStr(iRowCount) & " Batch ID: " & msBatchID
              frmStatus.UpdateProgressBar = 0
              frmStatus.UpdateStatus = " "
              frmStatus.Go()
              System.Windows.Forms.Application.DoEvents()
            End If
            If Not gcBBPSupport Is Nothing Then
              gcBBPSupport.UpdatePackageHistoryDetails("...     ")
            End If
            If Not gcBBPSupport Is Nothing Then
              gcBBPSupport.UpdatePackageHistoryDetails("Working " & CStr(lCtr) & " of " & CStr(iRowCount) & " Batch ID: " & msBatchID)
            End If

            If Not gcBBPSupport Is Nothing Then
              gcBBPSupport.UpdatePackageHistoryDetails("     Requesting server for status...")
            End If
            '* Get the current status of the batch
            subprocess.Clear().Append("  Section :-   Get Batch Status  ")
            ' meBatchStatus is a class field, also written by GetBatchStatusFromServer.
            meBatchStatus = oRTCTrans.GetBatchStatus(msDatabaseID, msBatchID, lError)

            ' A nonzero lError means the status request itself failed; the error code is turned
            ' into its description for the stored message.
            If lError <> 0 Then
              msTempBatchID = String.Empty
              oRTCError = New GalraNo.RT.ErrorManager.Error
              oRTCError.LastError = lError
              sErrDescription = "Batch ID: " & msBatchID & " - " & CStr(lError) & ": " & oRTCError.Description

              sTemp = "E"
              ' The stored retry count is read back from column 3 and converted to Short.
              iAttemptsAfterError = CType(sString(3, lCtr), Short)
              ' Only codes 8, 45 and 1 are retried. Stored 0 becomes 1, and the row stays P with
              ' "2 more times". Stored 1 becomes 2 with "1 more times". Stored 2 becomes 3, and
              ' the row goes to E with the final message. A stored count of 3 or more becomes 4,
              ' matches neither branch, and goes to E with no extra text. Every other code goes to
              ' E with the stored count kept.
              Select Case lError
                Case 8, 45, 1
                  iAttemptsAfterError = CType(iAttemptsAfterError + 1, Short)
                  If iAttemptsAfterError = 3 Then
                    sErrorDesc = " Connectivity Error. 3 attempts were made to request the batch.  No more attempts will be made."
                  ElseIf iAttemptsAfterError <= 3 Then
                    sErrorDesc = " Attempt # " & CStr(iAttemptsAfterError) & " Status reset to Pending.  BBP will attempt to request the batch " & CStr(3 - (iAttemptsAfterError)) & " more times."
                    sTemp = "P"
                  End If
              End Select
              sAction = "oRTCTrans.GetBatchStatus"
              ' The combined message is cut to 240 characters, and the updated attempt count is
              ' written back with the status.
              Call UpdateSubmitXrefLnk(msBatchID, _
                                       sTemp, _
                                       5, _
                                       Left("RTS Server: " & sErrDescription & " - " & sAction & sErrorDesc, 240), _
                                       iAttemptsAfterError)
              If Not gcBBPSupport Is Nothing Then
                gcBBPSupport.UpdatePackageHistoryDetails(Left("Error returned while requesting status of batch Error: " & sErrDescription & " - " & sAction & sErrorDesc, 240))
              End If

              ' Only a retry left in P makes the submission incomplete; a batch moved to E counts
              ' as finished.
              If sTemp = "P" Then BatchesAreComplete = False
            Else

              ' Each status writes a status letter and a code to the submit link: E/5 for error,
              ' E/-1 for not found, C/9 after a successful retrieval, and P with 1, 7, 0, 2 or 99
              ' for the waiting states.
              Select Case meBatchStatus

                Case BatchStatus.ngError
                  '*** Error
                  '* 1. Error and Update to the End of Process
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngError ")
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (ERROR) BatchID: " & msBatchID, 240))
                  End If
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "E", _
                                           5, _
                                           "RTS Server: Batch status in error status on server BatchID: " & msBatchID, _
                                           0)

                  Call UpdateEligRefTransBatchResponse("E", "RTS Server: Batch in error status on server and did not go thru BatchID: " & msBatchID, "BatchesAreComplete")

                Case BatchStatus.ngBatchNotFound
                  '*** Not found
                  '* 1. Error and update to overall End of Process
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngBatchNotFound ")
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "E", _
                                           -1, _
                                           "RTS Server: Server unable to locate BatchID: " & msBatchID, _
                                           0)
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (Batch Not Found) BatchID: " & msBatchID, 240))
                  End If

                  Call UpdateEligRefTransBatchResponse("E", "RTS Server: Server unable to locate BatchID: " & msBatchID, "BatchesAreComplete")

                ' These four statuses all mean responses can be fetched now, and they share one
                ' path.
                Case BatchStatus.ngResponseReceived _
                , BatchStatus.ngResponseSentToClient _
                , BatchStatus.ngFullResponseReceived _
                , BatchStatus.ngResponseLoadedByClient
                  '*** Response Received
                  ' Responses are ready to be picked up
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngResponseReceived , ngResponseSentToClient , ngResponseLoadedByClient , ngFullResponseReceived ")
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (Ready to be Picked Up - Code: " & CStr(meBatchStatus) & ")...", 240))
                  End If
                  '* 1. Display to the user the transactions in the batch that have been processed and/or the necessary dialog about requesting the file.
                  If Not gcMisc.SilentMode Then
                    frmStatus.UpdateProgressBar = 0
                    frmStatus.UpdateStatus = "Updating person status... "
                    System.Windows.Forms.Application.DoEvents()
                  End If
                  ' Person submit statuses are refreshed before the batch file is requested.
                  Call RequestPersonSubmitStatus(msBatchID, True)

                  '* 2. Request the file from the server.
                  If Not gcMisc.SilentMode Then
                    frmStatus.UpdateProgressBar = 0
                    frmStatus.UpdateStatus = "Requesting batch from server..."
                    System.Windows.Forms.Application.DoEvents()
                  End If
                  ' On success the server is told the client received the batch, and the row is
                  ' closed with C/9. On failure the row is left as RequestBatchResponse left it,
                  ' and the submission stays incomplete.
                  If RequestBatchResponse(msBatchID, lError) Then
                    '* Response returned correctly so update to the client and update the status on the server.

                    '* 3. If the file was correctly retrieved then set the file to be updated at the server.
                    oRTCTrans.SetClientReceivedResponseStatus(msDatabaseID, msBatchID)
                    '* Response has been received correctly so update to disk.
                    Call UpdateSubmitXrefLnk(msBatchID, "C", 9, "", 0)
                  Else
                    BatchesAreComplete = False
                  End If

                ' The batch stays pending with code 1 and is checked again on a later call.
                Case BatchStatus.ngNewRequestsCreated
                  '*** New Requests Created
                  '* 1. Do not update to END of process but to indicate that this batch will not be ready for some time.
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngNewRequestsCreated ")
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (New Request Created)... ", 240))
                  End If
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "P", _
                                           1, _
                                           "", _
                                           0)

                  BatchesAreComplete = False

                ' Kept pending with code 7, so the batch is queried again on a later call.
                Case BatchStatus.ngPartialResponseReceived
                  '*** Partial Response Received
                  '* 1. Same as for response received but the flag lets us know to query again.
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngPartialResponseReceived ")
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (Partial Response Received)...", 240))
                  End If
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "P", _
                                           7, _
                                           "", _
                                           0)
                  BatchesAreComplete = False

                Case BatchStatus.ngPreProcessing
                  '*** Pre-processing
                  '* 1. Do not update this is fine on the next loop throug we will get a different status.
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngPreProcessing ")
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (Pre-Processing)...", 240))
                  End If
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "P", _
                                           0, _
                                           "", _
                                           0)
                  BatchesAreComplete = False

                Case BatchStatus.ngSendingPending
                  '*** Sending Pending
                  '* 1. Do not update this is fine on the next loop throug we will get a different status.
                  subprocess.Clear().Append("  Section :-   BatchStatus.ngSendingPending ")
                  If Not gcBBPSupport Is Nothing Then
                    gcBBPSupport.UpdatePackageHistoryDetails(Left("RTS Server: Batch status (Sending Pending)...", 240))
                  End If
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "P", _
                                           2, _
                                           "", _
                                           0)
                  BatchesAreComplete = False

                ' An unrecognised status keeps the batch pending with code 99, so it is checked
                ' again rather than closed.
                Case Else ' unknown status
                  Call UpdateSubmitXrefLnk(msBatchID, _
                                           "P", _
                                           99, _
                                           "", _
                                           0)
                  BatchesAreComplete = False
              End Select
            End If
          Case Else
            BatchesAreComplete = False
        End Select
      Next lCtr

      '4. Check to see if there are any outstanding parts to be returned.
      '4.1 If yes then indicate that the records are not complete and note this in the batch status page.
      '4.2 If batches are not complete then alert to indicate this and note this in the status.
      subprocess.Clear().Append("  Section :-   UpdateSubmitXref ")
      ' The submission-level update runs only when every batch of the submission finished in this
      ' pass.
      If BatchesAreComplete Then Call UpdateSubmitXref(sSubmitID)
    End If

' Cleanup for both exits: the form is hidden and released, so the next call builds a new one at
' the top of processing.
Hell:
    mcTrans = Nothing
    Erase sString
    If Not gcMisc.SilentMode Then
      If frmStatus IsNot Nothing Then frmStatus.Hide()
    End If
    frmStatus = Nothing
    System.Windows.Forms.Application.DoEvents()
    mcMisc.ReRaiseError()
    Exit Function
HellHole:
    ' Any runtime error forces a False result and returns the error number in lError before
    ' logging.
    BatchesAreComplete = False
    lError = Err.Number
    mcMisc.MMErrorMsg(Err, TypeName(Me), csFunctionName & subprocess.ToString().ToString)
    GoTo Hell
  End Function

  Public Function GetBatchStatusFromServer(ByVal sBatchID As String, ByRef lError As Integer) As String
    ' GetBatchStatusFromServer returns a readable message for one batch's server status and stores
    ' the status in meBatchStatus. It writes nothing to the database.
    Dim oRTCTrans As GalraNo.RT.Client.Transaction
    Dim oRTCError As GalraNo.RT.ErrorManager.Error
    Dim subprocess As New System.Text.StringBuilder(String.Empty)
    Const csFunctionName As String = "GetBatchStatusFromServer"

    On Error GoTo HellHole

    oRTCTrans = Nothing
    oRTCError = Nothing
    oRTCTrans = New GalraNo.RT.Client.Transaction

    subprocess.Clear().Append("  Section :-   GetBatchStatus")
    '* Get the current status of the batch
    meBatchStatus = oRTCTrans.GetBatchStatus(msDatabaseID, sBatchID, lError)

    ' A failed status request returns the error code and its description and skips the status
    ' mapping.
    If lError <> 0 Then
      msTempBatchID = String.Empty
      oRTCError = New GalraNo.RT.ErrorManager.Error
      oRTCError.LastError = lError
      GetBatchStatusFromServer = "Error returned from server calling GetBatchStatus Batch ID: " & sBatchID & " - " & CStr(lError) & ": " & oRTCError.Description
      GoTo Hell
    End If

    subprocess.Clear().Append("  Section :-   Select Case meBatchStatus")
    ' Unlike BatchesAreComplete, each ready status gets its own message here.
    Select Case meBatchStatus
      Case BatchStatus.ngError
        '*** Error
        '* 1. Error and Update to the End of Process
        GetBatchStatusFromServer = "RTS Server: Batch status in error status on server BatchID: " & sBatchID

      Case BatchStatus.ngBatchNotFound
        '*** Not found
        '* 1. Error and update to overall End of Process
        GetBatchStatusFromServer = "RTS Server: Server unable to locate BatchID: " & sBatchID

      Case BatchStatus.ngResponseReceived
        GetBatchStatusFromServer = "RTS Server: Response recieved: " & sBatchID

      Case BatchStatus.ngResponseSentToClient
        '*** Response Received
        ' Responses are ready to be picked up
        GetBatchStatusFromServer = "RTS Server: Response sent to client BatchID: " & sBatchID

      Case BatchStatus.ngResponseLoadedByClient
        GetBatchStatusFromServer = "RTS Server: Response loaded by client BatchID: " & sBatchID

      Case BatchStatus.ngFullResponseReceived
        GetBatchStatusFromServer = "RTS Server: Full responsed recieved BatchID: " & sBatchID

      Case BatchStatus.ngNewRequestsCreated
        GetBatchStatusFromServer = "RTS Server: New requests created BatchID: " & sBatchID

      Case BatchStatus.ngPartialResponseReceived
        GetBatchStatusFromServer = "RTS Server: Partial response recieved BatchID: " & sBatchID

      Case BatchStatus.ngPreProcessing
        GetBatchStatusFromServer = "RTS Server: Pre-Processing BatchID: " & sBatchID

      Case BatchStatus.ngSendingPending
        GetBatchStatusFromServer = "RTS Server: Sending Pending BatchID: " & sBatchID

      Case Else
        GetBatchStatusFromServer = "RTS Server: Unknown status returned BatchID: " & sBatchID
    End Select

Hell:
    oRTCTrans = Nothing
    oRTCError = Nothing
    mcMisc.ReRaiseError()
    Exit Function
HellHole:
    ' CStr(False) yields the text "False", so on a runtime error the caller gets that string
    ' instead of a status message.
    GetBatchStatusFromServer = CStr(False)
    lError = Err.Number
    mcMisc.MMErrorMsg(Err, TypeName(Me), csFunctionName & subprocess.ToString().ToString)
    GoTo Hell
  End Function


End Class
