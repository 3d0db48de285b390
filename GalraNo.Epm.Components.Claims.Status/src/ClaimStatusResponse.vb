' Imports claim status responses in the X12 277 format into the practice database and builds a
' temporary report table from them. Callers queue ClaimStatusInfo items with AddClaimStatusInfo,
' set ViewOnly if needed, and then call Process277. Process277 creates the report temp table
' first, then for each item normalizes the X12 separators, converts the text to an XmlDocument
' with MITAREXConverter and passes it to MMInsertClaimStatusData. That method reads values into
' the class's ms fields, looks up the encounter, patient and claim, and collects insert SQL for
' claim rows, status rows, notes and report rows, which it runs in batches at the end. The fields
' are shared between methods: the lookup helpers overwrite msEncNbr, msPatient and msSubscriber,
' and the report table name lives on until DropTempTables runs.
Imports System.Xml
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Claims.X12Converter
Imports GalraNo.Epm.Components.Tasks.Action
Public Class ClaimStatusResponse

    ''' <summary>
    ''' Target separators. CleanUpTransactionSeparators rewrites every incoming string to use them,
    ''' so the converter always sees '*' between elements, ':' between components and '~' after each
    ''' segment, whatever the sender used.
    ''' </summary>
    Private Const defaultElementSeparator As String = "*"
    Private Const defaultSegmentTerminator As String = "~"
    Private Const defaultComponentElementSeparator As String = ":"

    ''' <summary>
    ''' Practice and encounter number of the item being processed. Process277 copies them from each
    ''' ClaimStatusInfo. GetTransactionInfo fills them from claim_status when either is blank, and
    ''' GetEncounterID can replace msEncNbr with the number of the encounter it resolved.
    ''' </summary>
    Private msPracticeID As String = String.Empty
    Private msEncNbr As String = String.Empty
    Private msTransactionGuid As String = String.Empty
    Private msServiceDate As String = String.Empty
    ''' <summary>
    ''' Line-item values have no initializer, so they are Nothing until the first line item is read.
    ''' InitClaimValues does not reset them, so they carry across claims and documents.
    ''' msLineItemProcedureCode is only assigned when a SERVICE_ID is present, so a line item
    ''' without one reports the previous line item's code.
    ''' </summary>
    Private msLineItemServiceDate, msLineItemChargeAmount, msLineItemProviderPaymentAmount, _
        msLineItemQuantity, msLineItemProcedureCode As String
    ''' <summary>
    ''' Transaction-level values read once per document from TRANSACTION_INFORMATION.
    ''' InitClaimValues clears them before each document, so a node missing from one document does
    ''' not inherit text from the previous one.
    ''' </summary>
    Private msTransactionID As String = String.Empty
    Private msPayer As String = String.Empty
    Private msPayerQualifier As String = String.Empty
    Private msPayerDefinition As String = String.Empty
    Private msPayerValue As String = String.Empty
    Private msRequester As String = String.Empty
    Private msRequesterQualifier As String = String.Empty
    Private msRequesterDefinition As String = String.Empty
    Private msRequesterValue As String = String.Empty
    Private msProvider As String = String.Empty
    Private msProviderQualifier As String = String.Empty
    Private msProviderDefinition As String = String.Empty
    Private msProviderValue As String = String.Empty
    Private msSubscriber As String = String.Empty
    Private msMemberIDNbr As String = String.Empty
    Private msEmployersIDNbr As String = String.Empty
    Private msSSN As String = String.Empty
    Private msPatient As String = String.Empty
    Private msPatientRelationship As String = String.Empty
    Private msPatientAccountNbr As String = String.Empty
    Private msClaimStatusArchiveID As String = String.Empty
    Private msLinkID As String = String.Empty
    ''' <summary>
    ''' "S" when the ST03 text contains 4050 and "R" otherwise. It is stored as claim_version, sent
    ''' to UpdateClaimRequest as claim_277_status, and exposed through ReportType.
    ''' </summary>
    Private msST03 As String = String.Empty
    Private msClaimStatus As String = String.Empty
    Private msRefTransTraceNbr As String = String.Empty
    Private msPayersClaimNbr As String = String.Empty
    ''' <summary>
    ''' Claim-level values are overwritten for every CLAIM_STATUS_INFORMATION node. An absent node
    ''' gives an empty string through MMSetTextFromNode, so no value leaks from the previous claim.
    ''' </summary>
    Private msClaimStatementPerStart As String = String.Empty
    Private msStatusInfoEffDate As String = String.Empty
    Private msTotalClaimChargeAmt As String = String.Empty
    Private msClaimPayment As String = String.Empty
    Private msPaymentDate As String = String.Empty
    Private msPaymentMethod As String = String.Empty
    Private msCheckIssueDate As String = String.Empty
    Private msCheckNbr As String = String.Empty
    Private msPayerClaimNbr As String = String.Empty
    Private msBillingType As String = String.Empty
    Private msMedRecIDNbr As String = String.Empty
    Private msBatchId As String = String.Empty
    ''' <summary>
    ''' Status code values are overwritten per status entry but never reset between claims. A line
    ''' item without a HEALTH_CARE_CLAIM_STATUS descendant therefore writes the previous entry's
    ''' codes into its rows.
    ''' </summary>
    Private msCategoryCode As String = String.Empty
    Private msCode As String = String.Empty
    Private msCategoryDef As String = String.Empty
    Private msCodeDef As String = String.Empty
    Private msLocation As String = String.Empty
    Private msValue As String = String.Empty
    Private msTextMessage As String = String.Empty
    Private msClaimsStatusCatCode As String = String.Empty
    Private msClaimsStatusCode As String = String.Empty
    ''' <summary>
    ''' Name of the report temp table built by CreateTempTable. Every report insert targets it,
    ''' ReportTempTableName and msReportTempTableName expose it, and DropTempTables removes it.
    ''' </summary>
    Private msRPCSTempTable As String = String.Empty
    ''' <summary>
    ''' When True, the claim_status, claim_status_claim, claim_status_claim_data and notes inserts
    ''' and the task checks are skipped. The report temp rows and the UpdateClaimRequest calls still
    ''' run.
    ''' </summary>
    Private mbViewOnly As Boolean
    ''' <summary>
    ''' Optional. When set, it receives ReportVersion from each ST03 and has ReportResults set to
    ''' True after every item has been processed.
    ''' </summary>
    Public msCS As MITAREXClaimStatus
    Private mcTrans As MITAREXTransType
    ''' <summary>
    ''' Result array passed to each DBTransSingle call. MMInsertClaimStatusData clears it before its
    ''' first statement.
    ''' </summary>
    Private moTrans() As Object
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    Private msX12 As String

    ''' <summary>
    ''' Created on the first AddClaimStatusInfo call. Both Nothing and an empty list make Empty
    ''' return True, and Process277 then processes no items.
    ''' </summary>
    Private moClaimStatuses As List(Of ClaimStatusInfo)
    ''' <summary>
    ''' Public copy of msRPCSTempTable, assigned at the end of CreateTempTable even when creating
    ''' the table failed.
    ''' </summary>
    Public msReportTempTableName As String = String.Empty

    ''' <summary>
    ''' Appends the item without any duplicate check, so adding the same response twice imports it
    ''' twice. Items are processed in the order they were added.
    ''' </summary>
    Public Sub AddClaimStatusInfo(ByVal newClaimStatusInfo As ClaimStatusInfo)
        If moClaimStatuses Is Nothing Then
            moClaimStatuses = New List(Of ClaimStatusInfo)
        End If
        moClaimStatuses.Add(newClaimStatusInfo)
    End Sub

    ''' <summary>
    ''' True before any item is added and while the list holds no items; False once at least one
    ''' item exists.
    ''' </summary>
    Public ReadOnly Property Empty() As Boolean
        Get
            If moClaimStatuses Is Nothing Then
                Empty = True
            Else
                If moClaimStatuses.Count > 0 Then
                    Empty = False
                Else
                    Empty = True
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Entry point. The misc and ODBC objects must be stored before CreateTempTable runs, because
    ''' that method and all later queries use mcMisc and mcODBC. The temp table must exist before
    ''' any item is processed, because every item inserts report rows into it.
    ''' </summary>
    Public Sub Process277(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal batchId As String)
        Dim x As MITAREXConverter
        Dim x12 As XmlDocument
        Dim sTempX12 As String
        ' An error on any item jumps to L1 and then L0, which ends the sub, so items after the
        ' failing one are not processed. Error number -1 goes to MMErrorMsg; any other number
        ' shows the unsupported-file message unless SilentMode is set.
        On Error GoTo L1

        mcMisc = oMisc
        mcODBC = oODBC
        msBatchId = batchId
        Call CreateTempTable()

        If moClaimStatuses IsNot Nothing Then
            For Each claimStatus As ClaimStatusInfo In moClaimStatuses
                ' Each item gets its own converter and XmlDocument, so nothing from one conversion
                ' stays in the next.
                x = New MITAREXConverter(mcMisc, mcODBC)
                x12 = New XmlDocument
                ' These fields must be set before MMInsertClaimStatusData runs: it uses
                ' msTransactionGuid as cs_id and checks msPracticeID and msEncNbr to decide
                ' whether to call GetTransactionInfo.
                msTransactionGuid = claimStatus.TransactionGuid
                msPracticeID = claimStatus.PracticeId
                msEncNbr = claimStatus.EncNbr
                sTempX12 = claimStatus.X12
                ' The order matters. Separators are read from fixed positions in the raw text
                ' first. Removing CR/LF beforehand would shift those positions and would drop
                ' CR/LF segment terminators instead of turning them into '~'.
                sTempX12 = CleanUpTransactionSeparators(sTempX12)
                sTempX12 = ReplaceBadCharacters(sTempX12)
                x12 = x.ConvertClaimStatusFile(sTempX12)
                msClaimStatusArchiveID = mcODBC.CreateGUID
                ' A non-empty SubmitError replaces the text message of every claim in this
                ' document, including in notes and task checks.
                MMInsertClaimStatusData(x12, claimStatus.SubmitError)
            Next
        End If

        ' Set only after the loop, so the report flag is raised once all items have finished.
        If msCS IsNot Nothing Then
            msCS.ReportResults = True
        End If
