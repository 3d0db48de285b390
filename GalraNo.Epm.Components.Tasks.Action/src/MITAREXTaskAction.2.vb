' Turns practice-management events (eligibility and referral responses, claim status codes,
' encounters, statements, appointments, documents, patient status) into task-action triggers by
' checking the inputs and then calling ProcessTaskAction with a TaskActions value. Most methods
' exit quietly on a missing ID and pass the person ID first, the related record ID second and an
' event-specific code as the first optional argument. A few first read the database through
' MITAREXTransType and gcODBC.DBLoadArray, which returns a (column, row) array and a row count,
' and trigger only when a condition holds. CheckTemplateException depends on the shared
' msMultipleTaskIDs field, which it clears before ProcessTaskAction and reads afterwards.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Partial Public Class MITAREXTaskAction

#Region "Encounter-level"

    ''' <summary>
    ''' Fires the expired-eligibility action at most once, and only when the patient has at least
    ''' one appointment in this practice dated after sExpDate. The date comparison is done by the
    ''' database against the string as given. With VB string equality, a Nothing argument equals
    ''' String.Empty, so null inputs also exit early.
    ''' </summary>
    Public Sub CheckExpiredEligibilityBeforeAppt(ByVal sResponseID As String, ByVal sPersonID As String, ByVal sExpDate As String)
        'sPersonID = patient
        Dim xaAppts(,) As String
        Dim xsql As New MITAREXTransType
        Dim retval, rows As Int32
        Dim status1 As Short
        If sExpDate = String.Empty Or sPersonID = String.Empty Then Exit Sub
        xaAppts = Nothing
        With xsql
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_date"
            ' Single quotes in the IDs are doubled so that a value such as O'Neil stays inside the
            ' SQL string literal.
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & Replace(sPersonID, "'", "''") & "' and appt_date > '" & Replace(sExpDate, "'", "''") & "'"
        End With
        retval = gcMisc.Process(gcODBC.DBLoadArray(xsql, xaAppts, status1, rows))
        ' rows is filled by reference by DBLoadArray; two future appointments still produce a
        ' single action.
        If rows > 0 Then
            ProcessTaskAction(sPersonID, sResponseID, String.Empty, TaskActions.mmExpiredEligibilityBeforeAppt)
        End If
        xsql = Nothing
        xaAppts = Nothing
    End Sub

    ''' <summary>
    ''' Same query as the eligibility check, but a match raises the expired-referral action instead.
    ''' </summary>
    Public Sub CheckExpiredReferralBeforeAppt(ByVal sResponseID As String, ByVal sPersonID As String, ByVal sExpDate As String)
        'sPersonID = patient
        Dim xaAppts(,) As String
        Dim xsql As New MITAREXTransType
        Dim retval, rows As Int32
        Dim status1 As Short
        If sExpDate = String.Empty Or sPersonID = String.Empty Then Exit Sub
        xaAppts = Nothing
        With xsql
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "appt_date"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & Replace(sPersonID, "'", "''") & "' and appt_date > '" & Replace(sExpDate, "'", "''") & "'"
        End With
        retval = gcMisc.Process(gcODBC.DBLoadArray(xsql, xaAppts, status1, rows))
        If rows > 0 Then
            ProcessTaskAction(sPersonID, sResponseID, String.Empty, TaskActions.mmExpiredReferralBeforeAppt)
        End If
        xsql = Nothing
        xaAppts = Nothing
    End Sub

    ''' <summary>
    ''' The appointment ID goes in the record slot and the response code is the first optional
    ''' argument, so ProcessTaskAction can match it against configured codes.
    ''' </summary>
    Public Sub CheckEligibilityResponseStatus(ByVal sPersonID As String, ByVal sApptID As String, ByVal sResponseCode As String)
        If sPersonID = String.Empty Or sApptID = String.Empty Or sResponseCode = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmEligCheckResponseStatus, sResponseCode)
    End Sub


    ''' <summary>
    ''' sRejectionDefinitionID is not checked for emptiness, so an empty rejection ID is still
    ''' passed on.
    ''' </summary>
    Public Sub CheckEligibilityInquiryStatus(ByVal sResponseID As String, ByVal sPersonID As String, ByVal sRejectionDefinitionID As String)
        If sResponseID = String.Empty Or sPersonID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sResponseID, String.Empty, TaskActions.mmEligibilityInquiryStatus, sRejectionDefinitionID)
    End Sub


    Public Sub CheckReferralInquiryStatus(ByVal sResponseID As String, ByVal sPersonID As String, ByVal sRejectionDefinitionID As String)
        If sResponseID = String.Empty Or sPersonID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sResponseID, String.Empty, TaskActions.mmReferralInquiryStatus, sRejectionDefinitionID)
    End Sub


    ''' <summary>
    ''' The category code goes in the first optional position, and False and sPractice are passed in
    ''' later optional positions. sDataChange is accepted but not forwarded. When sPractice is
    ''' omitted, ProcessTaskAction receives Nothing for it.
    ''' </summary>
    Public Sub CheckClaimStatusCatCode(ByVal sPatientID As String, ByVal sEncounterID As String, ByVal sClaimStatusCatCode As String, ByVal sDataChange As String, Optional sPractice As String = Nothing)
        If sEncounterID = String.Empty Or sPatientID = String.Empty Or sClaimStatusCatCode = String.Empty Then Exit Sub

        ProcessTaskAction(sPatientID, sEncounterID, String.Empty, TaskActions.mmClaimStatus, sClaimStatusCatCode, , , , , , , , , , , , , False, , , , sPractice)
    End Sub

    ''' <summary>
    ''' Works like CheckClaimStatusCatCode but raises mmClaimStatus2 with the individual status
    ''' code.
    ''' </summary>
    Public Sub CheckClaimStatusCode(ByVal sPatientID As String, ByVal sEncounterID As String, ByVal sClaimStatusCode As String, Optional sPractice As String = Nothing)
        If sEncounterID = String.Empty Or sPatientID = String.Empty Or sClaimStatusCode = String.Empty Then Exit Sub
        ProcessTaskAction(sPatientID, sEncounterID, String.Empty, TaskActions.mmClaimStatus2, sClaimStatusCode, , , , , , , , , , , , , False, , , , sPractice)
    End Sub

    Public Sub CheckClaimStatusMsgCode(ByVal sPatientID As String, ByVal sEncounterID As String, ByVal sClaimStatusMsgCode As String, Optional sPractice As String = Nothing)
        If sEncounterID = String.Empty Or sPatientID = String.Empty Or sClaimStatusMsgCode = String.Empty Then Exit Sub
        ProcessTaskAction(sPatientID, sEncounterID, String.Empty, TaskActions.mmClaimStatusMsg, sClaimStatusMsgCode, , , , , , , , , , , , , False, , , , sPractice)
    End Sub

    ''' <summary>
    ''' sKeyData starts empty and is handed to GetEncounterKeyData before being passed in the
    ''' key-data position. If nothing is found, an empty key string is forwarded.
    ''' </summary>
    Public Sub CheckPrelistedEncounter(ByVal sPersonID As String, ByVal sEncounterID As String)
        Dim sKeyData As String = String.Empty
        If sPersonID = String.Empty Or sEncounterID = String.Empty Then Exit Sub
        GetEncounterKeyData(sEncounterID, sKeyData)
        ProcessTaskAction(sPersonID, sEncounterID, String.Empty, TaskActions.mmEncounterPrelisted, , , , , , , , , sKeyData, , , , , False)
    End Sub

