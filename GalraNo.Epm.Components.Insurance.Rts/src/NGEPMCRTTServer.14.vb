' Holds the request and response state for one eligibility or referral transaction, and writes
' that state to the database and to the significant-events log. Callers set the fields through the
' properties. The database updates and the event logging then read those fields directly. MMMisc
' and MMODBC must be assigned before the methods that report errors or touch the database, and
' before ServiceDate is set. Class_Initialize_Renamed creates mcTrans and mcSigEvents, which
' InsertResubmitTransID and MMLogSigEvents reuse. ClearVariables resets the request fields and
' then calls ClearResponseVariables, so one instance can be reused for another inquiry.
Option Strict Off
Option Explicit On

Partial Public Class NGEPMCRTTServer
	Inherits GalraNo.Epm.Base.NGEPMBase
	'local variable(s) to hold property value(s)
    ' SDPIII-1273 The variables are used to assign response.
    '***** Holds data to be sent with request
    ' response variables in order they would occur in an EDI or XML response file
    ' non standard, inputted by client

    Private Sub MMLogSigEvents(ByRef eTypeInquiry As TypeInquiry, ByRef sType As String)
    
        ' csMsg holds a label for the current section, updated before each step, so the catch
        ' block can report where the failure happened.
        Dim csMsg As System.Text.StringBuilder = New System.Text.StringBuilder(String.Empty)
        Try
            csMsg.Clear.Append("  Section :-   setup for managed care server request level significant events ")
            Dim mcSEvents As SignificantEvents.MITAREXEvents
            Dim mcSEvent As SignificantEvents.MITAREXEvent
            ' Each call adds a new layer to the shared mcSigEvents collection for just this one
            ' event, and removes it again after saving, so layers do not build up between calls.
            Dim mcSLayer As SignificantEvents.MITAREXLayer = mcSigEvents.MMLayers.Add(Nothing)
            mcSEvents = mcSLayer.MMEvents
            ' The event is tied to the patient through the patient source ID, so msPatientPersonID
            ' must be set before this is called.
            mcSEvents.MMSourceIDs.Item(SignificantEvents.SourceIDConstants.ngPatientPersonID).ID = msPatientPersonID
            mcSEvent = mcSEvents.Add(Nothing)
            With mcSEvent
            
                ' Only the eligibility and referral inquiry types set an ID and a message. For any
                ' other TypeInquiry the event added above is still saved, but without these
                ' fields.
                Select Case eTypeInquiry
                Case TypeInquiry.ngEligibilityInquiry
                    csMsg.Clear.Append("  Section :-   TypeInquiry.ngEligibilityInquiry ")
                    .ID = SignificantEvents.EventIDConstants.ngEligibilityInquiry
                    .PayerName = msPayerName
                    .RenderingLoc = msRendLocName
                    .Rendering = msProviderName
                    ' sType chooses the wording. "S" and "BS" mean sent, and "R" and "BR" mean
                    ' received; the B forms add the "Batch" prefix. For example, payer P1 at
                    ' location L1 with "BR" gives "Batch Eligibility Inquiry - Payer: P1 -
                    ' Location: L1 RESPONSE RECEIVED". Any other sType leaves Message unset.
                    If sType = "S" Then
                        .Message = "Eligibility Inquiry - Payer: " & msPayerName & " - Location: " & msRendLocName & " INQUIRY SENT"
                    ElseIf sType = "R" Then
                        .Message = "Eligibility Inquiry - Payer: " & msPayerName & " - Location: " & msRendLocName & " RESPONSE RECEIVED"
                    ElseIf sType = "BS" Then
                        .Message = "Batch Eligibility Inquiry - Payer: " & msPayerName & " - Location: " & msRendLocName & " INQUIRY SENT"
                    ElseIf sType = "BR" Then
                        .Message = "Batch Eligibility Inquiry - Payer: " & msPayerName & " - Location: " & msRendLocName & " RESPONSE RECEIVED"
                    End If
                    
                Case TypeInquiry.ngReferralInquiry
                    csMsg.Clear.Append("  Section :-   TransactionType.ngNewReferral ")
                    .ID = SignificantEvents.EventIDConstants.ngNewReferralRequestSent
                    ' For referrals, every sType other than "S", including "BS" and any unknown
                    ' value, is logged as a received response.
                    If sType = "S" Then
                        .Message = "Referral Inquiry - Referring To Physician: " & msProviderName & ", " & msProviderFirstName & " INQUIRY SENT"
                    Else
                        .Message = "Referral Inquiry - Referring To Physician: " & msProviderName & ", " & msProviderFirstName & " RESPONSE RECEIVED"
                    End If
                    
                End Select
                
            End With
            ' Save writes the pending events, and Clear then empties the collection so the layer
            ' can be removed.
            With mcSEvents
                .Save()
                .Clear()
            End With
            csMsg.Clear.Append("  Section :-   remove managed care server request level events from reference ")
            ' The layer is removed by its own Index, which leaves any other layers in mcSigEvents
            ' untouched.
            mcSigEvents.MMLayers.Remove(mcSLayer.Index)
            mcSEvent = Nothing
            mcSEvents = Nothing
            mcSLayer = Nothing
            
        Catch oEx As System.Exception
            ' The handler reports the failure through the Err object, adding the last section
            ' label so the log shows which step failed.
            mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateEligRefTransBatchResponse" & csMsg.ToString.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the shared transaction descriptor and the significant-events collection that later
    ''' methods reuse. On error it reports through mcMisc and exits without rethrowing.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        On Error GoTo Class_InitializeErr
        mcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        mcSigEvents = New SignificantEvents.MITAREXSigEvents
Class_InitializeExit:
        Exit Sub
Class_InitializeErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Class_Initialize")
        GoTo Class_InitializeExit
    End Sub

    ''' <summary>
    ''' Clears all request and response fields first, then drops the transaction objects, the event
    ''' collection and the shared gcBBPSupport reference.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        ' clean up
        ClearVariables()
        moTrans = Nothing
        mcTrans = Nothing
        mcSigEvents = Nothing
        ' clean up singleton communication object
        gcBBPSupport = Nothing
    End Sub
    ''' <summary>
    ''' Helper object used by every error handler here, by the return-code processing, and by the
    ''' silent-mode check before showing a message box.
    ''' </summary>
    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(ByVal Value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            mcMisc = Value
        End Set
    End Property
    ''' <summary>
    ''' Database access object. ServiceDate formats its value through it, and the update and
    ''' binary-write methods run their work through it.
    ''' </summary>
    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBC = Value
        End Set
    End Property
    Public ReadOnly Property InsuranceInactive() As Boolean
        Get
            InsuranceInactive = mbInsuranceInactive
        End Get
    End Property
    ''' <summary>
    ''' The earlier transaction that InsertResubmitTransID links to the current one.
    ''' </summary>
    Public Property PriorTransID() As String
        Get
            PriorTransID = msPriorTransID
        End Get
        Set(ByVal Value As String)
            msPriorTransID = Value
        End Set
    End Property
    Public Property TransactionId() As String
        Get
            TransactionId = msTransactionId
        End Get
        Set(ByVal Value As String)
            msTransactionId = Value
        End Set
    End Property
    Public Property Version() As String
        Get
            Version = msVersion
        End Get
        Set(ByVal Value As String)
            msVersion = Value
        End Set
    End Property
    Public Property ImageID() As String
        Get
            ImageID = msImageID
        End Get
        Set(ByVal Value As String)
            msImageID = Value
        End Set
    End Property
    Public Property Is5010Transaction() As Boolean
        Get
            Is5010Transaction = mbIs5010Transaction
        End Get
        Set(ByVal Value As Boolean)
            mbIs5010Transaction = Value
        End Set
    End Property
    Public Property BatchMode() As Boolean
        Get
            BatchMode = mbBatchMode
        End Get
        Set(ByVal Value As Boolean)
            mbBatchMode = Value
        End Set
    End Property
    Public Property FormIsBatch() As Boolean
        Get
            FormIsBatch = mbFormIsBatch
        End Get
        Set(ByVal Value As Boolean)
            mbFormIsBatch = Value
        End Set
    End Property
    ' Request data
    Public Property PatientPersonID() As String
        Get
            PatientPersonID = msPatientPersonID
        End Get
        Set(ByVal Value As String)
            msPatientPersonID = Value
        End Set
    End Property
    Public Property Relationship() As String
        Get
            Relationship = msRelationship
        End Get
        Set(ByVal Value As String)
            msRelationship = Value
        End Set
    End Property
    Public Property ServiceDate() As String
        Get
            ServiceDate = msServiceDate
        End Get
        Set(ByVal Value As String)
            ' The setter stores the value after DBFormat has formatted it as a date. The getter
            ' therefore returns this formatted text, not the raw input.
            msServiceDate = mcODBC.DBFormat(Value, Odbc.TransTypeFormat.ngDate, False)
        End Set
    End Property
    ''' <summary>
    ''' Notes and Note both read and write msNote, so setting either one changes both.
    ''' </summary>
    Public Property Notes() As String
        Get
            Notes = msNote
        End Get
        Set(ByVal Value As String)
            msNote = (Value)
        End Set
    End Property
    ''' <summary>
    ''' A free-form string, not a Boolean. ClearVariables resets it to an empty string.
    ''' </summary>
    Public Property Failed() As String
        Get
            Failed = msFailed
        End Get
        Set(ByVal Value As String)
            msFailed = (Value)
        End Set
    End Property
    ''' <summary>
    ''' Stores text in msTypeInquiry. This is separate from the meTypeInquiry enum field that
    ''' ClearVariables resets, and setting this property does not change that field.
    ''' </summary>
    Public Property TypeInq() As String
        Get
            TypeInq = msTypeInquiry
        End Get
        Set(ByVal Value As String)
            msTypeInquiry = Value
        End Set
    End Property
    Public WriteOnly Property LocalDirectory() As String
        Set(ByVal Value As String)
            msLocalDirectory = Value
        End Set
    End Property
    ''' <summary>
    ''' SaveXMLImage joins this value directly to the file name, so it needs a trailing path
    ''' separator.
    ''' </summary>
    Public WriteOnly Property TempDirectory() As String
        Set(ByVal Value As String)
            msTempDirectory = Value
        End Set
    End Property
    Public Property BatchID() As String ' key to elig_ref_batches associated table
        Get
            BatchID = msBatchID
        End Get
        Set(ByVal Value As String)
            msBatchID = Value
        End Set
    End Property
    Public Property TempBatchID() As String
        Get
            TempBatchID = msTempBatchID
        End Get
        Set(ByVal Value As String)
            msTempBatchID = Value
        End Set
    End Property
    Public Property SubmitID() As String
        Get
            SubmitID = msSubmitId
        End Get
        Set(ByVal Value As String)
            msSubmitId = (Value)
        End Set
    End Property
    Public Property ReferenceID() As String
        Get
            ReferenceID = msReferenceID
        End Get
        Set(ByVal Value As String)
            msReferenceID = (Value)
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
    Public Property AppointmentID() As String
        Get
            AppointmentID = msAppointmentID
        End Get
        Set(ByVal Value As String)
            msAppointmentID = Value
        End Set
    End Property
    Public Property PracticeID() As String
        Get
            PracticeID = msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = (Value)
        End Set
    End Property
    Public Property InsuredPersonID() As String
        Get
            InsuredPersonID = msInsuredPersonID
        End Get
        Set(ByVal Value As String)
            msInsuredPersonID = (Value)
        End Set
    End Property
    Public Property EPMUser() As String
        Get
            EPMUser = msEPMUser
        End Get
        Set(ByVal Value As String)
            msEPMUser = (Value)
        End Set
    End Property
    Public Property Note() As String
        Get
            Note = msNote
        End Get
        Set(ByVal Value As String)
            msNote = (Value)
        End Set
    End Property
    Public Property PayerID() As String
        Get
            PayerID = msPayerId
        End Get
        Set(ByVal Value As String)
            msPayerId = Value
        End Set
    End Property
    Public Property NetworkPayerID() As String
        Get
            NetworkPayerID = msNetworkPayerID
        End Get
        Set(ByVal Value As String)
            msNetworkPayerID = Value
        End Set
    End Property
    Public Property PayerName() As String
        Get
            PayerName = msPayerName
        End Get
        Set(ByVal Value As String)
            msPayerName = Value
        End Set
    End Property
    Public Property RenderingLocationName() As String
        Get
            RenderingLocationName = msRendLocName
        End Get
        Set(ByVal Value As String)
            msRendLocName = Value
        End Set
    End Property
    '--- BBP additions
    Public Property DemoMode() As Boolean
        Get
            DemoMode = mbDemoMode
        End Get
        Set(ByVal Value As Boolean)
            mbDemoMode = Value
        End Set
    End Property
    Public Property TransactionRejected() As Boolean
        Get
            TransactionRejected = mbTransRejected
        End Get
        Set(ByVal Value As Boolean)
            mbTransRejected = Value
        End Set
    End Property
    Public Property DatabaseID() As String
        Get
            DatabaseID = msDatabaseID
        End Get
        Set(ByVal Value As String)
            msDatabaseID = (Value)
        End Set
    End Property
    ''' <summary>
    ''' The only Integer request field here. ClearVariables does not reset it.
    ''' </summary>
    Public Property SequenceNbr() As Integer
        Get
            SequenceNbr = mlSequenceNbr
        End Get
        Set(ByVal Value As Integer)
            mlSequenceNbr = Value
        End Set
    End Property
    Public Property ClaimRequestID() As String
        ' BBP additions ---
        Get
            ClaimRequestID = msClaimRequestID
        End Get
        Set(ByVal Value As String)
            msClaimRequestID = Value
        End Set
    End Property
    Public Property ClaimID() As String
        Get
            ClaimID = msClaimID
        End Get
        Set(ByVal Value As String)
            msClaimID = Value
        End Set
    End Property
    Public Property SSN() As String
        Get
            SSN = msSSN
        End Get
        Set(ByVal Value As String)
            msSSN = Value
        End Set
    End Property
    Public Property PatientCtrlNbr() As String
        Get
            PatientCtrlNbr = msPatientCtrlNbr
        End Get
        Set(ByVal Value As String)
            msPatientCtrlNbr = Value
        End Set
    End Property
    Public Property EncounterNbr() As String
        Get
            EncounterNbr = msEncounterNbr
        End Get
        Set(ByVal Value As String)
            msEncounterNbr = Value
        End Set
    End Property
    Public Property ChgPayerLinkID() As String
        Get
            ChgPayerLinkID = msChgPayerLinkID
        End Get
        Set(ByVal Value As String)
            msChgPayerLinkID = Value
        End Set
    End Property
    Public Property ClaimIdNbr() As String
        Get
            ClaimIdNbr = msClaimIdNbr
        End Get
        Set(ByVal Value As String)
            msClaimIdNbr = Value
        End Set
    End Property
    Public Property CertificationIssueDate() As String
        Get
            CertificationIssueDate = msCertIssueDate
        End Get
        Set(ByVal Value As String)
            msCertIssueDate = Value
        End Set
    End Property
    Public Property CertificationExpireDate() As String
        Get
            CertificationExpireDate = msCertExpireDate
        End Get
        Set(ByVal Value As String)
            msCertExpireDate = Value
        End Set
    End Property
    Public Property ActionCode() As String
        Get
            ActionCode = msActionCode
        End Get
        Set(ByVal Value As String)
            msActionCode = Value
        End Set
    End Property
    Public Property CertificationNbr() As String
        Get
            CertificationNbr = msCertificationNbr
        End Get
        Set(ByVal Value As String)
            msCertificationNbr = Value
        End Set
    End Property
    Public Property QuantityQualifier() As String
        Get
            QuantityQualifier = msQuantityQualifier
        End Get
        Set(ByVal Value As String)
            msQuantityQualifier = Value
        End Set
    End Property
    Public Property NbrVisits() As String
        Get
            NbrVisits = msNbrVisits
        End Get
        Set(ByVal Value As String)
            msNbrVisits = Value
        End Set
    End Property
    Public Property ProcedureCodes() As String
        Get
            ProcedureCodes = msProcedureCodes
        End Get
        Set(ByVal Value As String)
            msProcedureCodes = Value
        End Set
    End Property
    ' Response Data from user
    Public Property LastError() As String
        Get
            LastError = msErrorDesc
        End Get
        Set(ByVal Value As String)
            msErrorDesc = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores msTransID in resubmit_trans_id on the earlier row. That row is matched on
    ''' msPriorTransID, msPracticeID and msSubscriberPersonID, so all three must be set first.
    ''' </summary>
    Public Sub InsertResubmitTransID()
        ' insert current trans id as a 'resubmit_trans_id' on trans with trans_id = msPriorTransID
        Dim csMsg As System.Text.StringBuilder = New System.Text.StringBuilder(String.Empty)
        Try
            ' Empties the result array so that DBTransSingle does not see results from an earlier
            ' call on the shared fields.
            Erase moTrans
            csMsg.Clear.Append("  Section :-   update elig_ref_transactions transaction")
            With mcTrans
                .Init()
                .Trans = "update"
                ' Each single quote is doubled so the value stays inside its SQL string literal.
                ' For example, a'b becomes a''b.
                .Where = "where trans_id = '" & Replace(msPriorTransID, "'", "''") & "' " & _
                         " and practice_id = '" & Replace(msPracticeID, "'", "''") & "' " & _
                         " and insured_person_id = '" & Replace(msSubscriberPersonID, "'", "''") & "'"
                .Table = "elig_ref_transactions"
                ' One column is listed in VarColumns, so Vars(1) carries its value.
                .VarColumns = "resubmit_trans_id"
                .Vars(1) = msTransID
                .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
            End With
            csMsg.Clear.Append("  Section :-   Process update elig_ref_transactions transaction")
            ' mcMisc.Process turns the database call's result into the return code stored in miRC.
            miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
            ' -1 means success. Any other code shows a critical message naming both transaction
            ' IDs, unless mcMisc is in silent mode.
            If miRC <> -1 Then
                If Not mcMisc.SilentMode Then
                    mcMisc.ShowMessageBox("Error linking previous transaction " & msPriorTransID & " to current transaction " & msTransID & "." & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
                End If
            End If
        Catch oEx As System.Exception
            ' The exception object itself goes to the error reporter, together with the last
            ' section label.
            mcMisc.MMErrorMsg(oEx, TypeName(Me), "InsertResubmitTransID" & csMsg.ToString.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the text to a temporary file and then loads that file into the database under
    ''' sImageID. The file path is msTempDirectory, then msReferenceID, then "e.xml". For example,
    ''' "C:\tmp\" with reference "R1" gives "C:\tmp\R1e.xml".
    ''' </summary>
    Private Function SaveXMLImage(ByRef sImageID As String, ByRef sImageText As String) As Boolean
        ' This function takes in text and can write for length maximum of 2 Gigabytes
        Dim iFile, iRC As Short
        Dim csMsg As System.Text.StringBuilder = New System.Text.StringBuilder(String.Empty)
        On Error GoTo SaveXMLImageErr
        csMsg.Clear.Append("  Section :-   Write to File")
        ' The result starts as False, so any error before the database write returns False.
        SaveXMLImage = False
        ' FreeFile returns an unused file number so this open does not clash with other open
        ' files.
        iFile = FreeFile()
        Dim sFile As String = msTempDirectory & msReferenceID & "e.xml"
        ' Output mode creates the file or overwrites an existing one with the same reference ID.
        FileOpen(iFile, sFile, OpenMode.Output)
        ' PrintLine adds a line terminator after the text.
        PrintLine(iFile, sImageText)
        FileClose(iFile)
        csMsg.Clear.Append("  Section :-   DBWriteBinary")
        iRC = mcODBC.DBWriteBinary("INSERT", sImageID, sFile, False, False)
        ' The result is True only when DBWriteBinary returns -1.
        SaveXMLImage = (iRC = -1)
SaveXMLImageExit:
        ' The function exits through this label on both the normal and the error path, so
        ' ReRaiseError runs either way, after the handler has logged.
        mcMisc.ReRaiseError()
        Exit Function
SaveXMLImageErr:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SaveXMLImage" & csMsg.ToString.ToString)
        ' Closes the file number in case the error happened after FileOpen had succeeded.
        FileClose(iFile)
        GoTo SaveXMLImageExit
    End Function
    ''' <summary>
    ''' Resets the request fields, the error count and the submission status, then the response
    ''' fields. Identifiers such as msTransactionId, msTransID, msBatchID, msReferenceID,
    ''' msPriorTransID, msPayerName and msRendLocName are not cleared and carry over to the next
    ''' use.
    ''' </summary>
    Public Sub ClearVariables()
        meTypeInquiry = TypeInquiry.ngEligibilityInquiry
        meTypeInquiry = TypeInquiry.ngEligibilityInquiry
        meSubmissionStatus = SubmissionStatus.ngNotProcessed
        msSubmitId = String.Empty
        msServerID = String.Empty
        msPracticeID = String.Empty
        msInsuredPersonID = String.Empty
        msEPMUser = String.Empty
        msNote = String.Empty
        msVersion = String.Empty
        miErrorCount = 0
        msPatientPersonID = String.Empty
        msPayerId = String.Empty
        msNetworkPayerID = String.Empty
        msRelationship = String.Empty
        msServiceDate = String.Empty
        msProviderName = String.Empty
        msProviderFirstName = String.Empty
        msFailed = String.Empty
        ClearResponseVariables()
    End Sub
    ''' <summary>
    ''' String response fields go back to vbNullString and the date arrays to Nothing.
    ''' miDateInfoCount is set to 0 so the count matches the emptied arrays.
    ''' </summary>
    Private Sub ClearResponseVariables()
        msValidRequestIndicator = vbNullString
        msRRejectionDefinitionID = vbNullString
        msRSuggestedFollowUpActionCode = vbNullString
        msRRejectionDefinitionIDDef = vbNullString
        msRSuggestedFollowUpActionCodeDef = vbNullString
        msRTransactionID = vbNullString
        msRSubmitNumber = vbNullString
        msRTransactionDate = vbNullString
        msRTransactionTime = vbNullString
        msRPayer = vbNullString
        msRPayerIdQualifier = vbNullString
        msRPayerIdDefinition = vbNullString
        msRPayerIdCode = vbNullString
        msRRequesterName = vbNullString
        msRRequesterIDQualifier = vbNullString
        msRRequesterIDDefinition = vbNullString
        msRRequesterIdCode = vbNullString
        msRSubscriberName = vbNullString
        msRSubscriberLastName = vbNullString
        msRSubscriberFirstName = vbNullString
        msRSubscriberMiddleName = vbNullString
        msRSubscriberIdQualifier = vbNullString
        msRSubscriberIdCode = vbNullString
        msRSubscriberDOB = vbNullString
        msRSubscriberGender = vbNullString
        msRSubscriberRelationship = vbNullString
        msRSubscriberAddress1 = vbNullString
        msRSubscriberAddress2 = vbNullString
        msRSubscriberCity = vbNullString
        msRSubscriberState = vbNullString
        msRSubscriberZip = vbNullString
        msRSubscriberTraceNbr = vbNullString
        msRDependentName = vbNullString
        msRDependentLastName = vbNullString
        msRDependentFirstName = vbNullString
        msRDependentMiddleName = vbNullString
        msRDependentIdQualifier = vbNullString
        msRDependentIdCode = vbNullString
        msRDependentMemberID = vbNullString
        msRDependentDOB = vbNullString
        msRDependentGender = vbNullString
        msRDependentRelationship = vbNullString
        msRDependentAddress1 = vbNullString
        msRDependentAddress2 = vbNullString
        msRDependentCity = vbNullString
        msRDependentState = vbNullString
        msRDependentZip = vbNullString
        msRSubscriberTraceNbr = vbNullString
        msRTransactionTraceNumber = vbNullString
        msActiveCode = vbNullString
        ' Qualifier, format and value arrays are cleared together because they are kept side by
        ' side and counted by miDateInfoCount.
        masRDateQualifier = Nothing
        masRDateFormat = Nothing
        masRDateValue = Nothing
        msRExpirationDate = vbNullString
        miDateInfoCount = 0
        ' Clearing the error description also empties what LastError returns.
        msErrorDesc = vbNullString
        msErrorLoc = vbNullString
    End Sub
    Public Function RequestEligBatchStatus(ByRef sBatchID As String) As Object
        Return Nothing
    End Function
    Public Function RequestEligBatchResponse(ByRef sBatchID As String) As Object
        Return Nothing
    End Function
    ''' <summary>
    ''' Sets status and error_desc on every elig_ref_transactions row that matches msPracticeID and
    ''' msServerID.
    ''' </summary>
    Private Sub UpdateEligStatus(ByVal sStatus As String, ByVal sErrorDescription As String)
        ' update to 'error' and store the error desc on DB
        On Error GoTo Error_Renamed
        Dim iRC As Short
        ' Local declarations with the same names hide the class fields, so the shared mcTrans and
        ' moTrans used by InsertResubmitTransID are not touched.
        Dim mcTrans As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim moTrans() As Object
        With mcTrans
            .Init()
            .Trans = "update"
            .Table = "elig_ref_transactions"
            ' Quotes are doubled here in the same way as in InsertResubmitTransID.
            .Where = "where practice_id = '" & Replace(msPracticeID, "'", "''") & "' " & _
                     " and server_id = '" & Replace(msServerID, "'", "''") & "'"
            ' Two columns are listed, so Vars(1) and Vars(2) are assigned in the same order as the
            ' names.
            .VarColumns = "status, error_desc"
            .Vars(1) = sStatus
            .Vars(2) = sErrorDescription
            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigFull
        End With
        ' mcMisc.Process turns the database call's result into a return code, which is kept in
        ' iRC.
        iRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
Error_Renamed_Exit:
        ' This exit path runs after both success and error. It releases the local objects and then
        ' rethrows any error the handler recorded.
        mcTrans = Nothing
        moTrans = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateEligError")
        GoTo Error_Renamed_Exit
    End Sub
    ''' <summary>
    ''' -1 marks a batch that was not found, and 0 to 9 are the stage codes.
    ''' </summary>
    Private Enum BatchStatus As Integer
        ngBatchNotFound = -1
        ngPreProcessing = 0
        ngNewRequestsCreated = 1
        ngSendingPending = 2
        ngResponseReceived = 3
        ngResponseSentToClient = 4
        ngError = 5
        ngFullResponseReceived = 6
        ngPartialResponseReceived = 7
        ngReportSentToClient = 8
        ngResponseLoadedByClient = 9
    End Enum
    Public Enum ReconReportType As Integer
        ngRequestReport = 1
        ngExecuteReport = 2
    End Enum
    ''' <summary>
    ''' ClearVariables resets meSubmissionStatus to ngNotProcessed.
    ''' </summary>
    Private Enum SubmissionStatus As Integer
        ngNotProcessed = 0
        ngPending = 1
        ngProcessed = 2
        ngProcessError = 3
        ngSubmitError = 4
        ngResponseError = 5
    End Enum
    ''' <summary>
    ''' Request and response kinds share one numbering; response codes 7 to 10 follow request codes
    ''' 1 to 4.
    ''' </summary>
    Public Enum TransactionType As Integer
        ngUnknown = 0
        ngEligibility = 1
        ngNewReferral = 2
        ngViewReferral = 3
        ngClaimStatus = 4
        ngPatientInformation = 5
        ngEnrolmentAndMaintenance = 6
        ngEligibilityResponse = 7
        ngNewReferralResponse = 8
        ngViewReferralResponse = 9
        ngClaimStatusResponse = 10
    End Enum
    ''' <summary>
    ''' ClearVariables defaults meTypeInquiry to ngEligibilityInquiry. MMLogSigEvents writes a
    ''' message only for ngEligibilityInquiry and ngReferralInquiry.
    ''' </summary>
    Private Enum TypeInquiry As Integer
        ngEligibilityInquiry = 0
        ngNewReferralInquiry = 1
        ngReferralInquiry = 2
        ngClaimStatusInquiry = 3
    End Enum
End Class