' Both the normal and the error path end here, so the converter and document are released and
' mcMisc.ReRaiseError is called on every exit.
L0:
        x = Nothing
        x12 = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Select Case Err.Number
            Case -1
                Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Process277")
            Case Else
                If Not mcMisc.SilentMode Then
                    ' The cleaned X12 text is appended to the message, so the user sees the exact
                    ' string that failed to convert.
                    Call mcMisc.ShowMessageBox("File is not supported 277u file, please verify file format." & sTempX12, MsgBoxStyle.Exclamation, "")
                End If
        End Select
        GoTo L0
    End Sub

    ''' <summary>
    ''' Imports one converted response. It first stores the transaction header in claim_status.
    ''' Then, for each CLAIM_STATUS_INFORMATION node, it resolves the encounter, patient and claim,
    ''' adds one claim_status_claim row, adds status rows and report rows for each line item, and
    ''' adds status rows, one report row and one note for the claim-level statuses. Except for the
    ''' header, the SQL is only collected in 1-based arrays and run after all claims. The result is
    ''' True only when the header insert returned -1, so it is always False in view-only mode.
    ''' </summary>
    Private Function MMInsertClaimStatusData(ByRef xmlDoc As XmlDocument, sSubmitError As String) As Boolean
        Dim oNode, oTSNode, TSnode As XmlNode
        Dim oNodeList, clp, TSList, LineItemInfoList As XmlNodeList
        Dim sClaimStatus, sEncID, sPracticeName As String
        Dim sClaimID, sClaimTransID, sClaimStatusArchiveID As String
        Dim versionCount, tsCount As Integer
        Dim oTSArray() As MITAREXTransTSType
        Dim lbl0TS() As MITAREXTransTSType
        Dim lbl020TS() As MITAREXTransTSType
        Dim lbl403TS() As MITAREXTransTSType
        Dim oAction As MITAREXTaskAction
        Dim sTaskID1, sTaskID2, sTaskID3 As String
        Dim sPatient1 As String
        Dim sDateOfEarliestRange As String
        Dim rc As Short
        Dim lineItemInfo As XmlNode
        Dim lineItemInfos As XmlNodeList

        sEncID = String.Empty
        sClaimStatusArchiveID = String.Empty
        sClaimTransID = String.Empty
        sClaimStatus = String.Empty
        sTaskID1 = String.Empty ' ClaimStatus: Claim Status Code
        sTaskID2 = String.Empty ' ClaimStatus: Claim Status Response Code
        sTaskID3 = String.Empty ' ClaimStatus: Status Response Message Code
        sPracticeName = String.Empty
        sPatient1 = String.Empty
        sClaimID = String.Empty
        ' One MITAREXTransType is reused for every statement in this method. Each statement begins
        ' with Init so that columns and values from the previous statement are cleared.
        mcTrans = New MITAREXTransType

        On Error GoTo L1

        ' Clears the transaction-level fields before they are read again, so a node absent from
        ' this document leaves an empty string rather than the previous document's value.
        Call InitClaimValues()

        versionCount = 0
        tsCount = 0
        clp = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION/HEALTH_CARE_CLAIM_STATUS")
        For Each oNode In clp
            versionCount = versionCount + 1
        Next oNode
        oNode = Nothing

        MMInsertClaimStatusData = False
        moTrans = Nothing

        '************************** TRANSACTION LOOP *****************************
        '
        'Load data for each detail section from XML
        '
        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/TRANSACTION_ID")
        ' Each of these loops keeps the text of the last matching node. With two PAYER nodes,
        ' msPayer ends up as the second one; with none, the value stays empty from
        ' InitClaimValues.
        For Each TSnode In oNodeList
            msTransactionID = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER")
        For Each TSnode In oNodeList
            msPayer = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER_IDENTIFICATION/QUALIFIER")
        For Each TSnode In oNodeList
            msPayerQualifier = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER_IDENTIFICATION/DEFINITION")
        For Each TSnode In oNodeList
            msPayerDefinition = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PAYER_IDENTIFICATION/VALUE")
        For Each TSnode In oNodeList
            msPayerValue = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER")
        For Each TSnode In oNodeList
            msRequester = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER_IDENTIFICATION/QUALIFIER")
        For Each TSnode In oNodeList
            msRequesterQualifier = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER_IDENTIFICATION/DEFINITION")
        For Each TSnode In oNodeList
            msRequesterDefinition = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/REQUESTER_IDENTIFICATION/VALUE")
        For Each TSnode In oNodeList
            msRequesterValue = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SERVICE_PROVIDER")
        For Each TSnode In oNodeList
            msProvider = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PROVIDER_IDENTIFICATION/QUALIFIER")
        For Each TSnode In oNodeList
            msProviderQualifier = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PROVIDER_IDENTIFICATION/DEFINITION")
        For Each TSnode In oNodeList
            msProviderDefinition = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PROVIDER_IDENTIFICATION/VALUE")
        For Each TSnode In oNodeList
            msProviderValue = TSnode.InnerText
        Next
        TSnode = Nothing

        ' msSubscriber and msPatient read here are later replaced by database names in
        ' GetSystemPatientGuarData once an encounter is found, and set to Nothing when none is
        ' found there.
        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SUBSCRIBER")
        For Each TSnode In oNodeList
            msSubscriber = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SUBSCRIBER_IDENTIFICATION/VALUE")
        For Each TSnode In oNodeList
            msMemberIDNbr = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/EMPLOYERS_IDENTIFICATION_NUMBER")
        For Each TSnode In oNodeList
            msEmployersIDNbr = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/SOCIAL_SECURITY_NUMBER")
        For Each TSnode In oNodeList
            msSSN = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PATIENT")
        For Each TSnode In oNodeList
            msPatient = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PATIENT_RELATIONSHIP")
        For Each TSnode In oNodeList
            msPatientRelationship = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/PATIENT_ACCOUNT_NUMBER")
        For Each TSnode In oNodeList
            msPatientAccountNbr = TSnode.InnerText
        Next
        TSnode = Nothing

        oNodeList = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/ST/ST03")
        For Each TSnode In oNodeList
            ' InStr returns the 1-based position or 0. For example, "004050X093" contains 4050 at
            ' position 3, giving "S", and "005010X212" gives 0, which leads to "R".
            If InStr(TSnode.InnerText, "4050") > 0 Then
                msST03 = "S"
                If msCS IsNot Nothing Then
                    msCS.ReportVersion = "S"
                End If
            Else
                msST03 = "R"
                If msCS IsNot Nothing Then
                    msCS.ReportVersion = "R"
                End If
            End If
        Next
        TSnode = Nothing

        sClaimStatusArchiveID = mcODBC.CreateGUID

        ' The header row uses msTransactionGuid as cs_id. That is the same key GetTransactionInfo
        ' queries and the value written into claim_status_claim.cs_id.
        If mbViewOnly = False Then
            With mcTrans

                .Init()
                .Trans = "insert"
                .Table = "claim_status"
                .VarColumns = "cs_id, transaction_id, payer, payer_qualifier, payer_definition, payer_value, requester,"
                .VarColumns = .VarColumns & "requester_qualifier,requester_definition,requester_value,provider,provider_qualifier,provider_definition,"
                .VarColumns = .VarColumns & "provider_value, claim_version, patient_account_nbr"

                ' Vars are 1-based and must follow the order of VarColumns: 16 column names, 16
                ' values. Adding a column means adding its value at the matching index.
                .Vars(1) = msTransactionGuid
                .Vars(2) = msTransactionID
                .Vars(3) = msPayer
                .Vars(4) = msPayerQualifier
                .Vars(5) = msPayerDefinition
                .Vars(6) = msPayerValue
                .Vars(7) = msRequester
                .Vars(8) = msRequesterQualifier
                .Vars(9) = msRequesterDefinition
                .Vars(10) = msRequesterValue
                .Vars(11) = msProvider
                .Vars(12) = msProviderQualifier
                .Vars(13) = msProviderDefinition
                .Vars(14) = msProviderValue
                .Vars(15) = msST03
                .Vars(16) = msPatientAccountNbr
                .Signature = SignatureFormat.mmSigNone
            End With

            ' Unlike the later statements, the header is sent directly through DBTransSingle
            ' without keeping SQL for a batch. mcMisc.Process returns -1 on success, which is the
            ' code CreateTempTable also checks.
            rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        End If
        ' rc starts at 0, so when ViewOnly skips the insert the function result stays False.
        If rc = -1 Then
            MMInsertClaimStatusData = True
        End If
        '
        'Load data for each detail section from XML
        versionCount = 0
        tsCount = 0
        TSList = xmlDoc.SelectNodes("RESPONSES/CLAIM_STATUS_INFORMATION")

        ' Slots 1 to 1000 are used, indexed by versionCount for claims and tsCount for status
        ' entries. A document with more than 1000 claims or status entries indexes past the end
        ' and goes to L1. Unused slots remain Nothing when the arrays are passed to DBExecManyTS.
        ReDim oTSArray(1000)
        ReDim lbl0TS(1000)
        ReDim lbl020TS(1000)
        ' The notes array starts empty and grows with ReDim Preserve only when a claim has
        ' claim-level statuses. Slots belonging to line-item entries stay Nothing.
        lbl403TS = Nothing

        ' All claim-level fields are refreshed for each claim node. msPracticeID, msEncNbr,
        ' msPatient and msSubscriber carry over from the previous claim unless the lookups below
        ' change them.
        For Each TSnode In TSList
            'Loop through nodes for Claim Status data
            '
            oTSNode = TSnode.SelectSingleNode(".//REFERENCED_TRANSACTION_TRACE_NUMBER")
            ' The ".//" path searches all descendants, so each value is the first match in
            ' document order anywhere under the claim, including inside line items.
            msRefTransTraceNbr = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//PAYERS_CLAIM_NUMBER")
            msPayersClaimNbr = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//CLAIM_STATEMENT_PERIOD_START")
            msClaimStatementPerStart = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//STATUS_INFORMATION_EFFECTIVE_DATE")
            msStatusInfoEffDate = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//TOTAL_CLAIM_CHARGE_AMOUNT")
            msTotalClaimChargeAmt = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//CLAIM_PAYMENT_AMOUNT")
            msClaimPayment = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//PAYMENT_DATE")
            msPaymentDate = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//PAYMENT_METHOD")
            msPaymentMethod = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//CHECK_ISSUE_DATE")
            msCheckIssueDate = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//CHECK_NUMBER")
            msCheckNbr = MMSetTextFromNode(oTSNode)
            ' Same node as msPayersClaimNbr. This copy drives the encounter lookup, while
            ' msPayersClaimNbr goes into the inserted rows and the note.
            oTSNode = TSnode.SelectSingleNode(".//PAYERS_CLAIM_NUMBER")
            msPayerClaimNbr = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//BILLING_TYPE")
            msBillingType = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//MEDICAL_RECORD_IDENTIFICATION_NUMBER")
            msMedRecIDNbr = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//TEXT_MESSAGE")
            msTextMessage = MMSetTextFromNode(oTSNode)
            oTSNode = TSnode.SelectSingleNode(".//SERVICE_DATE")
            msServiceDate = MMSetTextFromNode(oTSNode)

            ' A submit error passed in by Process277 takes precedence over any TEXT_MESSAGE in the
            ' response.
            If Not String.IsNullOrEmpty(sSubmitError) Then
                msTextMessage = sSubmitError
            End If

            ' GetTransactionInfo fills both fields from the claim_status row with cs_id equal to
            ' msTransactionGuid. If no row exists, the fields stay as they were.
            If String.IsNullOrEmpty(msPracticeID) Or String.IsNullOrEmpty(msEncNbr) Then
                Call GetTransactionInfo()
            End If
            ' The order matters: GetEncounterID may rewrite msEncNbr, GetPatient needs the enc_id
            ' it returns, and GetSystemPatientGuarData then overwrites msPatient and msSubscriber
            ' with names from the database.
            sPracticeName = GetPractice(msPracticeID)
            sEncID = GetEncounterID(msPracticeID, msEncNbr, msPayerClaimNbr)
            sPatient1 = GetPatient(sEncID, msPracticeID)
            Call GetSystemPatientGuarData(sEncID, msPracticeID)


            ' Tries a charge matched by the medical record number first, then the newest claim for
            ' the encounter. An empty result skips every UpdateClaimRequest call for this claim.
            sClaimID = GetClaimID(msPracticeID, sEncID, msMedRecIDNbr)

            ' versionCount counts claims from 1 and is the index of this claim's SQL in oTSArray.
            versionCount = versionCount + 1

            sClaimTransID = mcODBC.CreateGUID

            If mbViewOnly = False Then

                oTSArray(versionCount) = New MITAREXTransTSType

                ' Used in place of an empty status date, payment date or check issue date in
                ' claim_status_claim. The report temp table receives the raw, possibly empty,
                ' values instead.
                sDateOfEarliestRange = "1900-01-01 00:00:00.000"

                With mcTrans

                    .Init()
                    .Trans = "insert"
                    .Table = "claim_status_claim"
                    ' 19 columns, matched to Vars 1 to 19 in order. cs_id links each claim row
                    ' back to the header row inserted above.
                    .VarColumns = "csc_id, transaction_id,ref_trans_trace_nbr,practice_name,enc_id,payers_claim_nbr,claim_statement_per_start,status_info_effective_date,total_claim_charge_amt,claim_payment_amt,payment_date,payment_method,check_issue_date,check_nbr,billing_type,med_rec_id_nbr, claim_id, text_message, cs_id"
                    .Vars(1) = sClaimTransID
                    .VarFormat(1) = TransTypeFormat.mmFormatText
                    .Vars(2) = msTransactionID
                    .VarFormat(2) = TransTypeFormat.mmFormatText
                    .Vars(3) = msRefTransTraceNbr
                    .Vars(4) = sPracticeName
                    .Vars(5) = sEncID
                    .VarFormat(5) = TransTypeFormat.mmFormatText
                    .Vars(6) = msPayersClaimNbr
                    .Vars(7) = msClaimStatementPerStart
                    If Not String.IsNullOrEmpty(msStatusInfoEffDate) Then
                        .Vars(8) = msStatusInfoEffDate
                    Else
                        .Vars(8) = sDateOfEarliestRange
                    End If
                    .Vars(9) = msTotalClaimChargeAmt
                    .Vars(10) = msClaimPayment
                    If Not String.IsNullOrEmpty(msPaymentDate) Then
                        .Vars(11) = msPaymentDate
                    Else
                        .Vars(11) = sDateOfEarliestRange
                    End If
                    .Vars(12) = msPaymentMethod
                    If Not String.IsNullOrEmpty(msCheckIssueDate) Then
                        .Vars(13) = msCheckIssueDate
                    Else
                        .Vars(13) = sDateOfEarliestRange
                    End If
                    .Vars(14) = msCheckNbr
                    .Vars(15) = msBillingType
                    .Vars(16) = msMedRecIDNbr
                    .Vars(17) = sClaimID
                    .VarFormat(17) = TransTypeFormat.mmFormatText
                    .Vars(18) = msTextMessage
                    .Vars(19) = msTransactionGuid
                    .VarFormat(19) = TransTypeFormat.mmFormatText
                    .Signature = SignatureFormat.mmSigNone
                End With

                ' With GenSQL set, the statement text is left in mcTrans.Sql. It is stored in
                ' oTSArray and run by DBExecManyTS after every claim has been read.
                mcTrans.GenSQL = True
                rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                oTSArray(versionCount).Sql = mcTrans.Sql
            End If
            '
            'Load data for each detail section from XML
            If TSnode.HasChildNodes Then
                ' The ".//" path finds line items at any depth under the claim. Each line item
                ' increments tsCount, writes a report row and, unless ViewOnly is set, a status
                ' row, even when it has no status section.
                LineItemInfoList = TSnode.SelectNodes(".//CLAIM_STATUS_LINE_ITEM_INFORMATION")
                If LineItemInfoList.Count > 0 Then
                    For Each lineItemInfo In LineItemInfoList

                        oTSNode = lineItemInfo.SelectSingleNode(".//DATE")
                        msLineItemServiceDate = MMSetTextFromNode(oTSNode)
                        oTSNode = lineItemInfo.SelectSingleNode(".//CHARGE_AMOUNT")
                        msLineItemChargeAmount = MMSetTextFromNode(oTSNode)
                        oTSNode = lineItemInfo.SelectSingleNode(".//PROVIDER_PAYMENT_AMOUNT")
                        msLineItemProviderPaymentAmount = MMSetTextFromNode(oTSNode)
                        oTSNode = lineItemInfo.SelectSingleNode(".//UNITS_OF_SERVICE_COUNT")
                        msLineItemQuantity = MMSetTextFromNode(oTSNode)
                        ' The status values are searched under the whole line item rather than
                        ' under the HEALTH_CARE_CLAIM_STATUS node. Each value is therefore the
                        ' first element with that name anywhere in the line item.
                        lineItemInfos = lineItemInfo.SelectNodes(".//HEALTH_CARE_CLAIM_STATUS")
                        If lineItemInfos.Count > 0 Then
                            oNode = lineItemInfo.SelectSingleNode(".//CATEGORY_CODE")
                            msCategoryCode = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//CATEGORY_DEFINITION")
                            msCategoryDef = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//CODE")
                            msCode = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//DEFINITION")
                            msCodeDef = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//LOCATION")
                            msLocation = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//VALUE")
                            msValue = MMSetTextFromNode(oNode)
                            ' Same query as the one for msLineItemChargeAmount above, so it
                            ' returns the same node's text.
                            oNode = lineItemInfo.SelectSingleNode(".//CHARGE_AMOUNT")
                            msLineItemChargeAmount = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//CLAIM_STATUS_CAT_CD")
                            msClaimsStatusCatCode = MMSetTextFromNode(oNode)
                            oNode = lineItemInfo.SelectSingleNode(".//CLAIM_STATUS_CD")
                            msClaimsStatusCode = MMSetTextFromNode(oNode)
                        End If
                        lineItemInfos = lineItemInfo.SelectNodes(".//SERVICE_ID") 'loop to pick the latest node which can be overridden on multiple times processing.
                        If lineItemInfos.Count > 0 Then
                            ' This reads the first VALUE under the line item, the same node
                            ' msValue is taken from, so both hold the same text whenever both
                            ' blocks run.
                            oNode = lineItemInfo.SelectSingleNode(".//VALUE")
                            msLineItemProcedureCode = MMSetTextFromNode(oNode)
                        End If
                        ' In Visual Basic, a string compared with Nothing treats an empty string
                        ' as equal, so an empty claim ID skips the update just as Nothing would.
                        If sClaimID <> Nothing Then
                            ' This runs even in view-only mode. Every status entry of a claim
                            ' updates the same newest claim request, so the last entry processed
                            ' leaves its codes there.
                            UpdateClaimRequest(sClaimID, msCategoryCode, msCode, msST03)
                        End If
                        ' tsCount is shared by line-item and claim-level entries across all claims
                        ' in the document. It indexes lbl0TS, lbl020TS and lbl403TS, so one
                        ' entry's rows sit at the same index in each array.
                        tsCount = tsCount + 1
                        ' New key for this entry's claim_status_claim_data row. For claim-level
                        ' entries, the note inserted after the loop reuses the last key as its
                        ' note_id.
                        sClaimStatus = mcODBC.CreateGUID

                        If mbViewOnly = False Then 'write tasks
                            ' Three checks run per entry, each reading TaskID and then clearing
                            ' it. Each stored ID therefore comes only from its own check and is
                            ' written into task_id_1 to task_id_3 of the status row.
                            oAction = New MITAREXTaskAction(mcMisc, mcODBC)
                            oAction.CheckClaimStatusCatCode(sPatient1, sEncID, msCategoryCode, msTextMessage, Nothing) 'location is null for claim status tasks, they are always scheduled to start on their create date
                            sTaskID1 = oAction.TaskID
                            oAction.TaskID = Nothing
                            oAction.CheckClaimStatusCode(sPatient1, sEncID, msCode, Nothing)
                            sTaskID2 = oAction.TaskID
                            oAction.TaskID = Nothing
                            ' The text message is first mapped to a code through code_tables. If
                            ' the lookup finds no single match, the check receives an empty
                            ' string.
                            oAction.CheckClaimStatusMsgCode(sPatient1, sEncID, GetMessageCode(msTextMessage), Nothing)
                            sTaskID3 = oAction.TaskID
                            oAction.TaskID = Nothing
                        End If

                        If mbViewOnly = False Then
                            lbl0TS(tsCount) = New MITAREXTransTSType

                            With mcTrans

                                .Init()
                                .Trans = "insert"
                                .Table = "claim_status_claim_data"
                                ' 12 columns, matched to Vars 1 to 12. The row carries the three
                                ' task IDs collected just above.
                                .VarColumns = "cscd_id, transaction_id,ref_trans_trace_nbr,category_code,code,category_def,location,value,task_id_1,task_id_2,task_id_3,payers_claim_nbr"

                                .Vars(1) = sClaimStatus
                                .VarFormat(1) = TransTypeFormat.mmFormatText
                                .Vars(2) = msTransactionID
                                .VarFormat(2) = TransTypeFormat.mmFormatText
                                .Vars(3) = msRefTransTraceNbr
                                .Vars(4) = msCategoryCode
                                .Vars(5) = msCode
                                .Vars(6) = msCategoryDef
                                .Vars(7) = msLocation
                                .Vars(8) = msValue
                                .Vars(9) = sTaskID1
                                .VarFormat(9) = TransTypeFormat.mmFormatText
                                .Vars(10) = sTaskID2
                                .VarFormat(10) = TransTypeFormat.mmFormatText
                                .Vars(11) = sTaskID3
                                .VarFormat(11) = TransTypeFormat.mmFormatText
                                .Vars(12) = msPayersClaimNbr

                                .Signature = SignatureFormat.mmSigNone
                            End With

                            mcTrans.GenSQL = True
                            rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                            lbl0TS(tsCount).Sql = mcTrans.Sql
                        End If
                        '
                        'Create insert SQL for lbl020TS - report temp table
                        lbl020TS(tsCount) = New MITAREXTransTSType

                        ' The report row is built even in view-only mode, so the report can always
                        ' be shown. There is one row per line item, and it holds that line item's
                        ' own date, amounts and quantity.
                        With mcTrans

                            .Init()
                            .Trans = "insert"
                            .Table = msRPCSTempTable
                            ' 51 columns, matched to Vars 1 to 51 in order. dos_file_name receives
                            ' the literal "Temp", and visit_id receives the encounter number as it
                            ' stands after GetEncounterID.
                            .VarColumns = "transaction_id, payer, payer_qualifier, payer_definition, payer_value, requester,requester_qualifier,requester_definition,requester_value,provider,provider_qualifier,provider_definition,provider_value, subscriber, member_id_nbr, employers_id_nbr, social_security_nbr, patient, patient_relationship, dos_file_name, ref_trans_trace_nbr,practice_name,visit_id,payers_claim_nbr,claim_statement_per_start,status_info_effective_date,total_claim_charge_amt,claim_payment_amt,payment_date,payment_method,check_issue_date,check_nbr,billing_type,med_rec_id_nbr, claim_id, category_code,code,category_def,location,value,text_message, patient_account_nbr, service_date, procedure_code, line_item_charge_amt, line_item_payment_amt, quantity, batch_id, claim_status_cat_cd, claim_status_cd, practice_id "
                            .Vars(1) = msTransactionID
                            .VarFormat(1) = TransTypeFormat.mmFormatText
                            .Vars(2) = msPayer
                            .Vars(3) = msPayerQualifier
                            .Vars(4) = msPayerDefinition
                            .Vars(5) = msPayerValue
                            .Vars(6) = msRequester
                            .Vars(7) = msRequesterQualifier
                            .Vars(8) = msRequesterDefinition
                            .Vars(9) = msRequesterValue
                            .Vars(10) = msProvider
                            .Vars(11) = msProviderQualifier
                            .Vars(12) = msProviderDefinition
                            .Vars(13) = msProviderValue
                            .Vars(14) = msSubscriber
                            .Vars(15) = msMemberIDNbr
                            .Vars(16) = msEmployersIDNbr
                            .Vars(17) = msSSN
                            .Vars(18) = msPatient
                            .Vars(19) = msPatientRelationship
                            .Vars(20) = "Temp"
                            .Vars(21) = msRefTransTraceNbr
                            .Vars(22) = sPracticeName
                            .Vars(23) = msEncNbr
                            .VarFormat(23) = TransTypeFormat.mmFormatText
                            .Vars(24) = msPayersClaimNbr
                            .Vars(25) = msClaimStatementPerStart
                            ' Raw text is written into fixed-width char columns whose sizes are
                            ' set in CreateTempTable, such as char(12) for the effective date and
                            ' char(8) for the payment date.
                            .Vars(26) = msStatusInfoEffDate
                            .Vars(27) = msTotalClaimChargeAmt
                            .Vars(28) = msClaimPayment
                            .Vars(29) = msPaymentDate
                            .Vars(30) = msPaymentMethod
                            .Vars(31) = msCheckIssueDate
                            .Vars(32) = msCheckNbr
                            .Vars(33) = msBillingType
                            .Vars(34) = msMedRecIDNbr
                            .Vars(35) = sEncID
                            .VarFormat(35) = TransTypeFormat.mmFormatText
                            .Vars(36) = msCategoryCode
                            .Vars(37) = msCode
                            .Vars(38) = msCategoryDef
                            .Vars(39) = msLocation
                            .Vars(40) = msValue
                            .Vars(41) = msTextMessage
                            .Vars(42) = msPatientAccountNbr
                            .Vars(43) = msLineItemServiceDate
                            .Vars(44) = msLineItemProcedureCode
                            .Vars(45) = msLineItemChargeAmount
                            .Vars(46) = msLineItemProviderPaymentAmount
                            .Vars(47) = msLineItemQuantity
                            .Vars(48) = msBatchId
                            .Vars(49) = msClaimsStatusCatCode
                            .Vars(50) = msClaimsStatusCode
                            .Vars(51) = msPracticeID
                            .Signature = SignatureFormat.mmSigNone
                        End With

                        mcTrans.GenSQL = True
                        rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        lbl020TS(tsCount).Sql = mcTrans.Sql
                    Next lineItemInfo
                    lineItemInfo = Nothing
                End If
            End If
            '
            LineItemInfoList = Nothing
            ' The "./" path takes only statuses that are direct children of the claim node, so
            ' statuses nested in line items, which were handled above, are not counted again.
            LineItemInfoList = TSnode.SelectNodes("./HEALTH_CARE_CLAIM_STATUS") 'transaction level claim status section
            If LineItemInfoList.Count > 0 Then
                ' Claim-level statuses do not read a charge amount or procedure code. The
                ' line-item fields keep whatever the last line item left in them.
                For Each lineItemInfo In LineItemInfoList

                    oTSNode = lineItemInfo.SelectSingleNode(".//CATEGORY_CODE")
                    msCategoryCode = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//CATEGORY_DEFINITION")
                    msCategoryDef = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//CODE")
                    msCode = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//DEFINITION")
                    msCodeDef = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//LOCATION")
                    msLocation = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//VALUE")
                    msValue = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//CLAIM_STATUS_CAT_CD")
                    msClaimsStatusCatCode = MMSetTextFromNode(oTSNode)
                    oTSNode = lineItemInfo.SelectSingleNode(".//CLAIM_STATUS_CD")
                    msClaimsStatusCode = MMSetTextFromNode(oTSNode)

                    If sClaimID <> Nothing Then
                        UpdateClaimRequest(sClaimID, msCategoryCode, msCode, msST03)
                    End If

                    tsCount = tsCount + 1
                    sClaimStatus = mcODBC.CreateGUID

                    If mbViewOnly = False Then 'write tasks
                        oAction = New MITAREXTaskAction(mcMisc, mcODBC)
                        oAction.CheckClaimStatusCatCode(sPatient1, sEncID, msCategoryCode, msTextMessage, Nothing) 'location is null for claim status tasks, they are always scheduled to start on their create date
                        sTaskID1 = oAction.TaskID
                        oAction.TaskID = Nothing
                        oAction.CheckClaimStatusCode(sPatient1, sEncID, msCode, Nothing)
                        sTaskID2 = oAction.TaskID
                        oAction.TaskID = Nothing
                        oAction.CheckClaimStatusMsgCode(sPatient1, sEncID, GetMessageCode(msTextMessage), Nothing)
                        sTaskID3 = oAction.TaskID
                        oAction.TaskID = Nothing
                    End If

                    If mbViewOnly = False Then
                        lbl0TS(tsCount) = New MITAREXTransTSType

                        With mcTrans

                            .Init()
                            .Trans = "insert"
                            .Table = "claim_status_claim_data"
                            .VarColumns = "cscd_id, transaction_id,ref_trans_trace_nbr,category_code,code,category_def,location,value,task_id_1,task_id_2,task_id_3,payers_claim_nbr"

                            .Vars(1) = sClaimStatus
                            .VarFormat(1) = TransTypeFormat.mmFormatText
                            .Vars(2) = msTransactionID
                            .VarFormat(2) = TransTypeFormat.mmFormatText
                            .Vars(3) = msRefTransTraceNbr
                            .Vars(4) = msCategoryCode
                            .Vars(5) = msCode
                            .Vars(6) = msCategoryDef
                            .Vars(7) = msLocation
                            .Vars(8) = msValue
                            .Vars(9) = sTaskID1
                            .VarFormat(9) = TransTypeFormat.mmFormatText
                            .Vars(10) = sTaskID2
                            .VarFormat(10) = TransTypeFormat.mmFormatText
                            .Vars(11) = sTaskID3
                            .VarFormat(11) = TransTypeFormat.mmFormatText
                            .Vars(12) = msPayersClaimNbr

                            .Signature = SignatureFormat.mmSigNone
                        End With

                        mcTrans.GenSQL = True
                        rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                        lbl0TS(tsCount).Sql = mcTrans.Sql
                    End If
                Next lineItemInfo
                lineItemInfo = Nothing

                '
                'Create insert SQL for lbl020TS - report temp table
                lbl020TS(tsCount) = New MITAREXTransTSType

                ' Built once after the loop at the current tsCount, so each claim gets one report
                ' row that carries the codes of its last claim-level status. Earlier statuses
                ' appear only in claim_status_claim_data. It uses the claim-level service date and
                ' has 47 columns, without the line-item columns.
                With mcTrans

                    .Init()
                    .Trans = "insert"
                    .Table = msRPCSTempTable
                    .VarColumns = "transaction_id, payer, payer_qualifier, payer_definition, payer_value, requester,requester_qualifier,requester_definition,requester_value,provider,provider_qualifier,provider_definition,provider_value, subscriber, member_id_nbr, employers_id_nbr, social_security_nbr, patient, patient_relationship, dos_file_name, ref_trans_trace_nbr,practice_name,visit_id,payers_claim_nbr,claim_statement_per_start,status_info_effective_date,total_claim_charge_amt,claim_payment_amt,payment_date,payment_method,check_issue_date,check_nbr,billing_type,med_rec_id_nbr, claim_id, category_code,code,category_def,location,value,text_message, patient_account_nbr, service_date, batch_id, claim_status_cat_cd, claim_status_cd, practice_id "
                    .Vars(1) = msTransactionID
                    .VarFormat(1) = TransTypeFormat.mmFormatText
                    .Vars(2) = msPayer
                    .Vars(3) = msPayerQualifier
                    .Vars(4) = msPayerDefinition
                    .Vars(5) = msPayerValue
                    .Vars(6) = msRequester
                    .Vars(7) = msRequesterQualifier
                    .Vars(8) = msRequesterDefinition
                    .Vars(9) = msRequesterValue
                    .Vars(10) = msProvider
                    .Vars(11) = msProviderQualifier
                    .Vars(12) = msProviderDefinition
                    .Vars(13) = msProviderValue
                    .Vars(14) = msSubscriber
                    .Vars(15) = msMemberIDNbr
                    .Vars(16) = msEmployersIDNbr
                    .Vars(17) = msSSN
                    .Vars(18) = msPatient
                    .Vars(19) = msPatientRelationship
                    .Vars(20) = "Temp"
                    .Vars(21) = msRefTransTraceNbr
                    .Vars(22) = sPracticeName
                    .Vars(23) = msEncNbr
                    .VarFormat(23) = TransTypeFormat.mmFormatText
                    .Vars(24) = msPayersClaimNbr
                    .Vars(25) = msClaimStatementPerStart
                    .Vars(26) = msStatusInfoEffDate
                    .Vars(27) = msTotalClaimChargeAmt
                    .Vars(28) = msClaimPayment
                    .Vars(29) = msPaymentDate
                    .Vars(30) = msPaymentMethod
                    .Vars(31) = msCheckIssueDate
                    .Vars(32) = msCheckNbr
                    .Vars(33) = msBillingType
                    .Vars(34) = msMedRecIDNbr
                    .Vars(35) = sEncID
                    .VarFormat(35) = TransTypeFormat.mmFormatText
                    .Vars(36) = msCategoryCode
                    .Vars(37) = msCode
                    .Vars(38) = msCategoryDef
                    .Vars(39) = msLocation
                    .Vars(40) = msValue
                    .Vars(41) = msTextMessage
                    .Vars(42) = msPatientAccountNbr
                    .Vars(43) = msServiceDate
                    .Vars(44) = msBatchId
                    .Vars(45) = msClaimsStatusCatCode
                    .Vars(46) = msClaimsStatusCode
                    .Vars(47) = msPracticeID
                    .Signature = SignatureFormat.mmSigNone
                End With

                mcTrans.GenSQL = True
                rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                lbl020TS(tsCount).Sql = mcTrans.Sql

                ' The array is grown to the current index while keeping earlier notes. For
                ' example, after two line items and one claim-level status, tsCount is 3, the
                ' array becomes slots 0 to 3, and only slot 3 gets a note.
                ReDim Preserve lbl403TS(tsCount)
                lbl403TS(tsCount) = New MITAREXTransTSType

                ' A note is written only when not in view-only mode and both an encounter and a
                ' patient were found. Its note_id is the key of the last claim_status_claim_data
                ' row.
                If Not mbViewOnly And Len(sEncID) <> 0 And Len(sPatient1) <> 0 Then
                    With mcTrans
                        '
                        'Create insert SQL for lbl403TS - Notes
                        .Init()
                        .Trans = "insert"
                        .Table = "notes"
                        .VarColumns = "practice_id, person_id, note_id, folder_id, encounter_id, description, share_ind, lockout_ind, delete_ind, textdata"
                        .Vars(1) = msPracticeID
                        .Vars(2) = sPatient1
                        .VarFormat(2) = TransTypeFormat.mmFormatText
                        .Vars(3) = sClaimStatus
                        .VarFormat(3) = TransTypeFormat.mmFormatText
                        .Vars(4) = "NOTES"
                        .Vars(5) = sEncID
                        .VarFormat(5) = TransTypeFormat.mmFormatText
                        .Vars(6) = "RTS-Claim Status"
                        .Vars(7) = "N"
                        .Vars(8) = "N"
                        .Vars(9) = "N"
                        ' The note text is built from the names and definitions in effect for the
                        ' last claim-level status, separated by new lines.
                        .Vars(10) = "Patient Name: " & msPatient & ControlChars.NewLine & _
                                     "Encounter Number: " & msEncNbr & ControlChars.NewLine & _
                                     "Claim Number: " & msPayersClaimNbr & ControlChars.NewLine & _
                                     "Status Category Code: " & msCategoryDef & ControlChars.NewLine & _
                                     "Status Code: " & msCodeDef & ControlChars.NewLine & _
                                     "Claim Payment Amount: " & msClaimPayment & ControlChars.NewLine & _
                                     "Message: " & msTextMessage

                        .Signature = SignatureFormat.mmSigNone
                    End With

                    mcTrans.GenSQL = True
                    rc = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    lbl403TS(tsCount).Sql = mcTrans.Sql
                End If
            End If
        Next TSnode
        TSnode = Nothing

        ' Batched statements run only after every claim has been read, in the order claim rows,
        ' status rows, notes. An error inside the loop jumps past this block, so none of the
        ' collected statements run.
        If mbViewOnly = False Then
            rc = mcMisc.Process(mcODBC.DBExecManyTS(oTSArray, False, False))
            rc = mcMisc.Process(mcODBC.DBExecManyTS(lbl0TS, False, False))
            rc = mcMisc.Process(mcODBC.DBExecManyTS(lbl403TS, False, False))
        End If
        ' Report rows run in every mode, which is why this call sits outside the view-only check.
        rc = mcMisc.Process(mcODBC.DBExecManyTS(lbl020TS, False, False))
