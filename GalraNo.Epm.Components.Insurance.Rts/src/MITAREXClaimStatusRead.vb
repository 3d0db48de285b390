' Reads a claim status response object, copies its header, party names and status segments into
' class fields, then writes them to the claim_status, claim_status_claim and
' claim_status_claim_data tables, updates the matching claim_requests row, runs claim status task
' checks and may add a chart note. ProcessClaimStatusResponse sets the order: interchange header,
' the payer, requester and provider NM1 segments, then the 2000D subscriber loop with its nested
' 2000E dependent loop, and only then one write pass. The Load methods share the loop counters and
' the ms fields, so the rows written carry whatever values were parsed last. Init clears every
' field, so caller-supplied IDs such as BatchID and EncounterID must be set after Init and before
' processing. A second path copies a batch's stored rows into a temporary table and drops it
' later.
Imports System.Text
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager

''' <summary>
''' A single instance holds all parse state in fields, so it handles one response at a time; call
''' Init between responses to clear values left by the previous one.
''' </summary>
<System.Runtime.InteropServices.ProgId("MITAREXClaimStatusRead_NET.MITAREXClaimStatusRead")> Public Class MITAREXClaimStatusRead
    Inherits NGEPMBase

    ''' <summary>
    ''' These are the current 1-based positions in the nested response loops. They are fields rather
    ''' than locals so that each Load method addresses the same 2000D, 2200D, 2000E or 2200E entry
    ''' the Parse loops are on. Changing one inside a Load method would move the caller's loop.
    ''' </summary>
    Private mi2000C As Short, mi2100C As Short
    Private mi2000D As Short, mi2100D As Short
    Private mi2200D As Short, mi2220D As Short
    Private mi2000E As Short, mi2100E As Short
    Private mi2200E As Short, mi2220E As Short

    ''' <summary>
    ''' Tells the Load methods which loop of the response to read. A Load method does nothing for a
    ''' value its Select Case does not handle.
    ''' </summary>
    Private Enum eCurrentLoop
        ng2000A = 1
        ng2100A = 2
        ng2000B = 3
        ng2100B = 4
        ng2000C = 5
        ng2100C = 6
        ng2000D = 7
        ng2100D = 8
        ng2200D = 9
        ng2220D = 10
        ng2000E = 11
        ng2100E = 12
        ng2200E = 13
        ng2220E = 14
    End Enum
    ''' <summary>
    ''' These numbered constants mirror the enum values one for one; the Select Case blocks below
    ''' compare against the enum, not these.
    ''' </summary>
    Private Const mc2000A As Short = 1
    Private Const mc2100A As Short = 2
    Private Const mc2000B As Short = 3
    Private Const mc2100B As Short = 4
    Private Const mc2000C As Short = 5
    Private Const mc2100C As Short = 6
    Private Const mc2000D As Short = 7
    Private Const mc2100D As Short = 8
    Private Const mc2200D As Short = 9
    Private Const mc2220D As Short = 10
    Private Const mc2000E As Short = 11
    Private Const mc2100E As Short = 12
    Private Const mc2200E As Short = 13
    Private Const mc2220E As Short = 14

    ''' <summary>
    ''' Each parsed or caller-supplied value is kept as a string field until InsertClaimStatusData
    ''' writes it. A later segment overwrites an earlier one, so the tables receive the last value
    ''' read.
    ''' </summary>
    Private msSubscriber As String
    Private msMemberIDNbr As String
    Private msEmployersIDNbr As String
    Private msSSN As String
    Private msPatient As String
    Private msPatientRelationship As String
    Private msClaimStatus As String
    ''' <summary>
    ''' Holds the temporary table name from CreateTempTable until SelectIntoTempTable hands it back
    ''' and DropTempTables removes it.
    ''' </summary>
    Private msRPCSTempTable As String
    Private msPatientID As String
    Private msEncounterID As String
    Private msClaimRequestID As String
    Private msEncNbr As String
    Private msPatientCtrlNbr As String
    Private msClaimID As String
    Private msPracticeName As String
    Private msBatchID As String
    ''' <summary>
    ''' Key shared by the three status tables: it is written as cs_id, csc_id and cscd_id, and
    ''' GetTableValues joins the tables on these columns.
    ''' </summary>
    Private msCSID As String
    Private msTransactionId As String
    'Transaction Set Header ST03
    Private msST03 As String
    'Payer ID Value
    Private msPayer As String
    Private msPayerQualifier As String
    Private msPayerDefinition As String

    Private msPayerValue As String
    'Requester ID Value
    Private msRequester As String
    Private msRequesterQualifier As String
    Private msRequesterDefinition As String
    Private msRequesterValue As String
    'Provider ID Value
    Private msProvider As String
    Private msProviderQualifier As String
    Private msProviderDefinition As String
    Private msProviderValue As String

    Private msPatientAccountNbr As String
    Private msRefTransTraceNbr As String
    Private msClaimStatementPerStart As String
    Private msStatusInfoEffDate As String
    Private msTotalClaimChargeAmt As String
    Private msClaimPayment As String
    Private msPaymentDate As String
    Private msPaymentMethod As String
    Private msCheckIssueDate As String
    Private msCheckNbr As String
    Private msPayersClaimNbr As String
    Private msBillingType As String
    Private msMedRecIDNbr As String
    Private msCategoryCode As String
    Private msCode As String
    Private msCategoryDef As String
    Private msLocation As String
    Private msCodeDef As String
    Private msTextMessage As String

    ''' <summary>
    ''' Holds the response for the current run so every Load method can reach it without a
    ''' parameter; it is cleared on exit from ProcessClaimStatusResponse.
    ''' </summary>
    Private mcRTError As [Error]
    Private mcRTCResp As Transaction

    '   Start of Class
    Public Function ProcessClaimStatusResponse(ByRef cRTCResponse As Transaction) As Boolean

        ' Each section marker empties this builder and writes one label, so an error message names
        ' the last step reached.
        Dim sSection As New StringBuilder(String.Empty)

        ' Any error jumps to the handler, which logs it and then falls into the same cleanup the
        ' success path uses.
        On Error GoTo Error_Renamed
        mcRTCResp = CType(cRTCResponse, Transaction)
        mcRTError = New [Error]

        ' The uppercased transaction GUID becomes the status key. A GUID that is blank after
        ' trimming is replaced by a newly created one, so the key is never empty.
        msCSID = UCase(mcRTCResp.TransactionGUID)
        ' Example: a GUID of all spaces trims to length 0, and CreateGUID supplies the key
        ' instead.
        If Len(Trim(msCSID)) = 0 Then msCSID = mcODBC.CreateGUID

        ' Header values must load first because msST03 and msTransactionId are written into every
        ' table row later.
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Header segments ")
        LoadISASegments()


        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadNM1Segment ")
        ' These three calls read only the first entry at the 2000A, 2000B and 2000C levels, so a
        ' response with several payers, requesters or providers yields just the first of each.
        LoadNM1Segment(eCurrentLoop.ng2100A) 'Information Source Level
        LoadNM1Segment(eCurrentLoop.ng2100B) 'Information Receiver Level
        LoadNM1Segment(eCurrentLoop.ng2100C) 'Provider of Service Level

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Main body segments ")
        ' Subscriber parsing must follow the header and NM1 loads, since the 2000D loop walks down
        ' through the same first-entry path.
        Parse2000DInformationSubscriberLevel()

        ' The practice name is looked up once per response and stored for the claim_status_claim
        ' row.
        msPracticeName = GetPractice(mcMisc.PracticeID)

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- InsertClaimStatusData ")
        ' All database writes happen once here, after parsing is complete. Fields overwritten in
        ' the loops therefore contribute only their final values.
        InsertClaimStatusData()

        ' True is set only after every step has run; an error jumps past this line and the
        ' function keeps its default False.
        ProcessClaimStatusResponse = True