#End Region

#Region "Statement-level"

    ''' <summary>
    ''' The argument order differs from the other checks: the account ID takes the first slot, the
    ''' guarantor ID and type the next two, the count the first optional slot and the account number
    ''' a later one. vbNullString compares equal to an empty string here.
    ''' </summary>
    Public Sub CheckStatementCounter(ByVal sAcctID As String, ByVal sGuarID As String, ByVal sGuarType As String, ByVal sCount As String, ByVal sAcctNbr As String)
        If sAcctID = vbNullString Or sGuarID = vbNullString Or sGuarType = vbNullString Then Exit Sub
        ProcessTaskAction(sAcctID, sGuarID, sGuarType, TaskActions.mmStatementCounter, sCount, , , , , , , , sAcctNbr)
    End Sub

    Public Sub CheckTemplateException(ByVal sApptID As String, ByVal sPersonID As String, ByVal sApptTemplateID As String)
        Dim xaApptTemplate(,) As String
        Dim xasql As New MITAREXTransType
        Dim x_RetVal, x_Rows As Int32
        Dim status1 As Short

        ' Any runtime error after this point jumps to ErrHandler, which reports it and then runs
        ' the cleanup at Done.
        On Error GoTo ErrHandler
        xaApptTemplate = Nothing

        'sApptID = appt
        'sPersonID = patient = ID
        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub
        ' msMultipleTaskIDs is a shared field. Clearing it first keeps task IDs left from an
        ' earlier call out of the update below, which runs only if the field is non-empty after
        ' ProcessTaskAction.
        msMultipleTaskIDs = String.Empty
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmSchedulingBumplist)

        ' A template note is attached only when a template ID was supplied. The bumplist action
        ' above fires either way.
        If Not sApptTemplateID = String.Empty Then
            With xasql
                .Init()
                .Trans = "Select"
                .Table = "appt_templates"
                .Columns = "template, notes"
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and appt_template_id = '" & Replace(sApptTemplateID, "'", "''") & "'"
            End With
            x_RetVal = gcMisc.Process(gcODBC.DBLoadArray(xasql, xaApptTemplate, status1, x_Rows))
            ' The update needs exactly one matching template row. Zero rows, or a duplicate ID
            ' returning two, skip it.
            If x_Rows = 1 Then
                ' Index (2, 1) is the notes column of the first row and (1, 1) is the template
                ' column, following the column order requested above.
                If Trim(xaApptTemplate(2, 1)) <> String.Empty And msMultipleTaskIDs <> String.Empty Then
                    With xasql
                        .Init()
                        .Trans = "update"
                        .Table = "task_appointment_xref"
                        .Columns = String.Empty
                        .VarColumns = "template_exception_note"
                        ' msMultipleTaskIDs is placed inside the IN list unchanged, so it must
                        ' already be a comma-separated list of quoted IDs.
                        .Where = "where practice_id = '" & gcMisc.PracticeID & "' and appointment_id = '" & Replace(sApptID, "'", "''") & "' and task_id in(" & msMultipleTaskIDs & ")"
                        ' For template "AM" with notes "Full", the stored text is "Template
                        ' Exception Note for AM Template: Full".
                        .Vars(1) = "Template Exception Note for " & Trim(xaApptTemplate(1, 1)) & " Template: " & Trim(xaApptTemplate(2, 1))
                    End With
                    x_RetVal = gcMisc.Process(gcODBC.DBTransSingle(Nothing, xasql))
                End If
            End If
        End If

Done:
        xaApptTemplate = Nothing
        xasql = Nothing
        Exit Sub

ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckTemplateException")
        GoTo Done
    End Sub

#End Region

#Region "Event-level"
    ''' <summary>
    ''' The event ID is the first optional argument and the appointment is the record ID.
    ''' </summary>
    Public Sub CheckEventScheduled(ByVal sApptID As String, ByVal sPersonID As String, ByVal sEventID As String)
        If sApptID = String.Empty Or sPersonID = String.Empty Or sEventID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmEventScheduled, sEventID)
    End Sub