' Releases nodes and arrays on both normal and error exits, then hands control to
' mcMisc.ReRaiseError.
L0:
        oNodeList = Nothing
        TSnode = Nothing
        TSList = Nothing
        LineItemInfoList = Nothing
        clp = Nothing
        oTSNode = Nothing
        lineItemInfo = Nothing
        oNode = Nothing
        oAction = Nothing
        oTSArray = Nothing
        lbl0TS = Nothing
        lbl020TS = Nothing
        lbl403TS = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMInsertClaimStatusData")
        GoTo L0
    End Function

    ''' <summary>
    ''' Returns a claim ID by two lookups. First it takes the newest claim_charges row whose
    ''' charge_payer_link_id equals the medical record number. Failing that, it takes the newest
    ''' claims row for the practice and encounter. For example, a medical record number with no
    ''' matching charge falls through to the encounter lookup, and an empty encounter ID then gives
    ''' an empty string.
    ''' </summary>
    Private Function GetClaimID(ByVal sPracticeID As String, ByVal sEncID As String, ByVal sMedRecNbr As String) As String
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        If Not String.IsNullOrEmpty(sMedRecNbr) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "claim_charges"
                .Columns = "claim_id"
                ' Single quotes are doubled before being placed inside the quoted SQL literal, so
                ' a value containing a quote still produces a valid string literal.
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND charge_payer_link_id = '" & Replace(sMedRecNbr, "'", "''") & "' "
                .OrderBy = "ORDER BY create_timestamp DESC "

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows > 0 Then
                GetClaimID = values(1, 1)
                ' A match from the charges lookup returns at once; the encounter lookup is not
                ' tried.
                GoTo L0
            Else
                GetClaimID = String.Empty
            End If
        Else
            GetClaimID = String.Empty
        End If

        If Not String.IsNullOrEmpty(sPracticeID) AndAlso Not String.IsNullOrEmpty(sEncID) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "claims"
                .Columns = "claim_id"
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND enc_id = '" & Replace(sEncID, "'", "''") & "'"
                .OrderBy = "ORDER BY create_timestamp DESC "

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows > 0 Then
                GetClaimID = values(1, 1)
            Else
                GetClaimID = String.Empty
            End If
        Else
            GetClaimID = String.Empty
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetClaimID")
        GoTo L0
    End Function

    ''' <summary>
    ''' Writes the status category, status code and "S" or "R" version onto the newest request of
    ''' the claim. The subquery picks that single row: rank() on Oracle, TOP 1 on the other database
    ''' systems.
    ''' </summary>
    Private Sub UpdateClaimRequest(ByVal sClaimID As String, ByVal sCategoryID As String, ByVal sCode As String, ByVal sST03 As String)
        Dim oTrans As New MITAREXTransType
        Dim rc As Short
        Dim oTransResult() As Object = Nothing

        On Error GoTo L1

        With oTrans

            .Init()
            .Trans = "UPDATE"
            .Table = "claim_requests"
            .VarColumns = "status_cat_code, status_code, claim_277_status, modify_timestamp"
            If mcODBC.DBMS = DBMSList.ORACLE Then
                .Where = "WHERE claim_request_id in (SELECT claim_request_id from (select claim_request_id, rank() over(ORDER BY create_timestamp DESC) rk from claim_requests where claim_id = '" & Replace(sClaimID, "'", "''") & "') Where rk <= 1)"
            Else
                .Where = "WHERE claim_request_id in (select top 1 claim_request_id from claim_requests where claim_id = '" & Replace(sClaimID, "'", "''") & "' order by create_timestamp desc)"
            End If
            .Vars(1) = sCategoryID
            .Vars(2) = sCode
            .Vars(3) = sST03
            ' CStr(Date.Now) formats the date with the current culture, so the text sent to the
            ' database follows the machine's regional settings.
            .Vars(4) = CStr(Date.Now)

            rc = mcMisc.Process(mcODBC.DBTransSingle(oTransResult, oTrans, Nothing))
        End With