Exit_Procedure:
        ' The caller's reference is set to Nothing on both the success and error paths because the
        ' parameter is ByRef.
        cRTCResponse = Nothing
        mcRTCResp = Nothing
        mcMisc.ReRaiseError()
        Exit Function

Error_Renamed:
        ' Errors here are logged under the label ProcessEligResponse followed by the current
        ' section text, so that is the string to look for in the logs.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessEligResponse" & sSection.ToString)
        GoTo Exit_Procedure
    End Function

    ''' <summary>
    ''' Walks every 2000D subscriber entry under the first 2000C provider. For each entry it loads
    ''' the subscriber name, then each 2200D claim's TRN, STC and three REF segments, then the
    ''' dependents.
    ''' </summary>
    Private Sub Parse2000DInformationSubscriberLevel()
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        ' The For statement sets mi2000D, and the Load methods read that field. A count of zero
        ' skips the body, and a count above the Short range fails in CShort before any entry is
        ' read.
        For mi2000D = 1 To CShort(mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Count)
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadNM1Segment ")
            ' Must run after mi2000D is set by the For statement, because the 2100D case indexes
            ' the 2000D collection with it.
            LoadNM1Segment(eCurrentLoop.ng2100D)
            ' Inner loop over the claims of this subscriber. mi2200D is left pointing past the
            ' last claim when the loop ends.
            For mi2200D = 1 To CShort(mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Count)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Call LoadTRNSegment ")
                ' TRN, STC and REF loads all read the claim at mi2200D, so their order here does
                ' not matter, but all of them must stay inside this loop.
                LoadTRNSegment(eCurrentLoop.ng2200D)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Call LoadSTCSegment ")
                LoadSTCSegment(eCurrentLoop.ng2200D)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Call LoadREF1Segment ")
                LoadREF1Segment(eCurrentLoop.ng2200D)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Call LoadREF2Segment ")
                LoadREF2Segment(eCurrentLoop.ng2200D)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Call LoadREF3Segment ")
                LoadREF3Segment(eCurrentLoop.ng2200D)
            Next
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Parse2000EInformationDependentLevel ")
            ' Called once for each subscriber after that subscriber's claims are read, so it
            ' depends on mi2000D still holding the current subscriber index.
            Parse2000EInformationDependentLevel()
        Next

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000DInformationSubscriberLevel" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Walks the 2000E dependent entries of the subscriber at mi2000D and loads each dependent's
    ''' name and each 2200E claim's segments in the same order as the subscriber level.
    ''' </summary>
    Private Sub Parse2000EInformationDependentLevel()
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        ' This must only be called from inside the 2000D loop; with mi2000D at its reset value of
        ' 0 the Item lookup has no valid entry to read.
        For mi2000E = 1 To CShort(mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Count)
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadNM1Segment ")
            ' The 2100E case overwrites msMemberIDNbr, so when dependents exist the member ID
            ' column later holds the last dependent's ID, not the subscriber's.
            LoadNM1Segment(eCurrentLoop.ng2100E)
            ' Every segment load below reads the claim at mi2200E under the dependent at mi2000E.
            For mi2200E = 1 To CShort(mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A.Item(1).Loop_2100A.Item(1).Loop_2000B.Item(1).Loop_2100B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2200E.Count)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadTRNSegment ")
                LoadTRNSegment(eCurrentLoop.ng2200E)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadSTCSegment ")
                LoadSTCSegment(eCurrentLoop.ng2200E)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadREF1Segment ")
                LoadREF1Segment(eCurrentLoop.ng2200E)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadREF2Segment ")
                LoadREF2Segment(eCurrentLoop.ng2200E)
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- LoadREF3Segment ")
                LoadREF3Segment(eCurrentLoop.ng2200E)
            Next
        Next

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse_2000E_InformationDependentLevel" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Reads the interchange header to derive the claim version flag and the transaction ID used in
    ''' every inserted row.
    ''' </summary>
    Private Sub LoadISASegments()

        Dim sSection As New StringBuilder(String.Empty)

        On Error GoTo Error_Renamed

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Get msTransactionId  ")
        With mcRTCResp.ClaimStatusResponseBatch.ISA
            Dim strISA_Vers As String = .InterchangeControlVersionNumber
            ' InStr returns 0 when the text is absent. Example: a version of 00401 gives 0, so
            ' msST03 becomes R; any version containing 4050 gives S.
            If InStr(strISA_Vers, "4050") <> 0 Then msST03 = "S" Else msST03 = "R"
            ' The interchange control number becomes msTransactionId and is written to all three
            ' status tables.
            msTransactionId = .InterchangeControlNumber
        End With

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadISASegments" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Copies one STC status segment into the status fields. It also resolves the category and
    ''' status code definitions through the lookup helpers. With the default argument 0 no case
    ''' matches, and only the exit path runs.
    ''' </summary>
    Private Sub LoadSTCSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        Select Case cLoop
            Case eCurrentLoop.ng2200D
                Dim i As Short
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200D ")
                ' Every STC of the claim is visited, but each pass overwrites the same fields.
                ' With three STC segments, only the third one's codes and amounts remain for the
                ' insert.
                For i = 1 To CShort(mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Item(mi2200D).STC.Count)
                    With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Item(mi2200D).STC.Item(i)
                        ' Each definition is looked up right after its code is read, so code and
                        ' definition always come from the same segment.
                        msCategoryCode = .HealthCareClaimStatus1.IndustryCode1 : msCategoryDef = GetClaimStatusCatCode(msCategoryCode)
                        msCode = .HealthCareClaimStatus1.IndustryCode2 : msCodeDef = GetClaimStatusCode(msCode)
                        msLocation = .HealthCareClaimStatus1.EntityIdentifierCode
                        msStatusInfoEffDate = .Date1
                        msTotalClaimChargeAmt = .MonetaryAmount1
                        msClaimPayment = .MonetaryAmount2
                        msPaymentDate = .Date2
                        msPaymentMethod = .PaymentMethodCode
                        msCheckIssueDate = .Date3
                        msCheckNbr = .CheckNumber
                        msTextMessage = .FreeFormMessageText
                    End With
                Next
            ' This case reads the single STC of the 2220D entry at mi2220D. It takes the first
            ' 2000D entry, not the one at mi2000D.
            Case eCurrentLoop.ng2220D
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2220D ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D(1).Loop_2100D.Loop_2200D.Item(mi2200D).LOOP_2220D.Item(mi2220D).STC
                    msCategoryCode = .HealthCareClaimStatus1.IndustryCode1 : msCategoryDef = GetClaimStatusCatCode(msCategoryCode)
                    msCode = .HealthCareClaimStatus1.IndustryCode2 : msCodeDef = GetClaimStatusCode(msCode)
                    msLocation = .HealthCareClaimStatus1.EntityIdentifierCode
                    msStatusInfoEffDate = .Date1
                    msTotalClaimChargeAmt = .MonetaryAmount1
                    msClaimPayment = .MonetaryAmount2
                    msPaymentDate = .Date2
                    msPaymentMethod = .PaymentMethodCode
                    msCheckIssueDate = .Date3
                    msCheckNbr = .CheckNumber
                    msTextMessage = .FreeFormMessageText
                End With
            ' At the 2200E level only one STC object is read per claim. There is no inner loop as
            ' in the 2200D case.
            Case eCurrentLoop.ng2200E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2200E.Item(mi2200E).STC
                    msCategoryCode = .HealthCareClaimStatus1.IndustryCode1 : msCategoryDef = GetClaimStatusCatCode(msCategoryCode)
                    msCode = .HealthCareClaimStatus1.IndustryCode2 : msCodeDef = GetClaimStatusCode(msCode)
                    msLocation = .HealthCareClaimStatus1.EntityIdentifierCode
                    msStatusInfoEffDate = .Date1
                    msTotalClaimChargeAmt = .MonetaryAmount1
                    msClaimPayment = .MonetaryAmount2
                    msPaymentDate = .Date2
                    msPaymentMethod = .PaymentMethodCode
                    msCheckIssueDate = .Date3
                    msCheckNbr = .CheckNumber
                    msTextMessage = .FreeFormMessageText
                End With
            ' Like the 2220D case, this reads the first 2000D entry, indexed by mi2220E under the
            ' dependent at mi2000E.
            Case eCurrentLoop.ng2220E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2220E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D(1).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2220E.Item(mi2220E).STC
                    msCategoryCode = .HealthCareClaimStatus1.IndustryCode1 : msCategoryDef = GetClaimStatusCatCode(msCategoryCode)
                    msCode = .HealthCareClaimStatus1.IndustryCode2 : msCodeDef = GetClaimStatusCode(msCode)
                    msLocation = .HealthCareClaimStatus1.EntityIdentifierCode
                    msStatusInfoEffDate = .Date1
                    msTotalClaimChargeAmt = .MonetaryAmount1
                    msClaimPayment = .MonetaryAmount2
                    msPaymentDate = .Date2
                    msPaymentMethod = .PaymentMethodCode
                    msCheckIssueDate = .Date3
                    msCheckNbr = .CheckNumber
                    msTextMessage = .FreeFormMessageText
                End With
        End Select

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSTCSegment" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Loads the NM1 name segment for the requested loop. Payer, requester and provider each fill
    ''' their own name, qualifier, definition and value fields; subscriber and dependent fill a full
    ''' name and the member ID.
    ''' </summary>
    Private Sub LoadNM1Segment(ByRef cLoop As eCurrentLoop)
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        Select Case cLoop

            Case eCurrentLoop.ng2100A
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2100A ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).NM1
                    msPayer = .Name
                    msPayerQualifier = .IdentificationCodeQualifier
                    ' The definition comes from passing the qualifier to the lookup helper, and
                    ' that text is what the payer_definition column stores.
                    msPayerDefinition = GetBenefitEntityIdentificationType(.IdentificationCodeQualifier)
                    msPayerValue = .IdentificationCode
                End With

            Case eCurrentLoop.ng2100B
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2100B ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).NM1
                    msRequester = .Name
                    msRequesterQualifier = .IdentificationCodeQualifier
                    msRequesterDefinition = GetBenefitEntityIdentificationType(.IdentificationCodeQualifier)
                    msRequesterValue = .IdentificationCode
                End With

            Case eCurrentLoop.ng2100C
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2100C ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2100C(1).NM1
                    msProvider = .Name
                    msProviderQualifier = .IdentificationCodeQualifier
                    msProviderDefinition = GetBenefitEntityIdentificationType(.IdentificationCodeQualifier)
                    msProviderValue = .IdentificationCode
                End With

            ' Reads the NM1 of the subscriber at mi2000D, so this case is only meaningful inside
            ' the 2000D loop.
            Case eCurrentLoop.ng2100D
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2100D ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.NM1
                    ' The full name is built from last, first and middle name in that argument
                    ' order.
                    msSubscriber = MakeFullName(.Name, .FirstName, .MiddleName)
                    msMemberIDNbr = .IdentificationCode
                End With

            Case eCurrentLoop.ng2100E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2100E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D(mi2000D).Loop_2100D.Loop_2000E(mi2000E).Loop_2100E.NM1
                    msPatient = MakeFullName(.Name, .FirstName, .MiddleName)
                    ' This replaces the subscriber's member ID set by the 2100D case.
                    msMemberIDNbr = .IdentificationCode
                End With
        End Select

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadNM1Segment" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Stores the trace number from the TRN of the current 2200D or 2200E claim. Each claim
    ''' overwrites it, so the insert sees the last claim's number.
    ''' </summary>
    Private Sub LoadTRNSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        Select Case cLoop
            Case eCurrentLoop.ng2200D
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200D ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Item(mi2200D).TRN
                    msRefTransTraceNbr = .ReferenceIdentification1
                End With

            Case eCurrentLoop.ng2200E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2200E.Item(mi2200E).TRN
                    msRefTransTraceNbr = .ReferenceIdentification1
                End With
        End Select

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTRNSegment" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Loads the payer claim number from REF1 of the current claim, but only when the value is
    ''' non-blank, so an earlier value or one set through PayersClaimNbr is kept otherwise.
    ''' </summary>
    Private Sub LoadREF1Segment(ByRef cLoop As eCurrentLoop)
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        Select Case cLoop
            Case eCurrentLoop.ng2200D
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200D ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Item(mi2200D).REF1
                    ' Len returns an Integer that VB treats as True when nonzero. Example: a value
                    ' of three spaces trims to length 0, and the field is left unchanged.
                    If Len(Trim(.Value)) Then msPayersClaimNbr = .Value
                End With
            Case eCurrentLoop.ng2200E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2200E.Item(mi2200E).REF1
                    If Len(Trim(.Value)) Then msPayersClaimNbr = .Value
                End With
        End Select

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREF1Segment" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Copies REF2 of the current claim into the billing type. Unlike REF1 and REF3, this copy has
    ''' no blank check, so an empty value replaces an earlier one.
    ''' </summary>
    Private Sub LoadREF2Segment(ByRef cLoop As eCurrentLoop)
        Dim sAry() As String = New String(4) {}
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        Select Case cLoop

            Case eCurrentLoop.ng2200D
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200D ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Item(mi2200D).REF2
                    msBillingType = .Value
                End With
            Case eCurrentLoop.ng2200E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2200E.Item(mi2200E).REF2
                    msBillingType = .Value
                End With
        End Select

Exit_Procedure:
        Array.Clear(sAry, 0, sAry.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREF2Segment" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Loads the medical record number from REF3 of the current claim only when non-blank, so a
    ''' value set through MedRecIDNbr survives a blank segment.
    ''' </summary>
    Private Sub LoadREF3Segment(ByRef cLoop As eCurrentLoop)
        Dim sSection As New StringBuilder(String.Empty)
        On Error GoTo Error_Renamed

        Select Case cLoop
            Case eCurrentLoop.ng2200D
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200D ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2200D.Item(mi2200D).REF3
                    If Len(Trim(.Value)) Then msMedRecIDNbr = .Value
                End With

            Case eCurrentLoop.ng2200E
                sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200E ")
                With mcRTCResp.ClaimStatusResponseBatch(1).Transaction.Loop_2000A(1).Loop_2100A(1).Loop_2000B(1).Loop_2100B(1).Loop_2000C(1).Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2000E.Item(mi2000E).Loop_2100E.Loop_2200E.Item(mi2200E).REF3
                    If Len(Trim(.Value)) Then msMedRecIDNbr = .Value
                End With
        End Select

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadREF3Segment" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Returns the practice_name of the given practice from the first row of the query result. When
    ''' the ID is empty or no row matches, no value is assigned and the function returns Nothing.
    ''' </summary>
    Private Function GetPractice(ByRef sPracticeID As String) As String
        Dim sSection As New StringBuilder(String.Empty)
        Dim iReturnCode As Short
        Dim cTrans As New MITAREXTransType

        ' Comparing with vbNullString treats both Nothing and an empty string as missing, so
        ' neither reaches the query.
        If sPracticeID <> vbNullString Then
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- cLoop mc2200E ")
            With cTrans
                .Init()
                .Trans = "SELECT"
                .Table = "practice"
                .Columns = "practice_name"
                ' Single quotes are doubled before the ID is placed inside the quoted literal.
                ' Example: O'Hara becomes O''Hara.
                .Where = "WHERE practice_id = '" & Replace(sPracticeID, "'", "''") & "'"
            End With
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Process  SELECT trans on practice")
            Dim lRows As Integer
            Dim sPractice(,) As String = Nothing
            iReturnCode = mcMisc.Process(mcODBC.DBLoadArray(cTrans, sPractice, 0, lRows))
            ' The result array is read at (1, 1), the first column of the first row in the 1-based
            ' indexing this code uses.
            If lRows > 0 Then
                GetPractice = sPractice(1, 1)
                Exit Function
            Else
                GoTo Exit_Procedure
            End If
        Else
            GoTo Exit_Procedure
        End If

Exit_Procedure:
        cTrans = Nothing
        mcMisc.ReRaiseError()
    End Function

    ''' <summary>
    ''' Writes the parsed category code, status code and version flag onto the claim_requests row
    ''' that the caller identified through ClaimRequestID.
    ''' </summary>
    Private Sub UpdateClaimRequest(ByRef sClaimRequestID As Object, ByRef sCategoryID As Object, ByRef sCode As Object, ByRef sST03 As Object)
        Dim sSection As New StringBuilder(String.Empty)
        Dim cTrans As New MITAREXTransType
        Dim iReturnCode As Short
        Dim vUpdateRules() As Object = Nothing

        On Error GoTo Error_Renamed

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Prepare update claim request table")
        With cTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "claim_requests"
            ' Vars(1) to Vars(3) are bound to these columns in this order: category code, status
            ' code, then the S or R version flag.
            .VarColumns = "status_cat_code, status_code, claim_277_status"
            ' Quotes in the request ID are doubled before it goes into the WHERE literal. An empty
            ' ID produces a WHERE that matches only a row with an empty claim_request_id.
            .Where = "WHERE claim_request_id = '" & Replace(CStr(sClaimRequestID), "'", "''") & "'"
            .Vars(1) = CStr(sCategoryID)
            .Vars(2) = CStr(sCode)
            .Vars(3) = CStr(sST03)
            .Signature = SignatureFormat.CUSTOMUSERWHEREDATE
        End With
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- process update claim request table")
        iReturnCode = mcMisc.Process(mcODBC.DBTransSingle(vUpdateRules, cTrans))

Exit_Procedure:
        vUpdateRules = Nothing
        cTrans = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateClaimRequest" & sSection.ToString)
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Writes one claim_status row, one claim_status_claim row and one claim_status_claim_data row,
    ''' all keyed by msCSID. It then updates the claim request, runs the three task checks and,
    ''' under the condition below, adds a chart note. Returns True only when the first insert
    ''' reports -1.
    ''' </summary>
    Private Function InsertClaimStatusData() As Boolean
        Dim sSection As New StringBuilder(String.Empty)
        Dim cTrans As New MITAREXTransType()
        Dim cTask As MITAREXTaskAction
        Dim iReturnCode As Short
        Dim vRules() As Object = Nothing
        Dim sTempGuid As String
        Dim sNoteID As String
        Dim sCategoryTaskId As String = Nothing
        Dim sCodeTaskId As String = Nothing
        Dim sMessageTaskId As String = Nothing

        cTrans = New MITAREXTransType
        ' The task helper is built from gcMisc and gcODBC, not from this instance's mcMisc and
        ' mcODBC.
        cTask = New MITAREXTaskAction(gcMisc, gcODBC)
        On Error GoTo Error_Renamed
        InsertClaimStatusData = False
        ''' Begin Claim Status table ***
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- insert claim status table")
        With cTrans
            .Init()
            .Trans = "insert"
            .Table = "claim_status"
            ' The Vars indexes map to these columns by position. For example, Vars(15) holds
            ' msST03 for claim_version and Vars(16) holds msPatientCtrlNbr for
            ' patient_account_nbr, so the two lists must change together.
            .VarColumns = "cs_id, transaction_id, payer, payer_qualifier, payer_definition, payer_value, requester, requester_qualifier, requester_definition, " & _
                    "requester_value, provider, provider_qualifier, provider_definition, provider_value, claim_version, patient_account_nbr, " & _
                    "subscriber, social_security_nbr, patient, enc_nbr, batch_id, member_id_nbr, practice_id "
            .Vars(1) = msCSID
            .Vars(2) = msTransactionId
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
            .Vars(16) = msPatientCtrlNbr
            .Vars(17) = msSubscriber
            .Vars(18) = msSSN
            ' Falls back to the subscriber when no dependent name was parsed. Example: a patient
            ' of two spaces trims to length 0, so the subscriber name is stored.
            .Vars(19) = IIf(Len(Trim(msPatient)) > 0, msPatient, msSubscriber)
            .Vars(20) = msEncNbr
            .Vars(21) = msBatchID
            .Vars(22) = msMemberIDNbr
            .Vars(23) = mcMisc.PracticeID
            .Signature = SignatureFormat.CUSTOMUSERWHEREDATE
        End With
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Process insert claim status table")
        iReturnCode = mcMisc.Process(mcODBC.DBTransSingle(vRules, cTrans))

        ' Only this first insert decides the return value; failures of the later inserts and
        ' updates do not change it.
        If iReturnCode = -1 Then InsertClaimStatusData = True

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :-  Prepare insert claim_status_claim  table")
        sTempGuid = mcODBC.CreateGUID
        With cTrans
            .Init()
            .Trans = "insert"
            .Table = "claim_status_claim"
            ' The id column is filled with msCSID, the same value written to cs_id at position 19.
            ' GetTableValues joins on csc_id = cs_id, so both must stay equal.
            .VarColumns = "csc_id, transaction_id,ref_trans_trace_nbr,practice_name,enc_id,payers_claim_nbr,claim_statement_per_start,status_info_effective_date,total_claim_charge_amt," & _
                    "claim_payment_amt,payment_date,payment_method,check_issue_date,check_nbr,billing_type,med_rec_id_nbr, claim_id, text_message, cs_id"
            ' The Init call in the With block resets cTrans before reuse, so no Vars from the
            ' claim_status insert carry over.
            .Vars(1) = msCSID
            .VarFormat(1) = TransTypeFormat.VARWITHQUOTE
            .Vars(2) = msTransactionId
            .VarFormat(2) = TransTypeFormat.VARWITHQUOTE
            .Vars(3) = msRefTransTraceNbr
            .Vars(4) = msPracticeName
            .Vars(5) = msEncounterID
            .VarFormat(5) = TransTypeFormat.VARWITHQUOTE
            .Vars(6) = msPayersClaimNbr
            .Vars(7) = msClaimStatementPerStart
            .Vars(8) = msStatusInfoEffDate
            .Vars(9) = msTotalClaimChargeAmt
            .Vars(10) = msClaimPayment
            .Vars(11) = msPaymentDate
            .VarFormat(11) = TransTypeFormat.VARWITHQUOTE
            .Vars(12) = msPaymentMethod
            .Vars(13) = msCheckIssueDate
            .VarFormat(13) = TransTypeFormat.VARWITHQUOTE
            .Vars(14) = msCheckNbr
            .Vars(15) = msBillingType
            .Vars(16) = msMedRecIDNbr
            .Vars(17) = msClaimID
            .VarFormat(17) = TransTypeFormat.VARWITHQUOTE
            .Vars(18) = msTextMessage
            .Vars(19) = msCSID
            .VarFormat(19) = TransTypeFormat.VARWITHQUOTE
            .Signature = SignatureFormat.CUSTOMUSERWHEREDATE
        End With
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :-  Process insert claim_status_claim  table")
        iReturnCode = mcMisc.Process(mcODBC.DBTransSingle(vRules, cTrans))

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :-  Call UpdateClaimRequest")
        ' Runs after the status rows are inserted and uses the category code, status code and
        ' version flag left by the last STC parsed.
        UpdateClaimRequest(msClaimRequestID, msCategoryCode, msCode, msST03)

        sNoteID = mcODBC.CreateGUID()

        ' MMInitPass is called once before the three checks, and the same helper then serves all
        ' of them.
        MMInitPass(cTask)
        cTask.CheckClaimStatusCatCode(msPatientID, msEncounterID, msCategoryCode, msTextMessage)
        sCategoryTaskId = cTask.TaskID
        ' Clearing TaskID after reading it means one check's ID cannot be read as the next check's
        ' if that check leaves the property untouched.
        cTask.TaskID = Nothing

        cTask.CheckClaimStatusCode(msPatientID, msEncounterID, msCode)
        sCodeTaskId = cTask.TaskID
        cTask.TaskID = Nothing

        ' The message check receives a code looked up from the free-form text, not the text
        ' itself; a message with no single matching code passes an empty string.
        cTask.CheckClaimStatusMsgCode(msPatientID, msEncounterID, GetMessageCode(msTextMessage))
        sMessageTaskId = cTask.TaskID
        cTask.TaskID = Nothing

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :-  insert trans on claim_status_claim_data ")
        With cTrans
            .Init()
            .Trans = "insert"
            .Table = "claim_status_claim_data"
            ' The three task IDs from the checks go into task_id_1 to task_id_3, and the value
            ' column receives the status code definition (msCodeDef).
            .VarColumns = "cscd_id, transaction_id, ref_trans_trace_nbr, category_code, code, category_def, location, value, task_id_1, task_id_2, task_id_3, payers_claim_nbr"
            .Vars(1) = msCSID
            .VarFormat(1) = TransTypeFormat.VARWITHQUOTE
            .Vars(2) = msTransactionId
            .VarFormat(2) = TransTypeFormat.VARWITHQUOTE
            .Vars(3) = msRefTransTraceNbr
            .Vars(4) = msCategoryCode
            .Vars(5) = msCode
            .Vars(6) = msCategoryDef
            .Vars(7) = msLocation
            .Vars(8) = msCodeDef
            .Vars(9) = sCategoryTaskId
            .VarFormat(9) = TransTypeFormat.VARWITHQUOTE
            .Vars(10) = sCodeTaskId
            .VarFormat(10) = TransTypeFormat.VARWITHQUOTE
            .Vars(11) = sMessageTaskId
            .VarFormat(11) = TransTypeFormat.VARWITHQUOTE
            .Vars(12) = msPayersClaimNbr
            .Signature = SignatureFormat.CUSTOMUSERWHEREDATE
        End With
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :-  Process trans on claim_status_claim_data ")
        iReturnCode = mcMisc.Process(mcODBC.DBTransSingle(vRules, cTrans))

        ' The note is only written when this condition on the lengths of the encounter and patient
        ' IDs is nonzero. Note that And on two Integers combines them bit by bit.
        If Len(msEncounterID) And Len(msPatientID) Then
            With cTrans
                .Init()
                .Trans = "insert"
                .Table = "notes"
                .VarColumns = "practice_id, person_id, note_id, folder_id, encounter_id, description, share_ind, lockout_ind, delete_ind, textdata"
                .Vars(1) = mcMisc.PracticeID
                .Vars(2) = msPatientID
                .VarFormat(2) = TransTypeFormat.VARWITHQUOTE
                .Vars(3) = sNoteID
                .VarFormat(3) = TransTypeFormat.VARWITHQUOTE
                .Vars(4) = "CHART NOTES"
                .Vars(5) = msEncounterID
                .VarFormat(5) = TransTypeFormat.VARWITHQUOTE
                .Vars(6) = "RTS-Claim Status"
                .Vars(7) = "N" 'share_ind
                .Vars(8) = "N" 'lockout_ind
                .Vars(9) = "N" 'delete_ind
                ' The note text is one line per field joined with vbNewLine. It uses msPatient as
                ' parsed, without the subscriber fallback used for the claim_status patient
                ' column.
                .Vars(10) = "Patient Name: " & msPatient & vbNewLine & _
                        "Encounter Number: " & msEncNbr & vbNewLine & _
                        "Claim Number: " & msPayersClaimNbr & vbNewLine & _
                        "Category Code: " & msCategoryDef & vbNewLine & _
                        "Status Code: " & msCodeDef & vbNewLine & _
                        "Payment Date: " & msPaymentDate & vbNewLine & _
                        "Payment Method: " & GetPaymentMethodCode(msPaymentMethod) & vbNewLine & _
                        "Check Number: " & msCheckNbr & vbNewLine & _
                        "Total Claim Charge Amount: " & msTotalClaimChargeAmt & vbNewLine & _
                        "Claim Payment Amount: " & msClaimPayment & vbNewLine & _
                        "Message: " & msTextMessage
                .Signature = SignatureFormat.CUSTOMUSERWHEREDATE
            End With
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :-  Process trans on claim_status_claim_data ")
            iReturnCode = mcMisc.Process(mcODBC.DBTransSingle(vRules, cTrans))
        End If

