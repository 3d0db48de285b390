' Updates rows in the eligibility and referral tables: responses, submit cross-references, their
' batch links, and transactions. Each method fills the shared mcTrans request in the same order:
' Init, Trans, Table, Where, VarColumns, Vars and Signature. It then resets moTrans and hands both
' to mcODBC.DBTransSingle or DBLoadArray, and the result goes through mcMisc.Process into miRC.
' The methods read instance fields that must already be set, such as msPracticeID,
' msTransactionId, msBatchID, msServerID and mbBatchMode. Any error jumps to a handler that logs
' the method name plus the current section text, then falls to an exit label where ReRaiseError
' runs.
Imports System.Text
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Imports GalraNo.Epm.Base.NGEPMBase
Imports GalraNo.Epm.Components.Odbc.NGEPMCDB
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Tasks.Action.MITAREXTaskAction
Imports GalraNo.Epm.Components.Bbp.Action.BbpSupport
Partial Public Class NGEPMCRTTServer
    Inherits NGEPMBase

    ''' <summary>
    ''' Shared by every method here: set to Nothing before each database call and passed by
    ''' reference to DBTransSingle alongside mcTrans.
    ''' </summary>
    Private moTrans As Object()
    ''' <summary>
    ''' Writes sImageID into image_id of the response row keyed by msTransactionId, msPracticeID and
    ''' msReferenceID (used as response_id). There is no return value, so callers read the outcome
    ''' from miRC.
    ''' </summary>
    Public Sub UpdateEligRefResponsesImageID(ByRef sImageID As String)
        ' Holds a label for the current step, which the error handler appends to the method name
        ' so the log shows which stage failed.
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo UpdateEligRefResponsesImageIDErr
        moTrans = Nothing
        sSection.Clear().Append("  Section :-   Prepare update on elig_ref_responses ")
        ' Init comes first because mcTrans is reused across methods and must not keep the previous
        ' call's Where, columns or values.
        With mcTrans
            .Init()
            .Trans = "update"
            ' Each value has its single quotes doubled so it fits inside the SQL literal, for
            ' example O'Hara becomes 'O''Hara'.
            .Where = "where transaction_id = '" & Replace(msTransactionId, "'", "''") & "' AND practice_id = '" &
                     Replace(msPracticeID, "'", "''") & "' AND response_id = '" & Replace(msReferenceID, "'", "''") & "'"
            .Table = "elig_ref_responses"
            .VarColumns = "image_id"

            ' Vars is indexed from 1 and pairs by position with the names listed in VarColumns.
            .Vars(1) = sImageID
            .Signature = SignatureFormat.NoSignature
        End With

        sSection.Clear().Append("  Section :-   Process update on elig_ref_responses ")
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

        ' Reached both after normal completion and from the error handler, so ReRaiseError runs on
        ' every path out of the method.
        UpdateEligRefResponsesImageIDExit:
        mcMisc.ReRaiseError()
        Exit Sub

        UpdateEligRefResponsesImageIDErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateEligRefResponsesImageID" & sSection.ToString())
        GoTo UpdateEligRefResponsesImageIDExit
    End Sub

    ''' <summary>
    ''' Sets submit_status to "R" on the cross-reference row for this submit ID and practice.
    ''' Returns True only when the processed return code is -1.
    ''' </summary>
    Private Function UpdateSubmitXref(ByRef sSubmitID As String) As Boolean
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo UpdateSubmitXrefErr
        moTrans = Nothing

        sSection.Clear().Append("  Section :-   Prepare SQL Query ")
        With mcTrans
            .Init()
            .Trans = "update"
            .Where = "where submit_id = '" & Replace(sSubmitID, "'", "''") & "' and practice_id = '" & Replace(msPracticeID, "'", "''") & "'"
            .Table = "elig_ref_submit_xref"
            .VarColumns = "submit_status"

            .Vars(1) = "R"
            .Signature = SignatureFormat.NoSignature
        End With

        sSection.Clear().Append("  Section :-   Process SQL Query ")
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

        UpdateSubmitXref = (miRC = -1)

        UpdateSubmitXrefExit:
        mcMisc.ReRaiseError()
        Exit Function

        UpdateSubmitXrefErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateSubmitXref" & sSection.ToString())
        GoTo UpdateSubmitXrefExit
    End Function
    ''' <summary>
    ''' Writes status, error text, polling status and retry count to the batch link row. Omitting
    ''' the optional arguments writes an empty error_description and 0 attempts, so a plain call
    ''' clears both.
    ''' </summary>
    Private Function UpdateSubmitXrefLnk(ByRef sBatchID As String, sStatus As String, iStatus As Integer,
                                         Optional sError As String = "", Optional iAttemptsAfterError As Integer = 0) _
        As Boolean
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo UpdateSubmitXrefLnkErr
        moTrans = Nothing
        sSection.Clear().Append("  Section :-   Prepare update on elig_ref_submit_xref_lnk ")
        With mcTrans
            .Init()
            .Trans = "update"
            ' The practice comes from modPass.gcMisc.PracticeID here, not from the msPracticeID
            ' field that the other methods use.
            .Where = "where batch_id = '" & Replace(sBatchID, "'", "''") & "' and practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "'"
            .Table = "elig_ref_submit_xref_lnk"
            ' Vars positions follow this column order: sStatus goes to submit_status and
            ' iStatus to polling_status.
            .VarColumns = "submit_status, error_description, polling_status, attempts_after_error"
            .Vars(1) = sStatus
            .Vars(2) = sError
            .Vars(3) = iStatus
            .Vars(4) = iAttemptsAfterError
            .Signature = SignatureFormat.NoSignature
        End With

        sSection.Clear().Append("  Section :-   Process update on elig_ref_submit_xref_lnk ")
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

        UpdateSubmitXrefLnk = (miRC = -1)

        UpdateSubmitXrefLnkExit:
        mcMisc.ReRaiseError()
        Exit Function

        UpdateSubmitXrefLnkErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateSubmitXrefLnk" & sSection.ToString())
        GoTo UpdateSubmitXrefLnkExit
    End Function

    ''' <summary>
    ''' Update elig_ref_transactions table
    ''' </summary>
    Private Function UpdateEligRefTransPending() As Boolean
        ' Derives a status and response status from the parsed payer and error fields, counts
        ' matching transaction rows, and updates them. It then pushes both statuses to the task
        ' action for the patient.
        Dim sSection As New StringBuilder(String.Empty)

        Dim sStatus As String = String.Empty
        Dim sRespStatus As String = String.Empty
        Dim aTemp(,) As String = Nothing
        Dim iColCount As Short
        Dim iRowCount As Integer

        On Error GoTo UpdateEligRefTransPendingErr
        ' Created and initialized before any branch so it can be used at the end; it is set to
        ' Nothing at the exit label on both normal and error paths.
        Dim eTask As New MITAREXTaskAction(mcMisc, mcODBC)
        '  Move Initpass to top of component
        modPass.MMInitPass(eTask)

        ' "S" needs zero errors and at least one non-empty payer field. For example, with
        ' miErrorCount = 0 and only msRPayerIdCode set, sStatus becomes "S".
        If (0 = miErrorCount) And
           ((Not vbNullString = msRPayer) Or
            (Not vbNullString = msRPayerIdQualifier) Or
            (Not vbNullString = msRPayerIdCode)) Then
            ' if insurance exists then active
            mbInsuranceInactive = False
            sStatus = "S"
            ' A non-empty active code marks the insurance inactive. "MIXED", matched
            ' case-insensitively, gives "M" and any other code gives "V". An empty code gives "A"
            ' and leaves the flag False.
            If (0 < Len(msActiveCode)) Then
                If ("MIXED" = UCase(msActiveCode)) Then
                    sRespStatus = "M"
                Else
                    sRespStatus = "V"
                End If
                mbInsuranceInactive = True
            Else
                sRespStatus = "A"
            End If

            ' The response status is kept only for eligibility inquiries; every other inquiry type
            ' writes an empty resp_status.
            If Not meTypeInquiry = TypeInquiry.ngEligibilityInquiry Then
                sRespStatus = String.Empty
            End If
        Else
            ' Any error count above zero lands here. For example, miErrorCount = 2 with msRPayer
            ' set gives "I", while an empty payer gives "E".
            If msRPayer = vbNullString Then
                sStatus = "E"
            Else
                sStatus = "I"
            End If
        End If

        ' Set before any database work so the error path returns False.
        UpdateEligRefTransPending = False

        ' get old trans_id if any for this elig_ref_transactions record
        moTrans = Nothing
        moTrans = Nothing
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "elig_ref_transactions"
            ' The number of rows this select returns decides which update below runs.
            .Columns = "trans_id, prior_trans_id, insured_person_id, appt_id, enc_id, person_id, person_nbr"
            .Where = "where practice_id = '" & Replace(msPracticeID, "'", "''") & "' " &
                         " and server_id = '" & Replace(msServerID, "'", "''") & "'"
            ' The batch filter applies only when batch mode is on and a batch ID exists. The
            ' update below repeats the same test so that both statements cover the same rows.
            If 0 < Len(msBatchID) And mbBatchMode Then
                .Where = .Where & " and batch_id = '" & Replace(msBatchID, "'", "''") & "'"
            End If
        End With

        sSection.Clear().Append("  Section :-   Process select on elig_ref_transactions ")
        miRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aTemp, iColCount, iRowCount))

        ' logic differes between final response returned (status 0 = 87) and indivdual subscriber responses (status 0 = 89)
        If 1 = iRowCount Then
            sSection.Clear().Append("  Section :-   Prepare update on elig_ref_transactions ")
            With mcTrans
                .Init()
                .Trans = "update"
                ' Uses the same practice, server and optional batch filter as the select, so it
                ' updates the single row just found.
                .Where = "where practice_id = '" & Replace(msPracticeID, "'", "''") & "' " &
                             " and server_id = '" & Replace(msServerID, "'", "''") & "'"
                If 0 < Len(msBatchID) And mbBatchMode Then
                    .Where = .Where & " and batch_id = '" & Replace(msBatchID, "'", "''") & "'"
                End If
                .Table = "elig_ref_transactions"
                .VarColumns =
                    "submit_number, error_count, status, resp_status, reject_reason, followup_action, error_desc, error_loc, copay_ind"

                ' submit_number receives at most the first 12 characters of the reference ID.
                .Vars(1) = Left(msReferenceID, 12)
                .Vars(2) = miErrorCount
                .Vars(3) = sStatus
                .Vars(4) = sRespStatus
                .Vars(5) = msRRejectionDefinitionIDDef
                .Vars(6) = msRSuggestedFollowUpActionCodeDef
                .Vars(7) = msErrorDesc
                .Vars(8) = msErrorLoc
                .Vars(9) = msCopayInd
                .Signature = SignatureFormat.NoSignature
            End With

            sSection.Clear().Append("  Section :-   Process update on elig_ref_transactions ")
            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            ' In the single-row branch, success means a return code of exactly -1.
            UpdateEligRefTransPending = (miRC = -1)
        Else
            ' Zero or several rows: this branch targets rows by transaction and practice instead.
            sSection.Clear().Append("  Section :-   Prepare update on elig_ref_transactions ")
            With mcTrans
                .Init()
                .Trans = "update"
                ' person_nbr narrows the match to the traced subscriber unless no subscriber
                ' person ID was parsed or the demo mode is "REQUEST", compared case-insensitively.
                If (vbNullString = msSubscriberPersonID) Or
                    ("REQUEST" = UCase(mcMisc.ManagedCareDemoMode)) Then
                    .Where = "where trans_id = '" & Replace(msTransactionId, "'", "''") & "' " &
                                 " and practice_id = '" & Replace(msPracticeID, "'", "''") & "'  "
                Else
                    .Where = "where trans_id = '" & Replace(msTransactionId, "'", "''") & "' " &
                                 " and practice_id = '" & Replace(msPracticeID, "'", "''") & "' " &
                                 " and person_nbr = '" & Replace(msRSubscriberTraceNbr, "'", "''") & "'"
                End If

                .Table = "elig_ref_transactions"
                .VarColumns =
                    "submit_number, error_count, status, resp_status, reject_reason, followup_action, error_desc, error_loc, copay_ind"

                .Vars(1) = Left(msReferenceID, 12)
                .Vars(2) = miErrorCount
                .Vars(3) = sStatus
                .Vars(4) = sRespStatus
                .Vars(5) = msRRejectionDefinitionIDDef
                .Vars(6) = msRSuggestedFollowUpActionCodeDef
                .Vars(7) = msErrorDesc
                .Vars(8) = msErrorLoc
                .Vars(9) = msCopayInd
                .Signature = SignatureFormat.NoSignature
            End With

            sSection.Clear().Append("  Section :-   Process update on elig_ref_transactions ")
            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            ' Here any non-zero return code counts as success, unlike the -1 test in the
            ' single-row branch.
            UpdateEligRefTransPending = (miRC <> 0)
        End If


        ' update response status in elig_ref_screen_[type,web]_results
        If (vbNullString <> msPatientPersonID) Then
            ' Runs only for a known patient, and calls the task action twice: first with sStatus,
            ' then with sRespStatus, which may be empty for non-eligibility inquiries.
            sSection.Clear().Append("  Section :-   CheckEligibilityResponseStatus on sStatus ")
            eTask.CheckEligibilityResponseStatus(msPatientPersonID, msAppointmentID, sStatus)
            sSection.Clear().Append("  Section :-   CheckEligibilityResponseStatus on sRespStatus ")
            eTask.CheckEligibilityResponseStatus(msPatientPersonID, msAppointmentID, sRespStatus)
        End If

        UpdateEligRefTransPendingExit:
        eTask = Nothing
        mcMisc.ReRaiseError()
        Exit Function

        UpdateEligRefTransPendingErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateEligRefTransPending" & sSection.ToString())
        GoTo UpdateEligRefTransPendingExit
    End Function

    ''' <summary>
    ''' Marks the transaction for one member as errored ("E") with the given description. The task
    ''' status is set to "E" first, and only if the transaction lookup for msBatchID succeeds;
    ''' otherwise it returns False and writes nothing.
    ''' </summary>
    Private Function UpdateEligRefStatusError(ByRef sMemberID As String, ByRef sErrDesc As Object) As Boolean
        Dim iColCount As Short
        Dim iRowCount As Integer
        Dim aTemp(,) As String = Nothing
        Dim oCTaskAction As MITAREXTaskAction
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo UpdateEligRefStatusErrorErr
        UpdateEligRefStatusError = False

        sSection.Clear().Append("  Section :-   pull transaction information to update task")
        ' Stored on the instance before the lookup; it stays set after the call and is reused as
        ' person_nbr in the multi-row update.
        msRSubscriberTraceNbr = sMemberID
        If GetTransactionInformation(msBatchID) Then
            oCTaskAction = New MITAREXTaskAction(mcMisc, mcODBC)
            MMInitPass(oCTaskAction)
            oCTaskAction.CheckEligibilityResponseStatus(msPatientPersonID, msAppointmentID, "E")
        Else
            UpdateEligRefStatusError = False
            ' Skips all database work, but still passes through the exit label so ReRaiseError
            ' runs.
            GoTo UpdateEligRefStatusErrorExit
        End If

        moTrans = Nothing
        sSection.Clear().Append("  Section :-   Prepare select on elig_ref_transactions ")
        With mcTrans
            .Init()
            .Trans = "Select"
            .Table = "elig_ref_transactions"
            .Columns = "trans_id, prior_trans_id, insured_person_id, appt_id, enc_id, person_id, person_nbr"
            .Where = "where batch_id = '" & Replace(msBatchID, "'", "''") & "'  " &
                             "and practice_id = '" & Replace(msPracticeID, "'", "''") & "'  " &
                             "and server_id = '" & Replace(msServerID, "'", "''") & "'"
        End With
        ' The row count for this batch, practice and server picks the update filter below.
        miRC = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aTemp, iColCount, iRowCount))

        sSection.Clear().Append("  Section :-   Prepare update on elig_ref_transactions ")
        ' With one row, the same batch, practice and server filter is reused. Otherwise the server
        ' filter is replaced by person_nbr, so that with two rows in the batch only this member's
        ' row is marked.
        If iRowCount = 1 Then
            With mcTrans
                .Init()
                .Trans = "update"
                .Where = "where batch_id = '" & Replace(msBatchID, "'", "''") & "'  " &
                                 "and practice_id = '" & Replace(msPracticeID, "'", "''") & "'  " &
                                 "and server_id = '" & Replace(msServerID, "'", "''") & "'"
                .Table = "elig_ref_transactions"
                .VarColumns = "status, error_desc"
                .Vars(1) = "E"
                ' The description is written as passed, without the 254-character cap used by the
                ' batch methods below.
                .Vars(2) = sErrDesc
                .Signature = SignatureFormat.NoSignature
            End With

            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            UpdateEligRefStatusError = (miRC = -1)
        Else
            sSection.Clear().Append("  Section :-   Prepare update on elig_ref_transactions ")
            With mcTrans
                .Init()
                .Trans = "update"
                .Where = "where batch_id = '" & Replace(msBatchID, "'", "''") & "'  " &
                                 "and practice_id = '" & Replace(msPracticeID, "'", "''") & "'  " &
                                 "and person_nbr = '" & Replace(msRSubscriberTraceNbr, "'", "''") & "'"
                .Table = "elig_ref_transactions"
                .VarColumns = "status, error_desc"
                .Vars(1) = "E"
                .Vars(2) = sErrDesc
                .Signature = SignatureFormat.NoSignature
            End With

            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))
            UpdateEligRefStatusError = (miRC = -1)
        End If

        UpdateEligRefStatusErrorExit:
        oCTaskAction = Nothing
        mcMisc.ReRaiseError()
        Exit Function

        UpdateEligRefStatusErrorErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateEligRefStatusError" & sSection.ToString())
        GoTo UpdateEligRefStatusErrorExit
    End Function

    ''' <summary>
    ''' Stamps the transaction with msResponseID as batch_id, plus the given status and capped error
    ''' text. Returns True only when the processed return code is -1.
    ''' </summary>
    Private Function UpdateEligRefTransBatchSubmit(ByRef sStatus As String, ByRef sError As String,
                                                   Optional ByRef sFunction As String = "") As Boolean
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo UpdateEligRefTransBatchSubmitErr
        moTrans = Nothing

        sSection.Clear().Append("  Section :-   Prepare update on elig_ref_transactions ")
        With mcTrans
            .Init()
            .Trans = "update"
            .Table = "elig_ref_transactions"
            .Where = "where trans_id = '" & Replace(msTransactionId, "'", "''") & "'"

            ' Outside batch mode, the temporary GUID's text further restricts the row by
            ' server_id.
            If Not mbBatchMode And mgTempGUID.ToString().Length > 0 Then
                .Where = .Where & "and server_id = '" & mgTempGUID.ToString() & "' "
            End If

            ' A temporary batch ID, when present, restricts the match to rows still carrying that
            ' batch_id.
            If Len(msTempBatchID) > 0 Then
                .Where = .Where & " and batch_id = '" & Replace(msTempBatchID, "'", "''") & "' "
            End If

            .VarColumns = "batch_id, status, error_desc"

            .Vars(1) = msResponseID
            ' Only the first value, batch_id, gets this format; the others use the default.
            .VarFormat(1) = TransTypeFormat.ngStdStringSigned
            .Vars(2) = sStatus
            ' Caps the error text, so a 300-character message is stored as its first 254
            ' characters and shorter text is unchanged.
            .Vars(3) = Left(sError, 254)
            .Signature = SignatureFormat.NoSignature
        End With

        sSection.Clear().Append("  Section :-   Process update on elig_ref_transactions ")
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

        UpdateEligRefTransBatchSubmit = (miRC = -1)

        UpdateEligRefTransBatchSubmitExit:
        mcMisc.ReRaiseError()
        Exit Function

        UpdateEligRefTransBatchSubmitErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateEligRefTransBatchSubmit" & sSection.ToString())
        GoTo UpdateEligRefTransBatchSubmitExit
    End Function

    ''' <summary>
    ''' Writes the same three columns as UpdateEligRefTransBatchSubmit but matches on practice and
    ''' transaction. It returns nothing, so the result is left in miRC.
    ''' </summary>
    Private Sub UpdateEligRefTransBatchResponse(ByRef sStatus As String, ByRef sError As String,
                                                Optional ByRef sFunction As String = "")
        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo UpdateEligRefTransBatchResponseErr
        moTrans = Nothing

        sSection.Clear().Append("  Section :-   Prepare update on elig_ref_transactions ")
        With mcTrans
            .Init()
            .Trans = "update"
            .Table = "elig_ref_transactions"
            .Where = "where practice_id = '" & Replace(msPracticeID, "'", "''") & "'" &
                     "and trans_id = '" & Replace(msTransactionId, "'", "''") & "' "

            ' Outside batch mode, the row is chosen by insured subscriber; in batch mode, by
            ' msBatchID.
            If Not mbBatchMode Then
                .Where = .Where & " and insured_person_id = '" & Replace(msSubscriberPersonID, "'", "''") & "'"
            Else
                .Where = .Where & "and batch_id = '" & Replace(msBatchID, "'", "''") & "'"
            End If

            .VarColumns = "batch_id, status, error_desc"

            ' batch_id receives msResponseID and uses the same signed string format as in the
            ' submit update.
            .Vars(1) = msResponseID
            .VarFormat(1) = TransTypeFormat.ngStdStringSigned
            .Vars(2) = sStatus
            .Vars(3) = Left(sError, 254)
            .Signature = SignatureFormat.NoSignature
        End With

        sSection.Clear().Append("  Section :-   Process update on elig_ref_transactions ")
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

        UpdateEligRefTransBatchResponseExit:
        mcMisc.ReRaiseError()
        Exit Sub

        UpdateEligRefTransBatchResponseErr:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "UpdateEligRefTransBatchResponse" & sSection.ToString())
        GoTo UpdateEligRefTransBatchResponseExit
    End Sub

End Class