#End Region

#Region "Encounter, Patient, Statement, or Event-level"

    ''' <summary>
    ''' Patient-level actions pass an empty record ID because no encounter or appointment is
    ''' involved.
    ''' </summary>
    Public Sub PatientStatusModification(ByVal sPersonID As String, ByVal sPatientStatusID As String)
        If sPersonID = String.Empty Or sPatientStatusID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, String.Empty, String.Empty, TaskActions.mmPatientStatusAssigned, sPatientStatusID)
    End Sub
    Public Sub PrivacyReasonModification(ByVal sPersonID As String, ByVal sPrivacyReason As String)
        If sPersonID = String.Empty Or sPrivacyReason = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, String.Empty, String.Empty, TaskActions.mmPrivacyReasonChanged, sPrivacyReason)
    End Sub

#End Region

#Region "Document-level"

    ''' <summary>
    ''' A 38-character ID loses its first and last characters, so a 38-character value becomes its
    ''' 36 inner characters. IDs of any other length pass through unchanged.
    ''' </summary>
    Public Sub DocTypeSigned(ByVal sDocTypeId As String, ByVal sPersonID As String, ByVal sDocID As String)
        If Len(sDocTypeId) = 38 Then sDocTypeId = Mid(sDocTypeId, 2, 36)
        ProcessTaskAction(sPersonID, sDocID, String.Empty, TaskActions.mmDocTypeSigned, sDocTypeId)
    End Sub
    ''' <summary>
    ''' Looks up whether the document type requires a signature. It then fires the indexed-signed
    ''' action first and always fires the plain indexed action after it.
    ''' </summary>
    Public Sub DocTypeIndexed(ByVal sDocTypeId As String, ByVal sPersonID As String, ByVal sDocID As String)
        Dim xaDocType(,) As String
        Dim bSigDoc As Boolean
        Dim x_sql As New MITAREXTransType
        Dim x_RetVal, x_Rows As Int32
        Dim status1 As Short
        xaDocType = Nothing
        ' Trimmed the same way as in DocTypeSigned, so both methods send ProcessTaskAction the
        ' same form of the ID.
        If Len(sDocTypeId) = 38 Then sDocTypeId = Mid(sDocTypeId, 2, 36)
        With x_sql
            .Init()
            .Trans = "select"
            .Table = "doc_type_mstr"
            .Columns = "sig_reqd_ind"
            .Where = "where doc_type_id = '" & Replace(sDocTypeId, "'", "''") & "'"
        End With
        x_RetVal = gcMisc.Process(gcODBC.DBLoadArray(x_sql, xaDocType, status1, x_Rows))

        ' If the type is not found, bSigDoc keeps its default of False and only the plain indexed
        ' action fires.
        If x_Rows > 0 Then
            ' Only an exact "Y" counts as signature required. Lowercase or padded values are
            ' treated as not required.
            If xaDocType(1, 1) = "Y" Then
                bSigDoc = True
            Else
                bSigDoc = False
            End If
        End If
        If bSigDoc = True Then
            ProcessTaskAction(sPersonID, sDocID, String.Empty, TaskActions.mmDocTypeIndexedSigned, sDocTypeId)
        End If
        ProcessTaskAction(sPersonID, sDocID, String.Empty, TaskActions.mmDocTypeIndexed, sDocTypeId)
    End Sub