Exit_Procedure:
        vRules = Nothing
        cTrans = Nothing
        cTask = Nothing
        mcMisc.ReRaiseError()
        Exit Function

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertClaimStatusData" & sSection.ToString)
        ' Resume, unlike the GoTo used by the other handlers, leaves error-handling mode and
        ' clears Err before the cleanup runs.
        Resume Exit_Procedure
    End Function

    ''' <summary>
    ''' Looks up the code_tables code whose description equals the message text exactly under
    ''' code_type claim_status_msg. It returns String.Empty when the message is empty or when zero
    ''' or several rows match.
    ''' </summary>
    Private Function GetMessageCode(ByVal sMsg As String) As String
        Dim cTrans As New MITAREXTransType
        Dim iMsg As Short
        Dim lRows As Integer
        Dim sSection As New StringBuilder(String.Empty)
        Dim sMessageCode(,) As String = Nothing

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Prepare SELECT on code_tables")
        If Not String.IsNullOrEmpty(sMsg) Then
            With cTrans
                .Init()
                .Trans = "SELECT"
                .Table = "code_tables"
                .Columns = "code"
                .Where = "WHERE description = '" & Replace(sMsg, "'", "''") & "' AND code_type = 'claim_status_msg'"
            End With
            sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Process SELECT on code_tables")
            iMsg = mcMisc.Process(mcODBC.DBLoadArray(cTrans, sMessageCode, 0, lRows))
            ' Only exactly one row counts as a match. Example: two rows with the same description
            ' give lRows = 2, and the result is String.Empty.
            If lRows = 1 Then
                GetMessageCode = sMessageCode(1, 1)
                Exit Function
            Else
                GetMessageCode = String.Empty
            End If
        Else
            GetMessageCode = String.Empty
        End If

Exit_Procedure:
        cTrans = Nothing
        sMessageCode = Nothing
        mcMisc.ReRaiseError()
        Exit Function
    End Function

    ''' <summary>
    ''' Creates a fresh temporary table and fills it with every stored status row of the given batch
    ''' for the current practice. It returns the table name through sRPCSTempTable so the caller can
    ''' query it before calling DropTempTables.
    ''' </summary>
    Public Sub SelectIntoTempTable(ByRef sBatchID As String, ByRef sRPCSTempTable As String)
        Dim iReturnCode As Short
        Dim sSection As New StringBuilder(String.Empty)
        Dim ts(1) As MITAREXTransTSType

        On Error GoTo Error_Renamed

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- CreateTempTable")
        ' Creating the table sets msRPCSTempTable, which the INSERT below targets, so this call
        ' must come first.
        CreateTempTable()

        ts(1) = New MITAREXTransTSType

        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Prepare for temp table insertion")
        With ts(1)
            ' The target columns and the SELECT list from GetTableValues match by position. The
            ' literal RTS-Transaction lands in dos_file_name and cs.enc_nbr lands in visit_id.
            .Sql = "INSERT INTO " & msRPCSTempTable & _
                    " (transaction_id, payer, payer_qualifier, payer_definition, payer_value, requester, requester_qualifier, requester_definition, requester_value, provider," & _
                         "provider_qualifier, provider_definition, provider_value, subscriber, member_id_nbr, employers_id_nbr, social_security_nbr, patient, patient_relationship," & _
                         " dos_file_name, ref_trans_trace_nbr," & _
                         "practice_name, visit_id, payers_claim_nbr, claim_statement_per_start, status_info_effective_date, total_claim_charge_amt, claim_payment_amt, payment_date," & _
                         " payment_method, check_issue_date, check_nbr, billing_type, med_rec_id_nbr, claim_id, category_code, code, category_def, location," & _
                         "value,text_message, patient_account_nbr) " & GetTableValues(sBatchID)

        End With
        sSection.Length = 0 : sSection.Capacity = 0 : sSection.Append("  Section :- Process temp table insertion")
        iReturnCode = mcMisc.Process(mcODBC.DBExecManyTS(ts))
        ' The name is handed back only after the insert; if an earlier step fails the handler
        ' skips this line and the caller's variable keeps its prior value.
        sRPCSTempTable = msRPCSTempTable