L0:
        oTransResult = Nothing
        oTrans = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateClaimRequest")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Looks up the practice name for the practice ID. An empty ID or no matching row gives an
    ''' empty string, which is then stored as practice_name.
    ''' </summary>
    Private Function GetPractice(ByVal sPracticeID As String) As String
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        If Not String.IsNullOrEmpty(sPracticeID) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "practice"
                .Columns = "practice_name"
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "'"

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows > 0 Then
                ' Return leaves at once, so the L0 lines run only on the paths without a match.
                Return values(1, 1)
            Else
                GetPractice = String.Empty
            End If
        Else
            GetPractice = String.Empty
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPractice")
        GoTo L0
    End Function

    ''' <summary>
    ''' sEncID here holds an encounter number, matched against enc_nbr within the practice. Exactly
    ''' one row is required; zero or several matches give an empty string.
    ''' </summary>
    Private Function GetEncounter(ByVal sPracticeID As String, ByVal sEncID As String) As String
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        If Not String.IsNullOrEmpty(sEncID) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter"
                .Columns = "enc_id"
                .Where = "WHERE enc_nbr = '" & Replace(sEncID, "'", "''") & "' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "'"

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows = 1 Then
                Return values(1, 1)
            Else
                GetEncounter = String.Empty
            End If
        Else
            GetEncounter = String.Empty
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEncounter")
        GoTo L0
    End Function

    ''' <summary>
    ''' True only for a non-empty string that does not start with '0' and parses as an unsigned
    ''' 64-bit integer. For example, "12345" gives True with 12345, "0123" gives False, and "12A" or
    ''' "-5" give False.
    ''' </summary>
    Private Function IsNumber(ByVal source As String, ByRef value As ULong) As Boolean
        If source.Length > 0 Then
            If Not source(0).Equals("0"c) Then
                Return ULong.TryParse(source, value)
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Finds the enc_id from the payer's claim number, matching claims.patient_control_nbr and, for
    ''' a plain number, also claim_id_nbr. On a single match it also replaces msEncNbr with that
    ''' encounter's number. Otherwise it falls back to GetEncounter with the practice and encounter
    ''' number.
    ''' </summary>
    Private Function GetEncounterID(ByVal sPracticeID As String, ByVal sEncID As String, ByVal sPayerClaimNbr As String) As String
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short
        Dim nValue As ULong
        On Error GoTo L1
        values = Nothing
        If Not String.IsNullOrEmpty(sPayerClaimNbr) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "claims"
                .Columns = "enc_id"

                ' A number with a leading zero is compared only as text, because IsNumber rejects
                ' it. "00123" therefore matches patient_control_nbr but never claim_id_nbr 123.
                If IsNumber(sPayerClaimNbr, nValue) Then
                    .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND (patient_control_nbr = '" & Replace(sPayerClaimNbr, "'", "''") & "' OR claim_id_nbr = " & nValue & ")"
                Else
                    .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND patient_control_nbr = '" & Replace(sPayerClaimNbr, "'", "''") & "'"
                End If

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            ' Exactly one matching claim is required. Two claims sharing the number fall back to
            ' the encounter-number lookup.
            If rows = 1 Then
                GetEncounterID = values(1, 1)
                With oTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "patient_encounter"
                    .Columns = "enc_nbr"
                    .Where = "WHERE enc_id = '" & Replace(GetEncounterID, "'", "''") & "'"
                End With

                rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

                If rows = 1 Then
                    msEncNbr = values(1, 1)
                End If
                ' Leaves directly after the two lookups, bypassing the L0 lines.
                Exit Function
            Else
                GetEncounterID = GetEncounter(sPracticeID, sEncID)
            End If
        Else
            GetEncounterID = GetEncounter(sPracticeID, sEncID)
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetEncounterID")
        GoTo L0
    End Function


    ''' <summary>
    ''' Maps a message text to its code by exact match on description within code_type
    ''' claim_status_msg. The quoting goes through DBCheckSingleQuotes, and anything other than
    ''' exactly one row gives an empty string.
    ''' </summary>
    Private Function GetMessageCode(ByVal sMsg As String) As String
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        If Not String.IsNullOrEmpty(sMsg) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "code_tables"
                .Columns = "code"
                .Where = "WHERE description = '" & mcODBC.DBCheckSingleQuotes(sMsg) & "' AND code_type = 'claim_status_msg'"

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows = 1 Then
                Return values(1, 1)
            Else
                GetMessageCode = String.Empty
            End If
        Else
            GetMessageCode = String.Empty
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetMessageCode")
        GoTo L0
    End Function

    ''' <summary>
    ''' Replaces msPatient with the encounter's patient name and msSubscriber with its guarantor's
    ''' name, each formatted "last, first middle". For example, parts A, B and C give "A, B C". A
    ''' missing row sets the field to Nothing. When either argument is empty, both fields keep the
    ''' values read from the XML.
    ''' </summary>
    Private Sub GetSystemPatientGuarData(ByVal sEncounterID As String, ByVal sPracticeID As String)
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        If Not String.IsNullOrEmpty(sEncounterID) AndAlso Not String.IsNullOrEmpty(sPracticeID) Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter pe, person p"
                .Columns = "p.last_name, p.first_name, p.middle_name"
                .Where = "WHERE pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND pe.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND pe.person_id = p.person_id"

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows > 0 Then
                ' values is indexed (column, row), so (1,1), (2,1) and (3,1) are the last, first
                ' and middle name of the first row.
                msPatient = values(1, 1) & ", " & values(2, 1) & " " & values(3, 1)
            Else
                msPatient = Nothing
            End If
            '
            'Get Guarantor
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter pe, person p"
                .Columns = "p.last_name, p.first_name, p.middle_name"
                ' Same join as above, but on guar_id instead of person_id, so the names come from
                ' the encounter's guarantor.
                .Where = "WHERE pe.enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND pe.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND pe.guar_id = p.person_id"

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows > 0 Then
                msSubscriber = values(1, 1) & ", " & values(2, 1) & " " & values(3, 1)
            Else
                msSubscriber = Nothing
            End If
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSystemPatientGuarData")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Returns the person_id of the encounter's patient when exactly one row matches. It is later
    ''' used as the person for tasks and notes.
    ''' </summary>
    Private Function GetPatient(ByVal sEncounterID As String, ByVal sPracticeID As String) As String
        Dim oTrans As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        ' An empty encounter ID counts as Nothing in this comparison, so no query runs and the
        ' result is an empty string.
        If sEncounterID <> Nothing Then
            With oTrans

                .Init()
                .Trans = "SELECT"
                .Table = "patient_encounter"
                .Columns = "person_id"
                .Where = "WHERE enc_id = '" & Replace(sEncounterID, "'", "''") & "' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "'"

            End With

            rc = mcMisc.Process(mcODBC.DBLoadArray(oTrans, values, cols, rows, Nothing))

            If rows = 1 Then
                GetPatient = values(1, 1)
            Else
                GetPatient = String.Empty
            End If
        Else
            GetPatient = String.Empty
        End If