#End Region

#Region "Event + Location-level"

    ''' <summary>
    ''' Both the event ID and the location ID are passed, in the first two optional positions.
    ''' </summary>
    Public Sub CheckEventScheduledForLocation(ByVal sApptID As String, ByVal sPersonID As String, ByVal sEventID As String, ByVal sLocationID As String)
        If sApptID = String.Empty Or sPersonID = String.Empty Or sEventID = String.Empty Or sLocationID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmEventScheduledForLocation, sEventID, sLocationID)
    End Sub
    ''' <summary>
    ''' The location ID is the only extra code passed for a cancelled appointment.
    ''' </summary>
    Public Sub CheckCancelledApptForLocation(ByVal sApptID As String, ByVal sPersonID As String, ByVal sLocationID As String)
        If sApptID = String.Empty Or sPersonID = String.Empty Or sLocationID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptCancelledForLocation, sLocationID)
    End Sub

#End Region

    ''' <summary>
    ''' Returns the orig_appt_id of the given appointment, or an empty string unless exactly one row
    ''' matches. A comma-separated list of IDs therefore yields a value only when a single
    ''' appointment in it is found.
    ''' </summary>
    Private Function GetOriginalAppt(ByVal sApptID As String) As String
        Dim xaOrigAppt(,) As String
        Dim x_sql As New MITAREXTransType
        Dim x_RetVal, x_Rows As Int32
        Dim OrigApptID As String = String.Empty
        Dim status1 As Short
        xaOrigAppt = Nothing

        With x_sql
            .Init()
            .Trans = "select"
            .Table = "appointments"
            .Columns = "orig_appt_id"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' "
            ' A comma means a list, which becomes an IN clause. A lone quote means the ID may
            ' already be quoted, so it is normalized through QuoteApptIDList. Otherwise the raw ID
            ' is escaped and wrapped.
            If InStr(sApptID, ",") > 0 Then
                .Where = .Where & " and appt_id in (" & QuoteApptIDList(sApptID) & ")"
            ElseIf InStr(sApptID, "'") > 0 Then
                .Where = .Where & " and appt_id = " & QuoteApptIDList(sApptID)
            Else
                .Where = .Where & " and appt_id = '" & Replace(sApptID, "'", "''") & "'"
            End If
        End With
        x_RetVal = gcMisc.Process(gcODBC.DBLoadArray(x_sql, xaOrigAppt, status1, x_Rows))
        If x_Rows = 1 Then
            OrigApptID = xaOrigAppt(1, 1)
        End If

        x_sql = Nothing
        Return OrigApptID
    End Function

    ''' <summary>
    ''' Every comma is a separator. Each item is trimmed, any surrounding quotes are removed and
    ''' doubled quotes inside are collapsed, and then it is escaped and quoted again. For example
    ''' "'a''b', c" becomes "'a''b','c'", so already-quoted and bare IDs both end up quoted exactly
    ''' once.
    ''' </summary>
    Private Function QuoteApptIDList(ByVal sApptIDs As String) As String
        Dim asItems() As String = Split(sApptIDs, ",")
        For i As Integer = 0 To UBound(asItems)
            Dim sItem As String = Trim(asItems(i))
            If Len(sItem) >= 2 AndAlso Left(sItem, 1) = "'" AndAlso Right(sItem, 1) = "'" Then
                sItem = Replace(Mid(sItem, 2, Len(sItem) - 2), "''", "'")
            End If
            asItems(i) = "'" & Replace(sItem, "'", "''") & "'"
        Next
        Return Join(asItems, ",")
    End Function

    ''' <summary>
    ''' The patient is looked up from the appointment. If no person is returned, no action is
    ''' raised.
    ''' </summary>
    Public Sub CheckDeletedAppt(ByVal sApptID As String)
        Dim sPersonID As String

        If sApptID = String.Empty Then Exit Sub

        sPersonID = GetPersonIDFromAppt(sApptID)

        If sPersonID = String.Empty Then Exit Sub

        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmApptDeleted)
    End Sub

    Public Sub CheckPatientExpired(ByVal sPersonID As String)
        If sPersonID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, String.Empty, String.Empty, TaskActions.mmPatientExpired)
    End Sub

    Public Sub CheckBadFFAdrressData(ByVal sPersonID As String)
        If sPersonID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, String.Empty, String.Empty, TaskActions.mmBadFFAddressData)
    End Sub

    ''' <summary>
    ''' Builds the encounter key data the same way as CheckPrelistedEncounter, but raises the
    ''' clean-claim action without the False argument.
    ''' </summary>
    Public Sub CheckEncounterCleanClaim(ByVal sPersonID As String, ByVal sEncounterID As String)
        Dim sKeyData As String = String.Empty
        If sPersonID = String.Empty Or sEncounterID = String.Empty Then Exit Sub
        GetEncounterKeyData(sEncounterID, sKeyData)
        ProcessTaskAction(sPersonID, sEncounterID, String.Empty, TaskActions.mmEncCleanClaim, , , , , , , , , sKeyData)
    End Sub

    ''' <summary>
    ''' Same key-data step as the clean-claim check, for an encounter placed on hold.
    ''' </summary>
    Public Sub CheckEncounterHold(ByVal sPersonID As String, ByVal sEncounterID As String)
        Dim sKeyData As String = String.Empty
        If sPersonID = String.Empty Or sEncounterID = String.Empty Then Exit Sub
        GetEncounterKeyData(sEncounterID, sKeyData)
        ProcessTaskAction(sPersonID, sEncounterID, String.Empty, TaskActions.mmEncounterHold, , , , , , , , , sKeyData)
    End Sub

    ''' <summary>
    ''' Same key-data step, for a deleted encounter.
    ''' </summary>
    Public Sub CheckEncounterDeleted(ByVal sPersonID As String, ByVal sEncounterID As String)
        Dim sKeyData As String = String.Empty
        If sPersonID = String.Empty Or sEncounterID = String.Empty Then Exit Sub
        GetEncounterKeyData(sEncounterID, sKeyData)
        ProcessTaskAction(sPersonID, sEncounterID, String.Empty, TaskActions.mmEncounterDeleted, , , , , , , , , sKeyData)
    End Sub

    Public Sub CheckNextMDAppointment(ByVal sApptID As String, ByVal sPersonID As String)
        If sApptID = String.Empty Or sPersonID = String.Empty Then Exit Sub
        ProcessTaskAction(sPersonID, sApptID, String.Empty, TaskActions.mmNextMDAppointmentScheduled)
    End Sub

    ''' <summary>
    ''' bImageViewed picks between two distinct actions, one for a viewed image and one for an
    ''' unviewed image. No extra code is passed.
    ''' </summary>
    Public Sub DocRefiledAndRecalledFromPatientPortal(ByVal sDocId As String, ByVal sPersonID As String, ByVal bImageViewed As Boolean)
        If sDocId = String.Empty Or sPersonID = String.Empty Then Exit Sub
        If bImageViewed = True Then
            ProcessTaskAction(sPersonID, sDocId, String.Empty, TaskActions.mmDocRefiledAndRecalledFromPortalImageViewed)
        Else
            ProcessTaskAction(sPersonID, sDocId, String.Empty, TaskActions.mmDocRefiledAndRecalledFromPortalImageNotViewed)
        End If

    End Sub
    ''' <summary>
    ''' Same viewed/not-viewed split as the refiled case, for documents recalled without refiling.
    ''' </summary>
    Public Sub DocRecalledFromPatientPortal(ByVal sDocId As String, ByVal sPersonID As String, ByVal bImageViewed As Boolean)
        If sDocId = String.Empty Or sPersonID = String.Empty Then Exit Sub
        If bImageViewed = True Then
            ProcessTaskAction(sPersonID, sDocId, String.Empty, TaskActions.mmDocRecalledFromPortalImageViewed)
        Else
            ProcessTaskAction(sPersonID, sDocId, String.Empty, TaskActions.mmDocRecalledFromPortalImageNotViewed)
        End If
    End Sub

End Class