Exit_Procedure:
        Array.Clear(ts, 0, ts.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "SelectIntoTempTable" & sSection.ToString)
        Resume Exit_Procedure
    End Sub

    ''' <summary>
    ''' Builds and runs a CREATE statement for the RPCS_ temporary table whose columns receive the
    ''' SELECT in GetTableValues, and treats any return code other than -1 as failure.
    ''' </summary>
    Private Sub CreateTempTable()
        Dim iReturnCode As Short
        Dim sSql As String
        Dim ts(1) As MITAREXTransTSType

        On Error GoTo Error_Renamed

        ts(1) = New MITAREXTransTSType

        ' The name field is cleared before it is passed with the RPCS_ prefix to the helper. The
        ' column list is appended to the text that helper returns.
        msRPCSTempTable = vbNullString
        sSql = mcODBC.CreateTempTableConversion(msRPCSTempTable, "RPCS_") + " ("
        sSql = sSql & "dos_file_name char(255)"
        sSql = sSql & ", transaction_id Char(12)"
        sSql = sSql & ", payer varchar(254)"
        sSql = sSql & ", payer_qualifier varchar(30)"
        sSql = sSql & ", payer_definition varchar(254)"
        sSql = sSql & ", payer_value varchar(30)"
        sSql = sSql & ", requester varchar(254)"
        sSql = sSql & ", requester_qualifier varchar(30)"
        sSql = sSql & ", requester_definition varchar(254)"
        sSql = sSql & ", requester_value varchar(30)"
        sSql = sSql & ", provider varchar(254)"
        sSql = sSql & ", provider_qualifier varchar(30)"
        sSql = sSql & ", provider_definition varchar(254)"
        sSql = sSql & ", provider_value varchar(30)"
        sSql = sSql & ", Subscriber varchar(254)"
        sSql = sSql & ", member_id_nbr varchar(30)"
        sSql = sSql & ", employers_id_nbr varchar(30)"
        sSql = sSql & ", social_security_nbr varchar(12)"
        sSql = sSql & ", patient varchar(75)"
        sSql = sSql & ", patient_relationship varchar(75)"
        sSql = sSql & ", ref_trans_trace_nbr char(25)"
        sSql = sSql & ", practice_name varchar(100)"
        sSql = sSql & ", visit_id char(12)"
        sSql = sSql & ", payers_claim_nbr char(30)"
        sSql = sSql & ", claim_statement_per_start char(30)"
        sSql = sSql & ", status_info_effective_date char(12)"
        sSql = sSql & ", total_claim_charge_amt char(15)"
        sSql = sSql & ", claim_payment_amt char(15)"
        sSql = sSql & ", payment_date char(12)"
        sSql = sSql & ", payment_method char(30)"
        sSql = sSql & ", check_issue_date char(12)"
        sSql = sSql & ", check_nbr char(30)"
        sSql = sSql & ", billing_type char(30)"
        sSql = sSql & ", med_rec_id_nbr Char(30)"
        sSql = sSql & ", category_code varchar(255)"
        sSql = sSql & ", code varchar(255)"
        sSql = sSql & ", category_def varchar(255)"
        sSql = sSql & ", location varchar(55)"
        sSql = sSql & ", value varchar(255)"
        sSql = sSql & ", claim_id varchar(40)"
        sSql = sSql & ", text_message text"
        sSql = sSql & ", patient_account_nbr varchar(20)"
        sSql = sSql & ", created_by int"
        sSql = sSql & ", create_timestamp datetime"
        sSql = sSql & ", modified_by int"
        sSql = sSql & ", modify_timestamp datetime"
        sSql = sSql & " )"
        ' The helper's on-commit text is appended after the closing parenthesis so it follows the
        ' column list.
        sSql = sSql + mcODBC.CreateTempTableOnCommitPreserveRows

        ts(1).Sql = sSql
        iReturnCode = mcMisc.Process(mcODBC.DBExecManyTS(ts))
        ' This code treats -1 as success. Any other code sets a description and jumps to the
        ' handler, so SelectIntoTempTable does not go on to insert.
        If iReturnCode <> -1 Then
            Err.Description = "Error creating Claim Status temporary tables. "
            GoTo Error_Renamed
        End If