L0:
        oTrans = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPatient")
        GoTo L0
    End Function

    ''' <summary>
    ''' Converts an absent node into an empty string, so every field read through it is a string
    ''' rather than Nothing.
    ''' </summary>
    Private Function MMSetTextFromNode(ByRef bNode As XmlNode) As String
        If bNode Is Nothing Then
            MMSetTextFromNode = String.Empty
        Else
            MMSetTextFromNode = bNode.InnerText
        End If
    End Function

    ''' <summary>
    ''' Builds and runs a CREATE statement for the report temp table. The table name comes from
    ''' CreateTempTableConversion with the prefix "RPCS_", and the clause from
    ''' CreateTempTableOnCommitPreserveRows is appended at the end. The column list must contain
    ''' every column named in the report inserts of MMInsertClaimStatusData.
    ''' </summary>
    Private Sub CreateTempTable()
        Dim sSQL As String
        Dim iSQL As Short
        Dim oTS() As MITAREXTransTSType
        On Error GoTo L1

        ReDim oTS(1)

        '
        ' build temp table from template table
        msRPCSTempTable = Nothing
        sSQL = mcODBC.CreateTempTableConversion(msRPCSTempTable, "RPCS_") & " ("
        sSQL &= "dos_file_name char(255)"

        sSQL = sSQL & ", transaction_id Char(12), batch_id Char(40)"
        sSQL = sSQL & ", payer varchar(254)"
        sSQL = sSQL & ", payer_qualifier varchar(30)"
        sSQL = sSQL & ", payer_definition varchar(254)"
        sSQL = sSQL & ", payer_value varchar(30)"
        sSQL = sSQL & ", requester varchar(254)"
        sSQL = sSQL & ", requester_qualifier varchar(30)"
        sSQL = sSQL & ", requester_definition varchar(254)"
        sSQL = sSQL & ", requester_value varchar(30)"
        sSQL = sSQL & ", provider varchar(254)"
        sSQL = sSQL & ", provider_qualifier varchar(30)"
        sSQL = sSQL & ", provider_definition varchar(254)"
        sSQL = sSQL & ", provider_value varchar(30)"
        sSQL = sSQL & ", Subscriber varchar(254)"
        sSQL = sSQL & ", member_id_nbr varchar(30)"
        sSQL = sSQL & ", employers_id_nbr varchar(30)"
        sSQL = sSQL & ", social_security_nbr varchar(12)"
        sSQL = sSQL & ", patient varchar(75)"
        sSQL = sSQL & ", patient_relationship varchar(75)"
        sSQL = sSQL & ", ref_trans_trace_nbr char(25)"
        sSQL = sSQL & ", practice_name varchar(100)"
        sSQL = sSQL & ", visit_id char(12)"
        sSQL = sSQL & ", payers_claim_nbr char(30)"
        sSQL = sSQL & ", claim_statement_per_start char(30)"
        sSQL = sSQL & ", status_info_effective_date char(12)"
        sSQL = sSQL & ", total_claim_charge_amt char(15)"
        sSQL = sSQL & ", claim_payment_amt char(15)"
        sSQL = sSQL & ", payment_date char(8)"
        sSQL = sSQL & ", payment_method char(30)"
        sSQL = sSQL & ", check_issue_date char(8)"
        sSQL = sSQL & ", check_nbr char(30)"
        sSQL = sSQL & ", billing_type char(30)"
        sSQL = sSQL & ", med_rec_id_nbr Char(30)"
        sSQL = sSQL & ", category_code varchar(255)"
        sSQL = sSQL & ", code varchar(255)"
        sSQL = sSQL & ", category_def varchar(255)"
        sSQL = sSQL & ", location varchar(55)"
        sSQL = sSQL & ", [value] varchar(55)"
        sSQL = sSQL & ", claim_id varchar(40)"
        sSQL = sSQL & ", text_message text"
        sSQL = sSQL & ", patient_account_nbr varchar(20)"
        sSQL = sSQL & ", created_by int"
        sSQL = sSQL & ", create_timestamp datetime"
        sSQL = sSQL & ", modified_by int"
        sSQL = sSQL & ", modify_timestamp datetime"
        sSQL = sSQL & ", service_date char(32)"
        sSQL = sSQL & ", procedure_code char(15)"
        sSQL = sSQL & ", line_item_charge_amt char(15)"
        sSQL = sSQL & ", line_item_payment_amt char(15)"
        sSQL = sSQL & ", quantity char(5)"
        sSQL = sSQL & ", claim_status_cat_cd  varchar(20)"
        sSQL = sSQL & ", claim_status_cd  varchar(20)"
        sSQL = sSQL & ", practice_id  varchar(30)"
        sSQL = sSQL & " )"
        sSQL = sSQL & mcODBC.CreateTempTableOnCommitPreserveRows

        oTS(1) = New MITAREXTransTSType
        oTS(1).Sql = sSQL
        ' DBExecManyTS takes 1-based arrays, so slot 0 of oTS is never filled.
        iSQL = mcMisc.Process(mcODBC.DBExecManyTS(oTS, False, False))
        ' A failure only shows a message unless SilentMode is set; processing continues and the
        ' name is still published.
        If iSQL <> -1 Then
            If Not mcMisc.SilentMode Then
                Call mcMisc.ShowMessageBox("Error creating Claim Status temporary tables. ", MsgBoxStyle.Exclamation, "")
            End If
        End If
        msReportTempTableName = msRPCSTempTable