Exit_Procedure:
        Array.Clear(ts, 0, ts.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateTempTable")
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Builds the SELECT that feeds the temporary table: claim_status rows of one batch and
    ''' practice, left-joined to their claim and claim-data rows on the shared key. A status row
    ''' without a match still appears, with nulls for the joined columns.
    ''' </summary>
    Private Function GetTableValues(ByRef sBatchID As Object) As String
        Dim sSql As String
        sSql = "SELECT "
        sSql = sSql + "cs.transaction_id, cs.payer, cs.payer_qualifier, cs.payer_definition, cs.payer_value, cs.requester, "
        sSql = sSql + "cs.requester_qualifier, cs.requester_definition, cs.requester_value, cs.provider, cs.provider_qualifier, cs.provider_definition, "
        sSql = sSql + "cs.provider_value, cs.subscriber, cs.member_id_nbr, cs.employers_id_nbr, cs.social_security_nbr, cs.patient, cs.patient_relationship, "
        ' The constant RTS-Transaction and cs.enc_nbr sit at the positions of dos_file_name and
        ' visit_id in the INSERT column list.
        sSql = sSql + "'RTS-Transaction', csc.ref_trans_trace_nbr, csc.practice_name, cs.enc_nbr, csc.payers_claim_nbr, "
        sSql = sSql + "csc.claim_statement_per_start, csc.status_info_effective_date, csc.total_claim_charge_amt, csc.claim_payment_amt, csc.payment_date,  "
        sSql = sSql + "csc.payment_method, csc.check_issue_date, csc.check_nbr, csc.billing_type, csc.med_rec_id_nbr, csc.claim_id, cscd.category_code, "
        sSql = sSql + "cscd.code, cscd.category_def, cscd.location, cscd.value, csc.text_message, cs.patient_account_nbr "
        ' Both joins compare against cs.cs_id because InsertClaimStatusData writes the same msCSID
        ' into csc_id and cscd_id.
        sSql = sSql + "FROM claim_status cs LEFT JOIN claim_status_claim csc on csc.csc_id = cs.cs_id LEFT JOIN claim_status_claim_data cscd ON cscd.cscd_id = cs.cs_id "
        ' The batch ID and practice ID have their quotes doubled before being placed in the
        ' literals. Example: a batch ID of A'1 becomes A''1.
        sSql = sSql & "WHERE cs.batch_id = '" & Replace(CStr(sBatchID), "'", "''") & "' AND practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"

        GetTableValues = sSql
    End Function

    ''' <summary>
    ''' Drops the temporary table named in msRPCSTempTable. It must run on the same instance before
    ''' Init, since Init clears that name.
    ''' </summary>
    Public Sub DropTempTables()
        On Error GoTo Error_Renamed
        mcODBC.DBDropTempTable((msRPCSTempTable))

Exit_Procedure:
        mcMisc.ReRaiseError()
        Exit Sub

Error_Renamed:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "DropTempTables")
        GoTo Exit_Procedure
    End Sub

    ''' <summary>
    ''' Clears the response, every loop counter and every string field, including the values set
    ''' through the public properties. Any property values must be assigned after this call.
    ''' </summary>
    Public Sub Init()
        mcRTError = CType(Nothing, [Error])
        mcRTCResp = CType(Nothing, Transaction)
        mi2000C = 0
        mi2100C = 0
        mi2000D = 0
        mi2100D = 0
        mi2200D = 0
        mi2220D = 0
        mi2000E = 0
        mi2100E = 0
        mi2200E = 0
        mi2220E = 0
        msSubscriber = vbNullString
        msMemberIDNbr = vbNullString
        msEmployersIDNbr = vbNullString
        msSSN = vbNullString
        msPatient = vbNullString
        msPatientRelationship = vbNullString
        msClaimStatus = vbNullString
        msRPCSTempTable = vbNullString
        msPatientID = vbNullString
        msEncounterID = vbNullString
        msClaimRequestID = vbNullString
        msEncNbr = vbNullString
        msPatientCtrlNbr = vbNullString
        msClaimID = vbNullString
        msPracticeName = vbNullString
        msBatchID = vbNullString
        msCSID = vbNullString
        msTransactionId = vbNullString
        msPayer = vbNullString
        msPayerQualifier = vbNullString
        msPayerDefinition = vbNullString
        msPayerValue = vbNullString
        msRequester = vbNullString
        msRequesterQualifier = vbNullString
        msRequesterDefinition = vbNullString
        msRequesterValue = vbNullString
        msProvider = vbNullString
        msProviderQualifier = vbNullString
        msProviderDefinition = vbNullString
        msProviderValue = vbNullString
        msPatientAccountNbr = vbNullString
        msST03 = vbNullString
        msRefTransTraceNbr = vbNullString
        msClaimStatementPerStart = vbNullString
        msStatusInfoEffDate = vbNullString
        msTotalClaimChargeAmt = vbNullString
        msClaimPayment = vbNullString
        msPaymentDate = vbNullString
        msPaymentMethod = vbNullString
        msCheckIssueDate = vbNullString
        msCheckNbr = vbNullString
        msPayersClaimNbr = vbNullString
        msBillingType = vbNullString
        msMedRecIDNbr = vbNullString
        msCategoryCode = vbNullString
        msCode = vbNullString
        msCategoryDef = vbNullString
        msLocation = vbNullString
        msCodeDef = vbNullString
        msTextMessage = vbNullString

    End Sub

    ''' <summary>
    ''' BatchID and the properties below supply IDs that parsing does not fill; they flow into the
    ''' inserts, the update, the task checks and the note.
    ''' </summary>
    Public Property BatchID() As String
        Get
            BatchID = msBatchID
        End Get
        Set(ByVal Value As String)
            msBatchID = Value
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

    Public Property EncNbr() As String
        Get
            EncNbr = msEncNbr
        End Get
        Set(ByVal Value As String)
            msEncNbr = Value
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

    Public Property ClaimRequestID() As String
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

    Public Property PatientID() As String
        Get
            PatientID = msPatientID
        End Get
        Set(ByVal Value As String)
            msPatientID = Value
        End Set
    End Property

    ''' <summary>
    ''' REF1 parsing overwrites this value whenever the segment is non-blank, so a value set here
    ''' only survives a blank REF1.
    ''' </summary>
    Public Property PayersClaimNbr() As String
        Get
            PayersClaimNbr = msPayersClaimNbr
        End Get
        Set(ByVal Value As String)
            msPayersClaimNbr = Value
        End Set
    End Property

    Public Property MedRecIDNbr() As String
        Get
            MedRecIDNbr = msMedRecIDNbr
        End Get
        Set(ByVal Value As String)
            msMedRecIDNbr = Value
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

    ''' <summary>
    ''' Stores the injected helpers in the inherited fields that every method here uses for logging,
    ''' database access and events.
    ''' </summary>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oOdbc As NGEPMCDB, ByVal oSigEvents As MITAREXSigEvents)
        MyBase.New()
        mcMisc = oMisc
        mcODBC = oOdbc
        mcSigEvents = oSigEvents
    End Sub

End Class