L0:
        oTS = Nothing
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateTempTable")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Drops the report table. It relies on mcMisc and mcODBC stored by Process277, so it can only
    ''' be called after Process277, once the report has been read from ReportTempTableName.
    ''' </summary>
    Public Sub DropTempTables()
        Dim sSQL As String
        Dim iSQL As Short
        Dim oTS(1) As MITAREXTransTSType

        sSQL = "DROP TABLE " & msRPCSTempTable
        oTS(1) = New MITAREXTransTSType
        oTS(1).Sql = sSQL
        iSQL = mcMisc.Process(mcODBC.DBExecManyTS(oTS, False, True))
        Array.Clear(oTS, 0, oTS.Length)
    End Sub

    ''' <summary>
    ''' Finds the newest claim with the given patient control number and returns its practice ID and
    ''' encounter number through the ByRef arguments. The result is True when a row exists;
    ''' otherwise the arguments are left unchanged.
    ''' </summary>
    Private Function GetPatControlNbrInfo(ByVal sPatCtrlNbr As String, ByRef sPracticeID As String, ByRef sEncNbr As String) As Boolean
        Dim oSQL As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        With oSQL
            .Init()
            .Trans = "SELECT"
            .Table = "claims c, patient_encounter pe"
            .Columns = "c.practice_id, pe.enc_nbr"
            .Where = "WHERE pe.enc_id = c.enc_id AND c.patient_control_nbr = '" & Replace(sPatCtrlNbr, "'", "''") & "'"
            .OrderBy = "ORDER BY c.create_timestamp DESC"
        End With

        rc = mcMisc.Process(mcODBC.DBLoadArray(oSQL, values, cols, rows, Nothing))
        If rows > 0 Then
            GetPatControlNbrInfo = True
            sPracticeID = values(1, 1)
            sEncNbr = values(2, 1)
        Else
            GetPatControlNbrInfo = False
        End If
L0:
        oSQL = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPatControlNbrInfo")
        GoTo L0
    End Function

    ''' <summary>
    ''' Resets only the transaction-level fields. Claim, status and line-item fields, and
    ''' msPracticeID and msEncNbr, are left as they are.
    ''' </summary>
    Private Sub InitClaimValues()
        msTransactionID = String.Empty
        msPayer = String.Empty
        msPayerQualifier = String.Empty
        msPayerDefinition = String.Empty
        msPayerValue = String.Empty
        msRequester = String.Empty
        msRequesterQualifier = String.Empty
        msRequesterDefinition = String.Empty
        msRequesterValue = String.Empty
        msProvider = String.Empty
        msProviderQualifier = String.Empty
        msProviderDefinition = String.Empty
        msProviderValue = String.Empty
        msSubscriber = String.Empty
        msMemberIDNbr = String.Empty
        msEmployersIDNbr = String.Empty
        msSSN = String.Empty
        msPatient = String.Empty
        msPatientRelationship = String.Empty
        msPatientAccountNbr = String.Empty
    End Sub

    ''' <summary>
    ''' Must be set before Process277, because MMInsertClaimStatusData reads it for every statement
    ''' it builds.
    ''' </summary>
    Public Property ViewOnly() As Boolean
        Get
            ViewOnly = mbViewOnly
        End Get
        Set(ByVal Value As Boolean)
            mbViewOnly = Value
        End Set
    End Property

    Public ReadOnly Property ReportTempTableName() As String
        Get
            ReportTempTableName = msRPCSTempTable
        End Get
    End Property

    ''' <summary>
    ''' Returns "S" or "R" from the last ST03 read, or an empty string before any document has been
    ''' processed.
    ''' </summary>
    Public ReadOnly Property ReportType() As String
        Get
            ReportType = msST03
        End Get
    End Property

    ''' <summary>
    ''' Reads the sender's separators from the fixed-width ISA header. Position 4 holds the element
    ''' separator, 105 the component separator and 106 the segment terminator, and each is replaced
    ''' by its default. If positions 106 and 107 are CR LF, every CR LF first becomes '~'. Text
    ''' shorter than 106 characters yields empty separators, and Replace returns the string
    ''' unchanged for an empty search value.
    ''' </summary>
    Private Function CleanUpTransactionSeparators(ByVal x12 As String) As String
        Dim ElementSeparator As String
        Dim ComponentElementSeparator As String
        Dim SegmentTerminator As String
        If Mid(x12, 106, 2) = vbCrLf Then
            x12 = Replace(x12, vbCrLf, "~")
        End If
        ElementSeparator = Mid(x12, 4, 1)
        ComponentElementSeparator = Mid(x12, 105, 1)
        SegmentTerminator = Mid(x12, 106, 1)
        x12 = Replace(x12, ElementSeparator, defaultElementSeparator)
        x12 = Replace(x12, ComponentElementSeparator, defaultComponentElementSeparator)
        x12 = Replace(x12, SegmentTerminator, defaultSegmentTerminator)
        Return x12
    End Function

    ''' <summary>
    ''' Runs after the separators have been rewritten. It removes every remaining CR LF pair and
    ''' null character; a lone CR or LF is kept.
    ''' </summary>
    Private Function ReplaceBadCharacters(ByVal x12 As String) As String
        x12 = Replace(x12, vbCrLf, Nothing)
        x12 = Replace(x12, vbNullChar, Nothing)
        Return x12
    End Function

    ''' <summary>
    ''' Fills msPracticeID and msEncNbr from the claim_status row whose cs_id equals
    ''' msTransactionGuid, and returns True when such a row exists. With no row, both fields keep
    ''' their values.
    ''' </summary>
    Private Function GetTransactionInfo() As Boolean
        Dim oSQL As New MITAREXTransType
        Dim values(,) As String
        Dim cols As Short
        Dim rows As Integer
        Dim rc As Short

        On Error GoTo L1

        values = Nothing

        With oSQL
            .Init()
            .Trans = "SELECT"
            .Table = "claim_status"
            .Columns = "practice_id, enc_nbr"
            .Where = "WHERE cs_id = '" & Replace(msTransactionGuid, "'", "''") & "'"
        End With

        rc = mcMisc.Process(mcODBC.DBLoadArray(oSQL, values, cols, rows, Nothing))
        If rows > 0 Then
            GetTransactionInfo = True
            msPracticeID = values(1, 1)
            msEncNbr = values(2, 1)
        Else
            GetTransactionInfo = False
        End If
L0:
        oSQL = Nothing
        values = Nothing
        mcMisc.ReRaiseError()
        Exit Function
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetTransactionInfo")
        GoTo L0
    End Function

End Class
