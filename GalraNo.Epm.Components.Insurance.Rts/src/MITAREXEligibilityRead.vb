' Rebuilds the X12 text of eligibility responses from an already parsed response object, producing
' one string per transaction in the batch. ProcessEligResponse writes the envelope and header
' segments for each transaction. It then descends through loops 2000A, 2000B, 2000C and 2000D with
' a chain of Parse_ routines, and each Load routine copies one segment's fields into a 1-based
' string array that CreateResponseString turns into "ID*e1*e2~" text. The position in the tree is
' kept in shared Short index fields, which each Parse_ routine sets in its For loop and every Load
' routine reads, so a Load routine only reads the right record when it is called from inside the
' loops that set its indexes. Segment text collects in msFileText and error log lines collect in
' msErrorMsg, and both are reset for each transaction. The X12 version string decides whether the
' 5010-only segments are written and whether loop 2120 is read as a single object or as a
' collection.
Imports System.Text
Imports GalraNo.Epm.Base
Imports Microsoft.VisualBasic
Imports GalraNo.RT.Client
Imports GalraNo.RT.TransactionsObject

''' <summary>
''' One instance keeps its loop cursors, the current response and the text being built in instance
''' fields between calls, so two ProcessEligResponse calls on the same instance must not overlap, or
''' one would move the other's cursors.
''' </summary>
Friend Class MITAREXEligibilityRead
    Inherits NGEPMBase

#Region " Class Object"
    ''' <summary>
    ''' These fourteen Short constants carry the same values, 1 through 14, as the members of
    ''' eCurrentLoop, in the same order.
    ''' </summary>
    Private Const mc2000A As Short = 1
    Private Const mc2000B As Short = 2
    Private Const mc2000C As Short = 3
    Private Const mc2000D As Short = 4
    Private Const mc2100A As Short = 5
    Private Const mc2100B As Short = 6
    Private Const mc2100C As Short = 7
    Private Const mc2100D As Short = 8
    Private Const mc2110C As Short = 9
    Private Const mc2110D As Short = 10
    Private Const mc2115C As Short = 11
    Private Const mc2115D As Short = 12
    Private Const mc2120C As Short = 13
    Private Const mc2120D As Short = 14

    ''' <summary>
    ''' Tells each Load routine which loop's record to read. Every Load routine branches on this
    ''' value with Select Case. A call that omits the optional argument passes 0, which matches no
    ''' Case, so the array stays blank and CreateResponseString writes nothing.
    ''' </summary>
    Private Enum eCurrentLoop As Integer
        'Current working loop
        ng2000A = 1
        ng2000B = 2
        ng2000C = 3
        ng2000D = 4
        ng2100A = 5
        ng2100B = 6
        ng2100C = 7
        ng2100D = 8
        e2110C = 9
        e2110D = 10
        e2115C = 11
        e2115D = 12
        e2120C = 13
        e2120D = 14
    End Enum

    ''' <summary>
    ''' Index (1-based) of the transaction being rendered within EligibilityResponseBatch. It is
    ''' also the slot of asImageText that receives that transaction's text.
    ''' </summary>
    Private miTrans As Short
    ''' <summary>
    ''' Loop cursors, one per nested loop level. Each is assigned only by the For loop of the
    ''' matching Parse_ routine and read by every Load routine below it. Their values persist after
    ''' the loops end, so a stale cursor is still in place when a routine reads a level that no loop
    ''' is walking.
    ''' </summary>
    Private mi2000A As Short
    Private mi2000B As Short
    Private mi2000C As Short
    Private mi2110C As Short
    Private mi2115C As Short
    Private mi2120C As Short
    Private mi2000D As Short
    Private mi2110D As Short
    Private mi2115D As Short
    Private mi2120D As Short

    ''' <summary>
    ''' The response being rendered. It is set at the start of ProcessEligResponse and set to
    ''' Nothing on its exit path, so Load routines only work during that call.
    ''' </summary>
    Private mcRTCResp As GalraNo.RT.Client.Transaction
    Private mcRTError As GalraNo.RT.ErrorManager.Error
    Private mbCreateFiles As Boolean
    ''' <summary>
    ''' Segment text for the current transaction. CreateResponseString appends to it, and
    ''' ProcessEligResponse resets it at the start of each transaction.
    ''' </summary>
    Private msFileText As String
    ''' <summary>
    ''' X12Version of the current transaction. Every version branch compares it to "5010" exactly,
    ''' so any other string takes the non-5010 path.
    ''' </summary>
    Private msVersion As String
    ''' <summary>
    ''' Declared as String, so the Boolean passed to ProcessEligResponse is stored as its text form.
    ''' HandleError converts it back when it tests the value with Or.
    ''' </summary>
    Private mbBatchMode As String
    ''' <summary>
    ''' Log lines that HandleError appends. The text is cleared for each transaction and appended
    ''' after that transaction's segments in asImageText.
    ''' </summary>
    Private msErrorMsg As String
    ''' <summary>
    ''' Transaction GUID as text. LoadSIDSegments writes it, uppercased, into the SID segment.
    ''' </summary>
    Private msTransID As String
#End Region

#Region " Process Eligibility 271 Response Information"

    ''' <summary>
    ''' Process the 271 response client object.
    ''' </summary>
    ''' <param name="cRTCResponse">The RTC Response client object.</param>
    ''' <param name="asImageText">The reference used to pass asImageText back to calling object.</param>
    ''' <param name="BatchMode">True if running in batch mode.</param>
    Public Function ProcessEligResponse(ByRef cRTCResponse As GalraNo.RT.Client.Transaction, ByRef asImageText() As String, Optional ByVal BatchMode As Boolean = False) As Boolean
        ' Holds a section label that is appended to the method name in any error log line, so the
        ' entry shows the last step reached, e.g. "ProcessEligResponse  Section
        ' :-Parse_2000A_InformationSourceLevel ".
        Dim sVerMethodName As New StringBuilder(String.Empty)

        ' Errors that escape the Parse_ chain land here, because Parse_2000A, Parse_2000B and
        ' Parse_2000C have no handlers of their own. One such error logs, skips the rest of the
        ' batch and leaves the return value False.
        On Error GoTo PROC_ERR
        ' The response is held in a field rather than passed as an argument, because every Parse_
        ' and Load routine reaches its data through mcRTCResp.
        mcRTCResp = cRTCResponse
        mcRTError = New GalraNo.RT.ErrorManager.Error

        ' Leaves a single slot at index 0, keeping the caller's element 0 if one exists and
        ' creating the array if the caller passed Nothing. Slot 0 is never written here, so
        ' results run from index 1 and match miTrans.
        ReDim Preserve asImageText(0)
        ' The Boolean is stored in a String field as "True" or "False".
        mbBatchMode = BatchMode

        ' The counter is Short, so a batch count above 32767 raises an overflow error, which goes
        ' to PROC_ERR. An empty batch skips the loop, leaves the array at one slot and still
        ' returns True.
        For miTrans = 1 To cRTCResponse.EligibilityResponseBatch.Count
            ' The version is read per transaction, so one batch can mix 5010 and non-5010
            ' transactions and each one takes its own branches.
            msVersion = cRTCResponse.EligibilityResponseBatch.Item(miTrans).Transaction.X12Version
            msTransID = cRTCResponse.EligibilityResponseBatch.Item(miTrans).Transaction.TransactionGuid.ToString
            ' Both buffers are cleared so that text and errors from one transaction never carry
            ' into the next one's output.
            msErrorMsg = String.Empty
            msFileText = vbNullString

            'File Header Info
            sVerMethodName.Clear.Append("  Section :-LoadISASegments ")
            ' The envelope is written in order ISA, GS, ST, BHT, SID. ISA and GS (and GE and IEA
            ' below) come from the batch rather than the transaction, so every transaction's
            ' string repeats the same interchange and group envelope.
            LoadISASegments()
            LoadGSSegments()
            LoadSTSegments()
            LoadBHTSegments()
            ' SID follows BHT and carries this transaction's GUID, which is what links each output
            ' string back to its transaction.
            LoadSIDSegments()


            ' -------- NM1*41 segment where PayerName is stored
            sVerMethodName.Clear.Append("  Section :-Parse_2000A_InformationSourceLevel ")
            ' The whole hierarchical body is written from here. Every loop below 2000A is reached
            ' only through this call chain, which also sets all the loop cursors.
            Call Parse_2000A_InformationSourceLevel()

            ' The trailers SE, GE and IEA copy the counts and control numbers from the parsed
            ' response rather than counting the segments written here. Adding or dropping segments
            ' does not change SE, and neither does the LS/LE removal below.
            LoadSESegments()
            LoadGESegments()
            LoadIEASegments()

            'Add file contents into array that will be returned to calling object
            ReDim Preserve asImageText(miTrans)
            ' Removes each LS/LE pair with nothing between them, which happens when a 2110 loop
            ' has loop identifier "2120" but no 2120 segment was written. For example
            ' "EB*1~LS*2120~LE*2120~" becomes "EB*1~". Any logged error text follows the segments
            ' in the same slot.
            asImageText(miTrans) = Replace(msFileText, "LS*2120~LE*2120~", "") & msErrorMsg
        Next miTrans

        ' The flag is set only after every transaction is done, so any jump to PROC_ERR leaves the
        ' function returning False.
        ProcessEligResponse = True

PROC_EXIT:
        ' The success path and the error path both pass through here, so the response reference is
        ' always dropped before returning.
        mcRTCResp = Nothing
        mcRTError = Nothing
        mcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        ' The log entry names the method plus the last section label. Resume clears the error and
        ' goes on to the common exit.
        Call HandleError(Err, TypeName(Me), "ProcessEligResponse" & sVerMethodName.ToString)
        Resume PROC_EXIT

    End Function

    ''' <summary>
    ''' For each 2000A loop, this writes HL and AAA, then the 2100A name group, then every 2000B
    ''' loop under it. The segment order in the output follows the call order here.
    ''' </summary>
    Private Sub Parse_2000A_InformationSourceLevel()
        ' Sets mi2000A, which every deeper Parse_ and Load routine uses as the first index below
        ' the transaction.
        For mi2000A = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Count

            'Load HL Information Source Level
            LoadHLSegment(eCurrentLoop.ng2000A)

            'Load 270 Requester AAA
            LoadAAASegment(eCurrentLoop.ng2000A)

            'Parse the loop-2100A Payer Name information
            Parse_2100A_InformationSourceName()

            'Parse the loop-2000B Information Receiver Level Information
            Parse_2000B_InformationReceiverLevel()
        Next mi2000A
    End Sub

    ''' <summary>
    ''' The 2100A group writes NM1, REF, PER and AAA only. Unlike 2100B and 2100C, it has no
    ''' address, PRV or version-dependent segments.
    ''' </summary>
    Private Sub Parse_2100A_InformationSourceName()

        LoadNM1Segment(eCurrentLoop.ng2100A)
        LoadREFSegment(eCurrentLoop.ng2100A)
        LoadPERSegment(eCurrentLoop.ng2100A)
        LoadAAASegment(eCurrentLoop.ng2100A)
    End Sub

    ''' <summary>
    ''' For each 2000B under the current 2000A, this writes HL, the 2100B name group and then every
    ''' 2000C under it.
    ''' </summary>
    Private Sub Parse_2000B_InformationReceiverLevel()
        For mi2000B = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Count

            LoadHLSegment(eCurrentLoop.ng2000B)

            'Parse Loop-2100B Information Receiver Name information
            Parse_2100B_InformationReceiverName()

            'Parse Loop-2000C Information subscriber Level information
            Parse_2000C_InformationSubscriberLevel()

        Next mi2000B
    End Sub

    ''' <summary>
    ''' The receiver name group always writes NM1, REF and AAA. The address and provider segments
    ''' are added only for 5010.
    ''' </summary>
    Private Sub Parse_2100B_InformationReceiverName()

        '-------------------------------------
        'Start to Populate Receiver Name Details
        '-------------------------------------
        LoadNM1Segment(eCurrentLoop.ng2100B)
        LoadREFSegment(eCurrentLoop.ng2100B)
        LoadAAASegment(eCurrentLoop.ng2100B)
        ' Exact string test. Any version other than "5010" skips N3, N4 and PRV for the receiver.
        If msVersion = "5010" Then
            Load_N3_Segment(eCurrentLoop.ng2100B)
            Load_N4_Segment(eCurrentLoop.ng2100B)
            LoadPRVSegment(eCurrentLoop.ng2100B)
        End If

    End Sub

    ''' <summary>
    ''' For each 2000C, this writes HL, every TRN of that loop and then the subscriber name group.
    ''' The dependents are reached from inside Parse_2100C_InformationSubscriberName.
    ''' </summary>
    Private Sub Parse_2000C_InformationSubscriberLevel()
        For mi2000C = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Count
            LoadHLSegment(eCurrentLoop.ng2000C)
            LoadTRNSegment(eCurrentLoop.ng2000C)
            Call Parse_2100C_InformationSubscriberName()
        Next mi2000C
    End Sub

    ''' <summary>
    ''' Writes the subscriber segments, the subscriber's 2110C benefit loops and then the 2000D
    ''' dependents, so the subscriber's benefits always come before any dependent in the output. The
    ''' optional parameter is not read.
    ''' </summary>
    Private Sub Parse_2100C_InformationSubscriberName(Optional ByRef cLoop As eCurrentLoop = Nothing)

        ' An error that escapes Parse_2110C or Parse_2000D lands here, because Parse_2110C has no
        ' handler. It ends this subscriber quietly, which skips any remaining benefits or
        ' dependents.
        On Error GoTo PROC_ERR

        LoadNM1Segment(eCurrentLoop.ng2100C)
        LoadREFSegment(eCurrentLoop.ng2100C)
        Call Load_N3_Segment(eCurrentLoop.ng2100C)
        Call Load_N4_Segment(eCurrentLoop.ng2100C)
        LoadPERSegment(eCurrentLoop.ng2100C)
        LoadAAASegment(eCurrentLoop.ng2100C)
        LoadDMGSegment(eCurrentLoop.ng2100C)
        ' INS is written only when it has a relationship code (see Load_INS_Segment).
        Call Load_INS_Segment(eCurrentLoop.ng2100C)
        ' HI is written only for 5010, and DTP follows it, so in 5010 output HI always precedes
        ' the subscriber DTP segments.
        If msVersion = "5010" Then
            Call Load_HI_Segment(eCurrentLoop.ng2100C)
        End If
        LoadDTPSegment(eCurrentLoop.ng2100C)
        ' MPI is likewise 5010-only and comes after DTP.
        If msVersion = "5010" Then
            LoadMPISegment(eCurrentLoop.ng2100C)
        End If


        ' The 2110C benefit loops must run before the dependents, because Parse_2000D reuses
        ' mi2000C, which is still pointing at this subscriber.
        Call Parse_2110C_SubscriberEligibilityBenefitInquiryInfo()
        'Parse Loop-2000D - Information Dependent Level Information
        Call Parse_2000D_InformationDependentLevel()

PROC_EXIT:
        Exit Sub

PROC_ERR:
        ' Unlike the Load routines, this handler does not call HandleError, so nothing reaches
        ' msErrorMsg and the output for this subscriber just stops.
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' For each 2110C benefit loop of the current subscriber, this writes EB, HSD, REF, DTP, AAA,
    ''' MSG, the 2115C III segments, then LS, the 2120C entities and LE.
    ''' </summary>
    Private Sub Parse_2110C_SubscriberEligibilityBenefitInquiryInfo()
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            ' Loop_2110C hangs off the single Loop_2100C object, not a collection, so no 2100C
            ' index is needed.
            For mi2110C = 1 To .Loop_2100C.Loop_2110C.Count
                Call Load_EB_Segment(eCurrentLoop.e2110C)
                Call Load_HSD_Segment(eCurrentLoop.e2110C)
                Call LoadREFSegment(eCurrentLoop.e2110C)
                Call LoadDTPSegment(eCurrentLoop.e2110C)
                Call LoadAAASegment(eCurrentLoop.e2110C)
                Call Load_MSG_Segment(eCurrentLoop.e2110C)

                ' III must come before LS, because the LS/LE pair is meant to bracket only the
                ' 2120C entity segments.
                Call Parse_2115C_SubscriberEligibilityBenefitAdditionalInformation()
                ' LS and LE enclose the 2120C names. If both carry the same identifier and no
                ' entity is written between them, ProcessEligResponse strips the pair.
                Call Load_LS_Segment(eCurrentLoop.e2110C)
                Call Parse_2120C_SubscriberBenefitRelatedEntityName()
                Call Load_LE_Segment(eCurrentLoop.e2110C)

            Next mi2110C
        End With
    End Sub

    ''' <summary>
    ''' Runs Load_III_Segment once per 2115C entry, and that routine reads only the entry at
    ''' mi2115C, so each entry yields at most one III.
    ''' </summary>
    Private Sub Parse_2115C_SubscriberEligibilityBenefitAdditionalInformation()
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            For mi2115C = 1 To .Loop_2100C.Loop_2110C.Item(mi2110C).Loop_2115C.Count
                Call Load_III_Segment(eCurrentLoop.e2115C)
            Next mi2115C
        End With
    End Sub

    ''' <summary>
    ''' For non-5010 transactions, 2120C is a single object read once, and mi2120C is neither set
    ''' nor used. For 5010 it is a collection walked with mi2120C, which the NM1, N3, N4, PER and
    ''' PRV loaders read in their 5010 branches.
    ''' </summary>
    Private Sub Parse_2120C_SubscriberBenefitRelatedEntityName()
        If msVersion <> "5010" Then
            Call LoadNM1Segment(eCurrentLoop.e2120C)
            Call Load_N3_Segment(eCurrentLoop.e2120C)
            Call Load_N4_Segment(eCurrentLoop.e2120C)
            Call LoadPERSegment(eCurrentLoop.e2120C)
            Call LoadPRVSegment(eCurrentLoop.e2120C)
            ' Exiting here keeps the 5010 loop from running, because the loaders' version test
            ' would otherwise pick the collection branch with an mi2120C left over from elsewhere.
            Exit Sub
        End If
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            ' An empty collection writes no 2120C segments, which leaves an adjacent LS/LE pair
            ' for ProcessEligResponse to strip.
            For mi2120C = 1 To .Loop_2100C.Loop_2110C.Item(mi2110C).Loops_2120C.Count
                Call LoadNM1Segment(eCurrentLoop.e2120C)
                Call Load_N3_Segment(eCurrentLoop.e2120C)
                Call Load_N4_Segment(eCurrentLoop.e2120C)
                Call LoadPERSegment(eCurrentLoop.e2120C)
                Call LoadPRVSegment(eCurrentLoop.e2120C)
            Next mi2120C
        End With
    End Sub

    ''' <summary>
    ''' For each dependent under the current subscriber, this writes HL, TRN and the dependent name
    ''' group. Any error quietly ends the remaining dependents of this subscriber without a log
    ''' entry.
    ''' </summary>
    Private Sub Parse_2000D_InformationDependentLevel()
        On Error GoTo PROC_ERR

        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            ' Dependents hang off the subscriber's Loop_2100C object. They do not hang off the
            ' 2000C loop directly.
            For mi2000D = 1 To .Loop_2100C.Loop_2000D.Count
                Call loadHlsegment(eCurrentLoop.ng2000D)
                Call LoadTRNSegment(eCurrentLoop.ng2000D)
                'Parse Loop-2100D Dependent Name information
                Call Parse_2100D_DependentName()
            Next mi2000D
        End With
PROC_EXIT:
        Exit Sub

PROC_ERR:
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Writes the same segment sequence as the subscriber name group, then the dependent's 2110D
    ''' benefits. On Error GoTo PROC_EXIT means the first unhandled error jumps straight to the end
    ''' with no Resume and no log, skipping later segments and all 2110D loops.
    ''' </summary>
    Private Sub Parse_2100D_DependentName()
        On Error GoTo PROC_EXIT
        'Parse Loop-2110D Dependent Eligibility Or Benefit Inquiry Information
        LoadNM1Segment(eCurrentLoop.ng2100D)
        LoadREFSegment(eCurrentLoop.ng2100D)
        Call Load_N3_Segment(eCurrentLoop.ng2100D)
        Call Load_N4_Segment(eCurrentLoop.ng2100D)
        LoadPERSegment(eCurrentLoop.ng2100D)
        LoadAAASegment(eCurrentLoop.ng2100D)
        LoadDMGSegment(eCurrentLoop.ng2100D)
        Call Load_INS_Segment(eCurrentLoop.ng2100D)
        ' HI and MPI are written only for 5010, as for the subscriber.
        If msVersion = "5010" Then
            Call Load_HI_Segment(eCurrentLoop.ng2100D)
        End If
        LoadDTPSegment(eCurrentLoop.ng2100D)
        If msVersion = "5010" Then
            LoadMPISegment(eCurrentLoop.ng2100D)
        End If

        ' The dependent benefits come last, after every 2100D segment.
        Call Parse_2110D_DependentEligibilityBenefitInfo()
PROC_EXIT:
    End Sub

    ''' <summary>
    ''' This is the dependent counterpart of the 2110C walk, with the same segment order, and it
    ''' uses mi2110D for the index.
    ''' </summary>
    Private Sub Parse_2110D_DependentEligibilityBenefitInfo()
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            ' The path goes through the current 2000D and its single Loop_2100D object, so mi2000D
            ' must already be set by Parse_2000D.
            For mi2110D = 1 To .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Count
                Call Load_EB_Segment(eCurrentLoop.e2110D)
                Call Load_HSD_Segment(eCurrentLoop.e2110D)
                Call LoadREFSegment(eCurrentLoop.e2110D)
                Call LoadDTPSegment(eCurrentLoop.e2110D)
                Call LoadAAASegment(eCurrentLoop.e2110D)
                Call Load_MSG_Segment(eCurrentLoop.e2110D)
                Call Parse_2115D_DependentEligibilityBenefitAdditionalInformation()
                ' As for the subscriber, LS and LE wrap only the 2120D entities, and an empty pair
                ' is removed later.
                Call Load_LS_Segment(eCurrentLoop.e2110D)

                Call Parse_2120D_DependentBenefitRelatedEntityName()
                Call Load_LE_Segment(eCurrentLoop.e2110D)
            Next

        End With
    End Sub

    ''' <summary>
    ''' Calls the III loader once per 2115D entry. That loader reads only the entry at mi2115D.
    ''' </summary>
    Private Sub Parse_2115D_DependentEligibilityBenefitAdditionalInformation()
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            For mi2115D = 1 To .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loop_2115D.Count
                Call Load_III_Segment(eCurrentLoop.e2115D)
            Next mi2115D
        End With
    End Sub

    ''' <summary>
    ''' This has the same version split as the 2120C routine: non-5010 reads one Loop_2120D object,
    ''' while 5010 walks Loops_2120D with mi2120D.
    ''' </summary>
    Private Sub Parse_2120D_DependentBenefitRelatedEntityName()
        If msVersion <> "5010" Then
            Call LoadNM1Segment(eCurrentLoop.e2120D)
            Call Load_N3_Segment(eCurrentLoop.e2120D)
            Call Load_N4_Segment(eCurrentLoop.e2120D)
            Call LoadPERSegment(eCurrentLoop.e2120D)
            Call LoadPRVSegment(eCurrentLoop.e2120D)

            Exit Sub
        End If
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C)
            ' An empty collection writes nothing here, leaving only LS and LE around the empty
            ' group.
            For mi2120D = 1 To .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loops_2120D.Count
                Call LoadNM1Segment(eCurrentLoop.e2120D)
                Call Load_N3_Segment(eCurrentLoop.e2120D)
                Call Load_N4_Segment(eCurrentLoop.e2120D)
                Call LoadPERSegment(eCurrentLoop.e2120D)
                Call LoadPRVSegment(eCurrentLoop.e2120D)
            Next mi2120D
        End With
    End Sub
#End Region

#Region " Rejection Specific Segment Loads"

    ''' <summary>
    ''' Generate the ISA segment
    ''' </summary>
    Private Sub LoadISASegments()
        ' Despite its name, this builder only holds the section label for error logging.
        Dim asIEA_Value As New StringBuilder(String.Empty)
        ' Slots 1 to 16 hold the sixteen ISA elements. Slot 0 stays empty because
        ' CreateResponseString stops at index 1.
        Dim asISA_Value(16) As String

        On Error GoTo PROC_ERR

        asIEA_Value.Clear.Append("  Section :- Fill asIEA_Value Values")
        With mcRTCResp.EligibilityResponseBatch.ISA
            asISA_Value(1) = .AuthorizationInformationQualifier
            ' Pads with spaces and cuts to a fixed width of 10. "AB" becomes "AB" plus eight
            ' spaces, and a 12-character value loses its last two characters. Security information
            ' on the next lines is handled the same way.
            asISA_Value(2) = Left(.AuthorizationInformation & "          ", 10)
            asISA_Value(3) = .SecurityInformationQualifier
            asISA_Value(4) = Left(.SecurityInformation & "          ", 10)
            asISA_Value(5) = .InterchangeIdQualifier
            ' Sender and receiver IDs are fixed at 15 characters, padded or cut the same way.
            asISA_Value(6) = Left(.InterchangeSenderId & "               ", 15)
            asISA_Value(7) = .InterchangeIdQualifier2
            asISA_Value(8) = Left(.InterchangeReceiverId & "               ", 15)
            ' Date, time, control number and the remaining elements are copied as received, with
            ' no padding or reformatting.
            asISA_Value(9) = .InterchangeDate
            asISA_Value(10) = .InterchangeTime
            asISA_Value(11) = .InterchangeControlStandardsIdentifier
            asISA_Value(12) = .InterchangeControlVersionNumber
            asISA_Value(13) = .InterchangeControlNumber
            asISA_Value(14) = .AcknowledgmentRequested
            asISA_Value(15) = .UsageIndication
            asISA_Value(16) = .ComponentElementSeparator
        End With
        asIEA_Value.Clear.Append("  Section :- CreateResponseString")
        ' The padded elements are never blank once padded, so the ISA line is written even when
        ' the source values are empty.
        CreateResponseString(asISA_Value, "ISA")

PROC_EXIT:
        Array.Clear(asISA_Value, 0, asISA_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadISASegments" & asIEA_Value.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the GS segment
    ''' </summary>
    Private Sub LoadGSSegments()
        ' Slots 1 to 8 take the GS elements from the batch-level functional group header.
        Dim asGS_Value(8) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :- Fill asGS_Value Values")
        With mcRTCResp.EligibilityResponseBatch.GS
            asGS_Value(1) = .FunctionalIdentifierCode
            asGS_Value(2) = .ApplicationSenderCode
            asGS_Value(3) = .ApplicationReceiverCode
            asGS_Value(4) = .TransactionDate
            asGS_Value(5) = .TransactionTime
            asGS_Value(6) = .GroupControlNumber
            asGS_Value(7) = .ResponsibleAgencyCode
            asGS_Value(8) = .VersionReleaseIndustryIdentifierCode
        End With

        sVerMName.Clear.Append("  Section :- CreateResponseString")

        Call CreateResponseString(asGS_Value, "GS")

PROC_EXIT:
        Array.Clear(asGS_Value, 0, asGS_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadGSSegments" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the ST segment
    ''' </summary>
    Private Sub LoadSTSegments()
        Dim asST_Value(2) As String
        Dim sVerMName As New System.Text.StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :- asST_Value")
        ' ST comes from the current transaction, so its control number differs per output string,
        ' while ISA and GS repeat.
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.ST
            asST_Value(1) = .TransactionSetIdentifierCode
            asST_Value(2) = .TransactionSetControlNumber
        End With

        sVerMName.Clear.Append("  Section :- CreateResponseString")
        Call CreateResponseString(asST_Value, "ST")

PROC_EXIT:
        Array.Clear(asST_Value, 0, asST_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadSTSegments" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the SID segment
    ''' </summary>
    Private Sub LoadSIDSegments()
        Dim asSID_Value(2) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :- Fill asST_Value ")
        ' The GUID text is uppercased, so the SID value does not depend on the casing of the
        ' GUID's string form.
        asSID_Value(1) = UCase(msTransID)
        ' The second element is the fixed text "2" for every transaction.
        asSID_Value(2) = "2"
        sVerMName.Clear.Append("  Section :- CreateResponseString ")
        CreateResponseString(asSID_Value, "SID")
PROC_EXIT:
        Array.Clear(asSID_Value, 0, asSID_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadSIDSegments" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the BHT segment
    ''' </summary>
    Private Sub LoadBHTSegments()
        Dim asBHT_Value(6) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :- Fill asBHT_Value Values")
        ' The BHT fields are copied from the current transaction as received.
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.BHT
            asBHT_Value(1) = .HierarchicalStructureCode
            asBHT_Value(2) = .TransactionSetPurposeCode
            asBHT_Value(3) = .ReferenceIdentification
            asBHT_Value(4) = .TransactionDate
            asBHT_Value(5) = .TransactionTime
            asBHT_Value(6) = .TransactionTypeCode
        End With
        sVerMName.Clear.Append("  Section :- CreateResponseString")

        Call CreateResponseString(asBHT_Value, "BHT")

PROC_EXIT:
        Array.Clear(asBHT_Value, 0, asBHT_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadBHTSegments" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the Se segment
    ''' </summary>
    Private Sub LoadSESegments()
        Dim asSE_Value(2) As String
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :-Fill asSE_Value ")
        ' The segment count is taken as received, not recomputed from the segments written for
        ' this transaction.
        With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.SE
            asSE_Value(1) = .NumberOfIncludedSegments
            asSE_Value(2) = .TransactionSetControlNumber
        End With


        sVerMName.Clear.Append("  Section :-CreateResponseString ")
        CreateResponseString(asSE_Value, "SE")

PROC_EXIT:
        Array.Clear(asSE_Value, 0, asSE_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadSESegments" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the GE segment
    ''' </summary>
    Private Sub LoadGESegments()
        Dim asGE_Value(2) As String
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :- Fill asGE_Value")
        ' GE is batch-level, so each transaction's string carries the same group trailer.
        With mcRTCResp.EligibilityResponseBatch.GE
            asGE_Value(1) = .NumberOfTransactionSetsIncluded
            asGE_Value(2) = .GroupControlNumber
        End With

        sVerMName.Clear.Append("  Section :- CreateResponseString")
        CreateResponseString(asGE_Value, "GE")

PROC_EXIT:
        Array.Clear(asGE_Value, 0, asGE_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadGESegments" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate IEA segment
    ''' </summary>
    Private Sub LoadIEASegments()
        Dim asIEA_Value(2) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        sVerMName.Clear.Append("  Section :- Fill asIEA_Value Values")
        ' IEA is also batch-level and is written last in every transaction's string.
        With mcRTCResp.EligibilityResponseBatch.IEA
            asIEA_Value(1) = .NumberOfIncludedFunctionalGroups
            asIEA_Value(2) = .InterchangeControlNumber
        End With

        sVerMName.Clear.Append("  Section :- CreateResponseString")
        CreateResponseString(asIEA_Value, "IEA")

PROC_EXIT:
        Array.Clear(asIEA_Value, 0, asIEA_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        ' Unlike the other loaders, this log entry carries no section label.
        Call HandleError(Err, TypeName(Me), "LoadIEASegments")
        Resume PROC_EXIT
    End Sub

#End Region

#Region " elements"

    ''' <summary>
    ''' Generate the HL segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub LoadHLSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes HL for levels 2000A to 2000D, using the cursor of that level and every level
        ' above it. An all-blank HL writes nothing.
        Dim asHL_Value(4) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR

        ' Only the four hierarchical levels are handled. Any other loop value leaves the array
        ' blank, so no HL is written.
        Select Case cLoop
            Case eCurrentLoop.ng2000A
                sVerMName.Clear.Append("  Section :- cLoop mc2000A")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).HL
                    asHL_Value(1) = .HierarchicalIdNumber
                    asHL_Value(2) = .HierarchicalParentIdNumber
                    asHL_Value(3) = .HierarchicalLevelCode
                    asHL_Value(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.ng2000B
                sVerMName.Clear.Append("  Section :- cLoop mc2000B")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).HL
                    asHL_Value(1) = .HierarchicalIdNumber
                    asHL_Value(2) = .HierarchicalParentIdNumber
                    asHL_Value(3) = .HierarchicalLevelCode
                    asHL_Value(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.ng2000C
                sVerMName.Clear.Append("  Section :- cLoop mc2000C")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).HL
                    asHL_Value(1) = .HierarchicalIdNumber
                    asHL_Value(2) = .HierarchicalParentIdNumber
                    asHL_Value(3) = .HierarchicalLevelCode
                    asHL_Value(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.ng2000D
                sVerMName.Clear.Append("  Section :- cLoop mc2000D")
                ' The 2000D path goes through the subscriber's Loop_2100C, so mi2000C and mi2000D
                ' must both be current.
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2000D.Item(mi2000D).HL
                    asHL_Value(1) = .HierarchicalIdNumber
                    asHL_Value(2) = .HierarchicalParentIdNumber
                    asHL_Value(3) = .HierarchicalLevelCode
                    asHL_Value(4) = .HierarchicalChildCode
                End With
        End Select
        sVerMName.Clear.Append("  Section :- CreateResponseString")
        CreateResponseString(asHL_Value, "HL")

PROC_EXIT:
        Array.Clear(asHL_Value, 0, asHL_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadHLSegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load LS Segment
    ''' <summary>
    ''' Generate the LS segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub Load_LS_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)

        ' Writes one LS element, the loop identifier code of the current 2110C or 2110D loop. A
        ' blank identifier writes no LS.
        Dim asLS_Value(1) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        ' Only the two benefit levels carry LS. Other loop values write nothing.
        Select Case cLoop
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110C ")
                asLS_Value(1) = mcRTCResp.EligibilityResponseBatch _
                                .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A) _
                                .Loop_2000B.Item(mi2000B) _
                                .Loop_2000C.Item(mi2000C) _
                                .Loop_2100C _
                                .Loop_2110C.Item(mi2110C) _
                                .LS.LoopIdentifierCode

            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110D ")
                asLS_Value(1) = mcRTCResp.EligibilityResponseBatch _
                                .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A) _
                                .Loop_2000B.Item(mi2000B) _
                                .Loop_2000C.Item(mi2000C) _
                                .Loop_2100C _
                                .Loop_2000D.Item(mi2000D).Loop_2100D _
                                .Loop_2110D.Item(mi2110D).LS.LoopIdentifierCode

        End Select

        sVerMName.Clear.Append("  Section :- CreateResponseString ")
        CreateResponseString(asLS_Value, "LS")

PROC_EXIT:
        Array.Clear(asLS_Value, 0, asLS_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_LS_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load LE Segment
    ''' <summary>
    ''' Generate the LE segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub Load_LE_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Mirrors Load_LS_Segment for the closing LE. The pair only disappears in
        ' ProcessEligResponse when both identifiers are "2120" and nothing lies between them.
        Dim asLE_Value(1) As String
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                asLE_Value(1) = mcRTCResp.EligibilityResponseBatch _
                                    .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A) _
                                    .Loop_2000B.Item(mi2000B) _
                                    .Loop_2000C.Item(mi2000C) _
                                    .Loop_2100C _
                                    .Loop_2110C.Item(mi2110C) _
                                    .LE.LoopIdentifierCode
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                asLE_Value(1) = mcRTCResp.EligibilityResponseBatch _
                                    .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A) _
                                    .Loop_2000B.Item(mi2000B) _
                                    .Loop_2000C.Item(mi2000C) _
                                    .Loop_2100C _
                                    .Loop_2000D.Item(mi2000D).Loop_2100D _
                                    .Loop_2110D.Item(mi2110D).LE.LoopIdentifierCode

        End Select

        ' No separate gate is needed, because a blank identifier gives an all-blank array and
        ' CreateResponseString writes nothing.
        CreateResponseString(asLE_Value, "LE")

PROC_EXIT:
        Array.Clear(asLE_Value, 0, asLE_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_LE_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub


    'Load N3 Segment
    ''' <summary>
    ''' Generate the N3 segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub Load_N3_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes the two N3 address lines. A blank second line is dropped as a trailing element,
        ' so "N3*100 MAIN ST~" has no closing asterisk.
        Dim asN3_Value(2) As String
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.ng2100B
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100B ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.N3
                    asN3_Value(1) = .AddressLine1
                    asN3_Value(2) = .AddressLine2
                End With
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.N3
                    asN3_Value(1) = .AddressLine1
                    asN3_Value(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2120C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120C ")
                ' This test must match the one in Parse_2120C. Only the 5010 path sets mi2120C, so
                ' reading the collection branch from a non-5010 call would use a stale index.
                If msVersion <> "5010" Then
                    With mcRTCResp _
                        .EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                        .Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2110C.Item(mi2110C).Loop_2120C.N3
                        asN3_Value(1) = .AddressLine1
                        asN3_Value(2) = .AddressLine2
                    End With
                Else
                    With mcRTCResp _
                        .EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                        .Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2110C.Item(mi2110C).Loops_2120C.Item(mi2120C).N3
                        asN3_Value(1) = .AddressLine1
                        asN3_Value(2) = .AddressLine2
                    End With
                End If
            ' The dependent address goes through the subscriber's Loop_2100C and the current
            ' 2000D.
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C) _
                    .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.N3
                    asN3_Value(1) = .AddressLine1
                    asN3_Value(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2120D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120D ")
                If msVersion <> "5010" Then
                    With mcRTCResp _
                         .EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                         .Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loop_2120D.N3
                        asN3_Value(1) = .AddressLine1
                        asN3_Value(2) = .AddressLine2
                    End With
                Else
                    With mcRTCResp _
                         .EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                         .Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loops_2120D.Item(mi2120D).N3
                        asN3_Value(1) = .AddressLine1
                        asN3_Value(2) = .AddressLine2
                    End With
                End If
        End Select
        sVerMName.Clear.Append("  Section :- Create Response String ")
        CreateResponseString(asN3_Value, "N3")

PROC_EXIT:
        Array.Clear(asN3_Value, 0, asN3_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_N3_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load N4 Segment
    ''' <summary>
    ''' Generate the N4 segment
    ''' </summary>
    Private Sub Load_N4_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes up to six N4 elements. With only city, state and ZIP filled, the trailing three
        ' are dropped, giving "N4*CITY*ST*12345~".
        Dim asN4_Value(6) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100B
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100B ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.N4
                    asN4_Value(1) = .CityName
                    asN4_Value(2) = .StateOrProvinceCode
                    asN4_Value(3) = .ZipOrPostalCode
                    asN4_Value(4) = .CountryCode
                    asN4_Value(5) = .LocationQualifier
                    asN4_Value(6) = .LocationIdentifier
                End With
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C) _
                    .Loop_2100C.N4
                    asN4_Value(1) = .CityName
                    asN4_Value(2) = .StateOrProvinceCode
                    asN4_Value(3) = .ZipOrPostalCode
                    asN4_Value(4) = .CountryCode
                    asN4_Value(5) = .LocationQualifier
                    asN4_Value(6) = .LocationIdentifier
                End With
            Case eCurrentLoop.e2120C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120C ")
                ' This has the same version split as the N3 loader, and it must stay in step with
                ' Parse_2120C for the same reason.
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                         .Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2110C.Item(mi2110C).Loop_2120C.N4
                        asN4_Value(1) = .CityName
                        asN4_Value(2) = .StateOrProvinceCode
                        asN4_Value(3) = .ZipOrPostalCode
                        asN4_Value(4) = .CountryCode
                        asN4_Value(5) = .LocationQualifier
                        asN4_Value(6) = .LocationIdentifier
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                         .Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2110C.Item(mi2110C).Loops_2120C.Item(mi2120C).N4
                        asN4_Value(1) = .CityName
                        asN4_Value(2) = .StateOrProvinceCode
                        asN4_Value(3) = .ZipOrPostalCode
                        asN4_Value(4) = .CountryCode
                        asN4_Value(5) = .LocationQualifier
                        asN4_Value(6) = .LocationIdentifier
                    End With
                End If

            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C) _
                    .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.N4
                    asN4_Value(1) = .CityName
                    asN4_Value(2) = .StateOrProvinceCode
                    asN4_Value(3) = .ZipOrPostalCode
                    asN4_Value(4) = .CountryCode
                    asN4_Value(5) = .LocationQualifier
                    asN4_Value(6) = .LocationIdentifier
                End With
            Case eCurrentLoop.e2120D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120D ")
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C) _
                        .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loop_2120D.N4
                        asN4_Value(1) = .CityName
                        asN4_Value(2) = .StateOrProvinceCode
                        asN4_Value(3) = .ZipOrPostalCode
                        asN4_Value(4) = .CountryCode
                        asN4_Value(5) = .LocationQualifier
                        asN4_Value(6) = .LocationIdentifier
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C) _
                        .Loop_2100C.Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loops_2120D.Item(mi2120D).N4
                        asN4_Value(1) = .CityName
                        asN4_Value(2) = .StateOrProvinceCode
                        asN4_Value(3) = .ZipOrPostalCode
                        asN4_Value(4) = .CountryCode
                        asN4_Value(5) = .LocationQualifier
                        asN4_Value(6) = .LocationIdentifier
                    End With
                End If
        End Select

        ' No extra gate: an address with every element blank writes no N4.
        sVerMName.Clear.Append("  Section :- CreateResponseString ")
        CreateResponseString(asN4_Value, "N4")

PROC_EXIT:
        Array.Clear(asN4_Value, 0, asN4_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_N4_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub


    ''' <summary>
    ''' Writes PRV for 2100B and for the 2120C/2120D entities, filling slots 1 to 3 of a six-slot
    ''' array. The slots above 3 stay blank and are dropped as trailing elements.
    ''' </summary>
    Private Sub LoadPRVSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim asPRV_Value(6) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100B
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100B ")
                With mcRTCResp.EligibilityResponseBatch _
                    .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.PRV
                    asPRV_Value(1) = .ProviderCode
                    asPRV_Value(2) = .ReferenceIdentificationQualifier
                    asPRV_Value(3) = .ReferenceIdentification

                End With
            Case eCurrentLoop.e2120C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120C ")
                ' Non-5010 reads the single 2120C object, and 5010 reads the entry at mi2120C, as
                ' in the other 2120 loaders.
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                         .Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2110C.Item(mi2110C).Loop_2120C.PRV
                        asPRV_Value(1) = .ProviderCode
                        asPRV_Value(2) = .ReferenceIdentificationQualifier
                        asPRV_Value(3) = .ReferenceIdentification
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch _
                            .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                            .Loop_2000C.Item(mi2000C).Loop_2100C _
                            .Loop_2110C.Item(mi2110C).Loops_2120C.Item(mi2120C).PRV
                        asPRV_Value(1) = .ProviderCode
                        asPRV_Value(2) = .ReferenceIdentificationQualifier
                        asPRV_Value(3) = .ReferenceIdentification
                    End With
                End If
            Case eCurrentLoop.e2120D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120D ")
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch _
                            .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                            .Loop_2000C.Item(mi2000C).Loop_2100C _
                            .Loop_2000D.Item(mi2000D).Loop_2100D _
                            .Loop_2110D.Item(mi2110D).Loop_2120D.PRV

                        asPRV_Value(1) = .ProviderCode
                        asPRV_Value(2) = .ReferenceIdentificationQualifier
                        asPRV_Value(3) = .ReferenceIdentification
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch _
                             .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B) _
                             .Loop_2000C.Item(mi2000C).Loop_2100C _
                             .Loop_2000D.Item(mi2000D).Loop_2100D _
                             .Loop_2110D.Item(mi2110D).Loops_2120D.Item(mi2120D).PRV

                        asPRV_Value(1) = .ProviderCode
                        asPRV_Value(2) = .ReferenceIdentificationQualifier
                        asPRV_Value(3) = .ReferenceIdentification
                    End With
                End If
        End Select
        ' PRV is written only if at least one of the three filled elements is non-blank after
        ' trimming. Spaces alone do not count.
        Dim i As Short
        For i = 1 To 3
            If Len(Trim$(asPRV_Value(i))) > 0 Then
                CreateResponseString(asPRV_Value, "PRV")
                Exit For
            End If
        Next i

PROC_EXIT:
        Array.Clear(asPRV_Value, 0, asPRV_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadPRVSegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load INS Segment
    ''' <summary>
    ''' Generate the INS segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub Load_INS_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Fills INS slots 1 to 4, 9, 10 and 17 of a 17-slot array. The unfilled slots in between
        ' become empty elements, so a birth sequence in slot 17 produces a run of empty elements
        ' between slot 10 and slot 17.
        Dim asINS_Value(17) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.INS
                    asINS_Value(1) = .InsuredIsSubscriber
                    asINS_Value(2) = .IndividualRelationshipCode
                    asINS_Value(3) = .MaintenanceTypeCode
                    asINS_Value(4) = .MaintenanceReasonCode
                    asINS_Value(9) = .StudentStatusCode
                    asINS_Value(10) = .HandicapIndicator
                    asINS_Value(17) = .BirthSequenceNumber
                End With
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2000D.Item(mi2000D).Loop_2100D.INS
                    asINS_Value(1) = .InsuredIsSubscriber
                    asINS_Value(2) = .IndividualRelationshipCode
                    asINS_Value(3) = .MaintenanceTypeCode
                    asINS_Value(4) = .MaintenanceReasonCode
                    asINS_Value(9) = .StudentStatusCode
                    asINS_Value(10) = .HandicapIndicator
                    ' The dependent's birth sequence is kept only when Val gives more than 0, so
                    ' "0" or blank leaves slot 17 empty and drops it as trailing. The subscriber
                    ' branch copies it as received.
                    asINS_Value(17) = IIf(Val(.BirthSequenceNumber) > 0, .BirthSequenceNumber, Nothing)
                End With
        End Select

        ' INS is written only when the relationship code is present. A record with other fields
        ' filled but no relationship code writes nothing.
        If Len(asINS_Value(2)) > 0 Then
            CreateResponseString(asINS_Value, "INS")
        End If

PROC_EXIT:
        Array.Clear(asINS_Value, 0, asINS_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_INS_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load HI Segment
    ''' <summary>
    ''' Generate the HI segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub Load_HI_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Builds up to eight HI composites as "qualifier:code" in slots 1 to 8 of a 16-slot array.
        ' It runs only when the first composite has a qualifier.
        Dim asHI_Value(16) As String
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch _
                     .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.HI
                    ' When the first qualifier is empty, no slot is filled and the gate below
                    ' fails, so HI is skipped entirely.
                    If Len(.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                        asHI_Value(1) = .HealthCareCodeInformation1.CodeListQualifierCode & ":" & .HealthCareCodeInformation1.IndustryCode
                        asHI_Value(2) = .HealthCareCodeInformation2.CodeListQualifierCode & ":" & .HealthCareCodeInformation2.IndustryCode
                        asHI_Value(3) = .HealthCareCodeInformation3.CodeListQualifierCode & ":" & .HealthCareCodeInformation3.IndustryCode
                        asHI_Value(4) = .HealthCareCodeInformation4.CodeListQualifierCode & ":" & .HealthCareCodeInformation4.IndustryCode
                        asHI_Value(5) = .HealthCareCodeInformation5.CodeListQualifierCode & ":" & .HealthCareCodeInformation5.IndustryCode
                        asHI_Value(6) = .HealthCareCodeInformation6.CodeListQualifierCode & ":" & .HealthCareCodeInformation6.IndustryCode
                        asHI_Value(7) = .HealthCareCodeInformation7.CodeListQualifierCode & ":" & .HealthCareCodeInformation7.IndustryCode
                        asHI_Value(8) = .HealthCareCodeInformation8.CodeListQualifierCode & ":" & .HealthCareCodeInformation8.IndustryCode
                    End If
                End With
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2000D.Item(mi2000D).Loop_2100D.HI
                    If Len(.HealthCareCodeInformation1.CodeListQualifierCode) > 0 Then
                        asHI_Value(1) = .HealthCareCodeInformation1.CodeListQualifierCode & ":" & .HealthCareCodeInformation1.IndustryCode
                        asHI_Value(2) = .HealthCareCodeInformation2.CodeListQualifierCode & ":" & .HealthCareCodeInformation2.IndustryCode
                        asHI_Value(3) = .HealthCareCodeInformation3.CodeListQualifierCode & ":" & .HealthCareCodeInformation3.IndustryCode
                        asHI_Value(4) = .HealthCareCodeInformation4.CodeListQualifierCode & ":" & .HealthCareCodeInformation4.IndustryCode
                        asHI_Value(5) = .HealthCareCodeInformation5.CodeListQualifierCode & ":" & .HealthCareCodeInformation5.IndustryCode
                        asHI_Value(6) = .HealthCareCodeInformation6.CodeListQualifierCode & ":" & .HealthCareCodeInformation6.IndustryCode
                        asHI_Value(7) = .HealthCareCodeInformation7.CodeListQualifierCode & ":" & .HealthCareCodeInformation7.IndustryCode
                        asHI_Value(8) = .HealthCareCodeInformation8.CodeListQualifierCode & ":" & .HealthCareCodeInformation8.IndustryCode
                    End If
                End With
        End Select

        ' Once the block above has run, slot 2 always contains at least ":", so this test passes
        ' exactly when the first qualifier was present.
        If Len(asHI_Value(2)) > 0 Then
            CreateResponseString(asHI_Value, "HI")
        End If

PROC_EXIT:
        Array.Clear(asHI_Value, 0, asHI_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_HI_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load EB Segment
    ''' <summary>
    ''' Generate the EB segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub Load_EB_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Slots 1 to 12 are simple elements. Slots 13 to 19 are the parts of the composite medical
        ' procedure identifier, which the loop below folds into slot 13.
        Dim asEB_Value(19) As String
        Dim sValue As String = String.Empty
        Dim sVerMName As New StringBuilder(String.Empty)
        Dim bFound As Boolean
        Dim iIndex As Short
        ' Separator between the parts of the composite.
        Dim oDelimiter As Object = ":"

        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110C ")
                With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2110C.Item(mi2110C) _
                         .EB
                    asEB_Value(1) = .EligibilityOrBenefitInformation
                    asEB_Value(2) = .CoverageLevelCode
                    asEB_Value(3) = .ServiceTypeCode
                    asEB_Value(4) = .InsuranceTypeCode
                    asEB_Value(5) = .PlanCoverageDescription
                    asEB_Value(6) = .TimePeriodQualifier
                    ' Val reads the leading number of the text and drops the rest. "125.50" is
                    ' written as "125.5", and "1,000" as "1", because Val stops at the comma.
                    ' An empty value or a negative result leaves the element empty. The same
                    ' applies to the percent and quantity elements.
                    asEB_Value(7) = IIf(Len(Trim$(.MonetaryAmount)) > 0 AndAlso Val(.MonetaryAmount) >= 0, Val(.MonetaryAmount), Nothing)
                    asEB_Value(8) = IIf(Len(Trim$(.Percent)) > 0 AndAlso Val(.Percent) >= 0, Val(.Percent), Nothing)
                    asEB_Value(9) = .QuantityQualifier
                    asEB_Value(10) = IIf(Len(Trim$(.Quantity)) > 0 AndAlso Val(.Quantity) >= 0, Val(.Quantity), Nothing)
                    asEB_Value(11) = .YesNoConditionOrResponseCode1
                    asEB_Value(12) = .YesNoConditionOrResponseCode2
                    asEB_Value(13) = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                    asEB_Value(14) = .CompositeMedicalProcedureIdentifier.ProductServiceId
                    asEB_Value(15) = .CompositeMedicalProcedureIdentifier.ProcedureModifier1
                    asEB_Value(16) = .CompositeMedicalProcedureIdentifier.ProcedureModifier2
                    asEB_Value(17) = .CompositeMedicalProcedureIdentifier.ProcedureModifier3
                    asEB_Value(18) = .CompositeMedicalProcedureIdentifier.ProcedureModifier4
                    asEB_Value(19) = .CompositeMedicalProcedureIdentifier.Description
                End With
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110D ")
                With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D) _
                         .EB
                    asEB_Value(1) = .EligibilityOrBenefitInformation
                    asEB_Value(2) = .CoverageLevelCode
                    asEB_Value(3) = .ServiceTypeCode
                    asEB_Value(4) = .InsuranceTypeCode
                    asEB_Value(5) = .PlanCoverageDescription
                    asEB_Value(6) = .TimePeriodQualifier
                    asEB_Value(7) = IIf(Len(Trim$(.MonetaryAmount)) > 0 AndAlso Val(.MonetaryAmount) >= 0, Val(.MonetaryAmount), Nothing)
                    asEB_Value(8) = IIf(Len(Trim$(.Percent)) > 0 AndAlso Val(.Percent) >= 0, Val(.Percent), Nothing)
                    asEB_Value(9) = .QuantityQualifier
                    asEB_Value(10) = IIf(Len(Trim$(.Quantity)) > 0 AndAlso Val(.Quantity) >= 0, Val(.Quantity), Nothing)
                    asEB_Value(11) = .YesNoConditionOrResponseCode1
                    asEB_Value(12) = .YesNoConditionOrResponseCode2
                    asEB_Value(13) = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                    asEB_Value(14) = .CompositeMedicalProcedureIdentifier.ProductServiceId
                    asEB_Value(15) = .CompositeMedicalProcedureIdentifier.ProcedureModifier1
                    asEB_Value(16) = .CompositeMedicalProcedureIdentifier.ProcedureModifier2
                    asEB_Value(17) = .CompositeMedicalProcedureIdentifier.ProcedureModifier3
                    asEB_Value(18) = .CompositeMedicalProcedureIdentifier.ProcedureModifier4
                    asEB_Value(19) = .CompositeMedicalProcedureIdentifier.Description
                End With
        End Select

        ' ----- Format array into composite element string seperated by : (composite element delimiter)
        sVerMName.Clear.Append("  Section :- Format array into composite element string seperated by : (composite element delimiter) ")
        ' Walks from 19 down to 13. Once a non-blank part is found, it and every lower part are
        ' prefixed with ":" and cleared. With 13="HC", 14="99213" and the rest blank, parts 19 to
        ' 15 are skipped, sValue becomes ":99213" and then ":HC:99213", and slots 14 to 19 end up
        ' empty.
        For iIndex = UBound(asEB_Value) To 13 Step -1
            If bFound Or Trim(asEB_Value(iIndex)) <> vbNullString Then
                sValue = oDelimiter & asEB_Value(iIndex) & sValue
                asEB_Value(iIndex) = vbNullString
                bFound = True
            End If
        Next

        ' ----- Trim off leading delimiter because there will be one in element array position #13
        If Len(sValue) > 0 Then asEB_Value(13) = Right$(sValue, Len(sValue) - 1)

        sVerMName.Clear.Append("  Section :- CreateResponseString ")

        ' EB is written only when its first element is present, so a benefit loop without one
        ' writes no EB line.
        If asEB_Value(1).Length > 0 Then CreateResponseString(asEB_Value, "EB")

PROC_EXIT:
        Array.Clear(asEB_Value, 0, asEB_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_EB_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load Dmg Segment
    Private Sub LoadDMGSegment(ByRef cLoop As eCurrentLoop)
        ' Fills DMG slots 1 to 3 of a nine-slot array. The remaining slots are dropped as trailing
        ' blanks.
        Dim asDMG_Value(9) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- cLoop mc2100C")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction _
                    .Loop_2000A.Item(mi2000A) _
                    .Loop_2000B.Item(mi2000B) _
                    .Loop_2000C.Item(mi2000C) _
                    .Loop_2100C _
                    .DMG
                    asDMG_Value(1) = .DateTimePeriodFormatQualifier
                    asDMG_Value(2) = .BirthDate
                    asDMG_Value(3) = .Gender
                End With
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- cLoop mc2100D")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction _
                    .Loop_2000A.Item(mi2000A) _
                    .Loop_2000B.Item(mi2000B) _
                    .Loop_2000C.Item(mi2000C) _
                    .Loop_2100C _
                    .Loop_2000D.Item(mi2000D) _
                    .Loop_2100D _
                    .DMG
                    asDMG_Value(1) = .DateTimePeriodFormatQualifier
                    asDMG_Value(2) = .BirthDate
                    asDMG_Value(3) = .Gender
                End With
        End Select

        Dim i As Short
        ' DMG is written only if the birth date or the gender is non-blank. A format qualifier on
        ' its own does not produce a segment.
        For i = 2 To 3
            If Len(Trim$(asDMG_Value(i))) > 0 Then
                CreateResponseString(asDMG_Value, "DMG")
                Exit For
            End If
        Next i
PROC_EXIT:
        Array.Clear(asDMG_Value, 0, asDMG_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadDMGSegmen" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load DTP Segment
    ''' <summary>
    ''' Generate the DTP segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub LoadDTPSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes every DTP of the subscriber, dependent or benefit record at the current cursors,
        ' one segment per item. Loops 2100A and 2100B have no DTP case.
        Dim asDTP_Value(3) As String
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR

        Dim i As Short

        Select Case cLoop
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- cLoop mc2100C")

                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction _
                     .Loop_2000A.Item(mi2000A) _
                     .Loop_2000B.Item(mi2000B) _
                     .Loop_2000C.Item(mi2000C) _
                     .Loop_2100C
                    For i = 1 To .DTP.Count
                        With .DTP.Item(i)

                            asDTP_Value(1) = .Qualifier
                            asDTP_Value(2) = .FormatQualifier
                            asDTP_Value(3) = .Value
                        End With
                        'Value element
                        If Len(Trim$(asDTP_Value(3))) > 0 Then
                            CreateResponseString(asDTP_Value, "DTP")
                        End If
                        ' The array is cleared between items so that no field of one date carries
                        ' into the next.
                        Array.Clear(asDTP_Value, 0, asDTP_Value.Length)
                    Next i
                End With
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- cLoop mc2110C")
                With mcRTCResp.EligibilityResponseBatch _
                    .Item(miTrans).Transaction _
                    .Loop_2000A.Item(mi2000A) _
                    .Loop_2000B.Item(mi2000B) _
                    .Loop_2000C.Item(mi2000C) _
                    .Loop_2100C
                    For i = 1 To .Loop_2110C.Item(mi2110C).DTP.Count
                        With .Loop_2110C.Item(mi2110C).DTP.Item(i)

                            asDTP_Value(1) = .Qualifier
                            asDTP_Value(2) = .FormatQualifier
                            asDTP_Value(3) = .Value
                        End With
                        If Len(Trim$(asDTP_Value(3))) > 0 Then
                            CreateResponseString(asDTP_Value, "DTP")
                        End If
                        Array.Clear(asDTP_Value, 0, asDTP_Value.Length)
                    Next i
                End With
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- cLoop mc2100D")
                With mcRTCResp.EligibilityResponseBatch _
                    .Item(miTrans).Transaction _
                    .Loop_2000A.Item(mi2000A) _
                    .Loop_2000B.Item(mi2000B) _
                    .Loop_2000C.Item(mi2000C) _
                    .Loop_2100C
                    For i = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.DTP.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.DTP.Item(i)

                            asDTP_Value(1) = .Qualifier
                            asDTP_Value(2) = .FormatQualifier
                            asDTP_Value(3) = .Value
                        End With

                        If Len(Trim$(asDTP_Value(3))) > 0 Then
                            CreateResponseString(asDTP_Value, "DTP")
                        End If
                        Array.Clear(asDTP_Value, 0, asDTP_Value.Length)
                    Next i
                End With
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- cLoop mc2110D")
                With mcRTCResp.EligibilityResponseBatch _
                   .Item(miTrans).Transaction _
                   .Loop_2000A.Item(mi2000A) _
                   .Loop_2000B.Item(mi2000B) _
                   .Loop_2000C.Item(mi2000C) _
                   .Loop_2100C
                    For i = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).DTP.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).DTP.Item(i)

                            asDTP_Value(1) = .Qualifier
                            asDTP_Value(2) = .FormatQualifier
                            asDTP_Value(3) = .Value
                        End With

                        If Len(Trim$(asDTP_Value(3))) > 0 Then
                            CreateResponseString(asDTP_Value, "DTP")
                        End If
                        Array.Clear(asDTP_Value, 0, asDTP_Value.Length)
                    Next i
                End With
        End Select


PROC_EXIT:
        Array.Clear(asDTP_Value, 0, asDTP_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadDTPSegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Generate the AAA segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub LoadAAASegment(ByRef cLoop As eCurrentLoop)
        ' Writes one AAA per entry of the record selected by the loop value. CreateResponseString
        ' drops an entry whose four elements are all blank.
        Dim asAAA_Value(4) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        Dim i As Short
        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.ng2000A
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.ng2000A ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    ' Each entry's fields are cleared before the next entry is read.
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next
            Case eCurrentLoop.ng2100A
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.ng2100A ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next
            Case eCurrentLoop.ng2100B
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.ng2100B ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.ng2100C ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.mc2110C ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2110C.Item(mi2110C).AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2110C.Item(mi2110C).AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.mc2100D ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2000D.Item(mi2000D).Loop_2100D.AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                        .Loop_2000D.Item(mi2000D).Loop_2100D.AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop eCurrentLoop.mc2110D ")
                For i = 1 To mcRTCResp _
                    .EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).AAA.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                        .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).AAA.Item(i)
                        asAAA_Value(1) = .YesNoConditionOrResponseCode
                        asAAA_Value(2) = .AgencyQualifierCode
                        asAAA_Value(3) = .RejectReasonCode
                        asAAA_Value(4) = .FollowUpActionCode
                    End With
                    CreateResponseString(asAAA_Value, "AAA")
                    Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
                Next

        End Select


        sVerMName.Clear.Append("  Section :- CreateResponseString ")
        CreateResponseString(asAAA_Value, "AAA")

PROC_EXIT:
        Array.Clear(asAAA_Value, 0, asAAA_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadAAASegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load NM1 Segment
    ''' <summary>
    ''' Generate the NM1 segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub LoadNM1Segment(ByRef cLoop As eCurrentLoop)
        ' Fills slots 1 to 9 of an eleven-slot array, so slots 10 and 11 are always dropped as
        ' trailing blanks.
        Dim asNM1_Value(11) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100A
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100A ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.NM1
                    asNM1_Value(1) = .EntityIdentifierCode
                    asNM1_Value(2) = .EntityTypeQualifier
                    asNM1_Value(3) = .Name
                    asNM1_Value(4) = .FirstName
                    asNM1_Value(5) = .MiddleName
                    asNM1_Value(6) = .NamePrefix
                    asNM1_Value(7) = .NameSuffix
                    asNM1_Value(8) = .IdentificationCodeQualifier
                    asNM1_Value(9) = .IdentificationCode
                End With
            Case eCurrentLoop.ng2100B
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100B ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.NM1
                    asNM1_Value(1) = .EntityIdentifierCode
                    asNM1_Value(2) = .EntityTypeQualifier
                    asNM1_Value(3) = .Name
                    asNM1_Value(4) = .FirstName
                    asNM1_Value(5) = .MiddleName
                    asNM1_Value(6) = .NamePrefix
                    asNM1_Value(7) = .NameSuffix
                    asNM1_Value(8) = .IdentificationCodeQualifier
                    asNM1_Value(9) = .IdentificationCode
                End With
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.NM1
                    asNM1_Value(1) = .EntityIdentifierCode
                    asNM1_Value(2) = .EntityTypeQualifier
                    asNM1_Value(3) = .Name
                    asNM1_Value(4) = .FirstName
                    asNM1_Value(5) = .MiddleName
                    asNM1_Value(6) = .NamePrefix
                    asNM1_Value(7) = .NameSuffix
                    asNM1_Value(8) = .IdentificationCodeQualifier
                    asNM1_Value(9) = .IdentificationCode
                End With
            Case eCurrentLoop.e2120C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120C ")
                ' This has the same version split as the other 2120 loaders. In non-5010
                ' transactions the single 2120C object is always read, whether or not it holds
                ' data.
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2110C.Item(mi2110C).Loop_2120C.NM1
                        asNM1_Value(1) = .EntityIdentifierCode
                        asNM1_Value(2) = .EntityTypeQualifier
                        asNM1_Value(3) = .Name
                        asNM1_Value(4) = .FirstName
                        asNM1_Value(5) = .MiddleName
                        asNM1_Value(6) = .NamePrefix
                        asNM1_Value(7) = .NameSuffix
                        asNM1_Value(8) = .IdentificationCodeQualifier
                        asNM1_Value(9) = .IdentificationCode
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch _
                         .Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                         .Loop_2110C.Item(mi2110C).Loops_2120C.Item(mi2120C).NM1
                        asNM1_Value(1) = .EntityIdentifierCode
                        asNM1_Value(2) = .EntityTypeQualifier
                        asNM1_Value(3) = .Name
                        asNM1_Value(4) = .FirstName
                        asNM1_Value(5) = .MiddleName
                        asNM1_Value(6) = .NamePrefix
                        asNM1_Value(7) = .NameSuffix
                        asNM1_Value(8) = .IdentificationCodeQualifier
                        asNM1_Value(9) = .IdentificationCode
                    End With
                End If
            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2000D.Item(mi2000D).Loop_2100D.NM1
                    asNM1_Value(1) = .EntityIdentifierCode
                    asNM1_Value(2) = .EntityTypeQualifier
                    asNM1_Value(3) = .Name
                    asNM1_Value(4) = .FirstName
                    asNM1_Value(5) = .MiddleName
                    asNM1_Value(6) = .NamePrefix
                    asNM1_Value(7) = .NameSuffix
                    asNM1_Value(8) = .IdentificationCodeQualifier
                    asNM1_Value(9) = .IdentificationCode
                End With
            Case eCurrentLoop.e2120D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2120D ")
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                        .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loop_2120D.NM1
                        asNM1_Value(1) = .EntityIdentifierCode
                        asNM1_Value(2) = .EntityTypeQualifier
                        asNM1_Value(3) = .Name
                        asNM1_Value(4) = .FirstName
                        asNM1_Value(5) = .MiddleName
                        asNM1_Value(6) = .NamePrefix
                        asNM1_Value(7) = .NameSuffix
                        asNM1_Value(8) = .IdentificationCodeQualifier
                        asNM1_Value(9) = .IdentificationCode
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                        .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loops_2120D.Item(mi2120D).NM1
                        asNM1_Value(1) = .EntityIdentifierCode
                        asNM1_Value(2) = .EntityTypeQualifier
                        asNM1_Value(3) = .Name
                        asNM1_Value(4) = .FirstName
                        asNM1_Value(5) = .MiddleName
                        asNM1_Value(6) = .NamePrefix
                        asNM1_Value(7) = .NameSuffix
                        asNM1_Value(8) = .IdentificationCodeQualifier
                        asNM1_Value(9) = .IdentificationCode
                    End With
                End If
        End Select

        sVerMName.Clear.Append("  Section :- CreateResponseString ")
        ' There is no gate here. An NM1 whose nine elements are all blank writes nothing, which is
        ' what lets empty non-5010 2120 groups leave a bare LS/LE pair.
        CreateResponseString(asNM1_Value, "NM1")

PROC_EXIT:
        Array.Clear(asNM1_Value, 0, asNM1_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadNM1Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load TRN Segment
    ''' <summary>
    ''' Generate the TRN segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub LoadTRNSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes one TRN per trace entry of the current 2000C or 2000D. The array is not cleared
        ' between entries, but all four slots are overwritten each time.
        Dim asTRN_Value(4) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        Dim i As Short
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2000C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2000C ")
                ' TRN is looked up on the 2000C loop itself. For a dependent it is looked up on
                ' the 2000D loop.
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).TRN.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).TRN.Item(i)
                        asTRN_Value(1) = .TraceTypeCode
                        asTRN_Value(2) = .ReferenceIdentification1
                        asTRN_Value(3) = .OriginatingCompanyIdentifier
                        asTRN_Value(4) = .ReferenceIdentification2
                    End With
                    CreateResponseString(asTRN_Value, "TRN")
                Next
            Case eCurrentLoop.ng2000D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2000D ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2000D.Item(mi2000D).TRN.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.Loop_2000D.Item(mi2000D).TRN.Item(i)
                        asTRN_Value(1) = .TraceTypeCode
                        asTRN_Value(2) = .ReferenceIdentification1
                        asTRN_Value(3) = .OriginatingCompanyIdentifier
                        asTRN_Value(4) = .ReferenceIdentification2
                    End With
                    CreateResponseString(asTRN_Value, "TRN")
                Next
        End Select

PROC_EXIT:
        Array.Clear(asTRN_Value, 0, asTRN_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadTRNSegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Writes MPI for the subscriber or dependent when both of its first two elements are present.
    ''' Any other loop value writes nothing.
    ''' </summary>
    Private Sub LoadMPISegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim asMPI_Value(7) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C.MPI
                    asMPI_Value(1) = .InformationStatusCode
                    asMPI_Value(2) = .EmploymentStatusCode
                    asMPI_Value(3) = .GovernmentServiceAffiliationCode
                    asMPI_Value(4) = .Description
                    asMPI_Value(5) = .MilitaryServiceRankCode
                    asMPI_Value(6) = .DateTimePeriodFormatQualifier
                    asMPI_Value(7) = .DateTimePeriod
                End With
                ' Both status codes are required. A record with only one of them writes no MPI,
                ' whatever the other fields hold.
                If Len(asMPI_Value(1)) > 0 And Len(asMPI_Value(2)) > 0 Then
                    CreateResponseString(asMPI_Value, "MPI")
                End If

            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                    .Loop_2000D.Item(mi2000D).Loop_2100D.MPI
                    asMPI_Value(1) = .InformationStatusCode
                    asMPI_Value(2) = .EmploymentStatusCode
                    asMPI_Value(3) = .GovernmentServiceAffiliationCode
                    asMPI_Value(4) = .Description
                    asMPI_Value(5) = .MilitaryServiceRankCode
                    asMPI_Value(6) = .DateTimePeriodFormatQualifier
                    asMPI_Value(7) = .DateTimePeriod
                End With
                If Len(asMPI_Value(1)) > 0 And Len(asMPI_Value(2)) > 0 Then
                    CreateResponseString(asMPI_Value, "MPI")
                End If
        End Select

PROC_EXIT:
        Array.Clear(asMPI_Value, 0, asMPI_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadMPISegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load PER Segment
    ''' <summary>
    ''' Generate the PER segment
    ''' </summary>
    ''' <param name="cLoop">eCurrentLoop Loop to determine which segment to load</param>
    Private Sub LoadPERSegment(ByRef cLoop As eCurrentLoop)
        ' Writes one PER per contact entry, but only when at least one of elements 2 to 9 is
        ' filled. A contact function code on its own is not enough.
        Dim asPER_Value(9) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        Dim i As Short
        Dim k As Short
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100A
                sVerMName.Clear.Append("  Section :-cLoop mc2100A ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.PER.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.PER.Item(i)
                        asPER_Value(1) = .ContactFunctionCode
                        asPER_Value(2) = .ContactName
                        asPER_Value(3) = .CommunicationNumberQualifier
                        asPER_Value(4) = .CommunicationNumber
                        asPER_Value(5) = .CommunicationNumber2Qualifier
                        asPER_Value(6) = .CommunicationNumber2
                        asPER_Value(7) = .CommunicationNumber3Qualifier
                        asPER_Value(8) = .CommunicationNumber3
                        asPER_Value(9) = .ContactInquiryReference
                    End With
                    ' Stops at the first filled element, so each entry yields at most one PER.
                    For k = 2 To 9
                        If Len(asPER_Value(k)) > 0 Then
                            CreateResponseString(asPER_Value, "PER")
                            Exit For
                        End If
                    Next k
                    Array.Clear(asPER_Value, 0, asPER_Value.Length)
                Next
            Case eCurrentLoop.e2120C
                sVerMName.Clear.Append("  Section :-cLoop mc2120C ")
                ' Non-5010 reads PER from the single 2120C object, and 5010 reads it from the
                ' entry at mi2120C.
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                        For i = 1 To .Loop_2110C.Item(mi2110C).Loop_2120C.PER.Count
                            With .Loop_2110C.Item(mi2110C).Loop_2120C.PER.Item(i)
                                asPER_Value(1) = .ContactFunctionCode
                                asPER_Value(2) = .ContactName
                                asPER_Value(3) = .CommunicationNumberQualifier
                                asPER_Value(4) = .CommunicationNumber
                                asPER_Value(5) = .CommunicationNumber2Qualifier
                                asPER_Value(6) = .CommunicationNumber2
                                asPER_Value(7) = .CommunicationNumber3Qualifier
                                asPER_Value(8) = .CommunicationNumber3
                                asPER_Value(9) = .ContactInquiryReference
                            End With
                            For k = 2 To 9
                                If Len(asPER_Value(k)) > 0 Then
                                    CreateResponseString(asPER_Value, "PER")
                                    Exit For
                                End If
                            Next k
                            Array.Clear(asPER_Value, 0, asPER_Value.Length)
                        Next i
                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                        For i = 1 To .Loop_2110C.Item(mi2110C).Loops_2120C.Item(mi2120C).PER.Count
                            With .Loop_2110C.Item(mi2110C).Loops_2120C.Item(mi2120C).PER.Item(i)
                                asPER_Value(1) = .ContactFunctionCode
                                asPER_Value(2) = .ContactName
                                asPER_Value(3) = .CommunicationNumberQualifier
                                asPER_Value(4) = .CommunicationNumber
                                asPER_Value(5) = .CommunicationNumber2Qualifier
                                asPER_Value(6) = .CommunicationNumber2
                                asPER_Value(7) = .CommunicationNumber3Qualifier
                                asPER_Value(8) = .CommunicationNumber3
                                asPER_Value(9) = .ContactInquiryReference
                            End With
                            For k = 2 To 9
                                If Len(asPER_Value(k)) > 0 Then
                                    CreateResponseString(asPER_Value, "PER")
                                    Exit For
                                End If
                            Next k
                            Array.Clear(asPER_Value, 0, asPER_Value.Length)
                        Next i
                    End With
                End If

            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :-cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.PER.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.PER.Item(i)
                            asPER_Value(1) = .ContactFunctionCode
                            asPER_Value(2) = .ContactName
                            asPER_Value(3) = .CommunicationNumberQualifier
                            asPER_Value(4) = .CommunicationNumber
                            asPER_Value(5) = .CommunicationNumber2Qualifier
                            asPER_Value(6) = .CommunicationNumber2
                            asPER_Value(7) = .CommunicationNumber3Qualifier
                            asPER_Value(8) = .CommunicationNumber3
                            asPER_Value(9) = .ContactInquiryReference
                        End With
                        For k = 2 To 9
                            If Len(asPER_Value(k)) > 0 Then
                                CreateResponseString(asPER_Value, "PER")
                                Exit For
                            End If
                        Next k
                        Array.Clear(asPER_Value, 0, asPER_Value.Length)
                    Next i
                End With
            Case eCurrentLoop.e2120D
                sVerMName.Clear.Append("  Section :-cLoop mc2120D ")
                If msVersion <> "5010" Then
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                        .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loop_2120D
                        For i = 1 To .PER.Count
                            With .PER.Item(i)
                                asPER_Value(1) = .ContactFunctionCode
                                asPER_Value(2) = .ContactName
                                asPER_Value(3) = .CommunicationNumberQualifier
                                asPER_Value(4) = .CommunicationNumber
                                asPER_Value(5) = .CommunicationNumber2Qualifier
                                asPER_Value(6) = .CommunicationNumber2
                                asPER_Value(7) = .CommunicationNumber3Qualifier
                                asPER_Value(8) = .CommunicationNumber3
                                asPER_Value(9) = .ContactInquiryReference
                            End With
                            For k = 2 To 9
                                If Len(asPER_Value(k)) > 0 Then
                                    CreateResponseString(asPER_Value, "PER")
                                    Exit For
                                End If
                            Next k
                            Array.Clear(asPER_Value, 0, asPER_Value.Length)
                        Next i

                    End With
                Else
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C _
                        .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loops_2120D.Item(mi2120D)
                        For i = 1 To .PER.Count
                            With .PER.Item(i)
                                asPER_Value(1) = .ContactFunctionCode
                                asPER_Value(2) = .ContactName
                                asPER_Value(3) = .CommunicationNumberQualifier
                                asPER_Value(4) = .CommunicationNumber
                                asPER_Value(5) = .CommunicationNumber2Qualifier
                                asPER_Value(6) = .CommunicationNumber2
                                asPER_Value(7) = .CommunicationNumber3Qualifier
                                asPER_Value(8) = .CommunicationNumber3
                                asPER_Value(9) = .ContactInquiryReference
                            End With
                            For k = 2 To 9
                                If Len(asPER_Value(k)) > 0 Then
                                    CreateResponseString(asPER_Value, "PER")
                                    Exit For
                                End If
                            Next k
                            Array.Clear(asPER_Value, 0, asPER_Value.Length)
                        Next i

                    End With
                End If
        End Select

PROC_EXIT:
        Array.Clear(asPER_Value, 0, asPER_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadPERSegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    'Load REF Segment
    Private Sub LoadREFSegment(ByRef cLoop As eCurrentLoop)
        ' Writes one REF per reference entry whose value (element 2) is non-blank after trimming.
        ' Entries with only a qualifier or a description are skipped.
        Dim asREF_Value(4) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        Dim i As Short
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.ng2100A
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100A ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.REF.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2100A.REF.Item(i)
                        asREF_Value(1) = .Qualifier
                        asREF_Value(2) = .Value
                        asREF_Value(3) = .Description
                        asREF_Value(4) = .ReferenceIdentifier
                    End With
                    ' For 2100A the array is cleared after each entry. The other cases rely on all
                    ' four slots being overwritten on each pass.
                    If Len(Trim$(asREF_Value(2))) > 0 Then CreateResponseString(asREF_Value, "REF")
                    Array.Clear(asREF_Value, 0, asREF_Value.Length)
                Next
            Case eCurrentLoop.ng2100B
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100B ")
                For i = 1 To mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.REF.Count
                    With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2100B.REF.Item(i)
                        asREF_Value(1) = .Qualifier
                        asREF_Value(2) = .Value
                        asREF_Value(3) = .Description
                        asREF_Value(4) = .ReferenceIdentifier
                    End With
                    If Len(Trim$(asREF_Value(2))) > 0 Then CreateResponseString(asREF_Value, "REF")

                Next
            Case eCurrentLoop.ng2100C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .REF.Count
                        With .REF.Item(i)
                            asREF_Value(1) = .Qualifier
                            asREF_Value(2) = .Value
                            asREF_Value(3) = .Description
                            asREF_Value(4) = .ReferenceIdentifier
                        End With
                        If Len(Trim$(asREF_Value(2))) > 0 Then CreateResponseString(asREF_Value, "REF")

                    Next i
                End With

            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .Loop_2110C.Item(mi2110C).REF.Count
                        With .Loop_2110C.Item(mi2110C).REF.Item(i)
                            asREF_Value(1) = .Qualifier
                            asREF_Value(2) = .Value
                            asREF_Value(3) = .Description
                            asREF_Value(4) = .ReferenceIdentifier
                        End With
                        If Len(Trim$(asREF_Value(2))) > 0 Then CreateResponseString(asREF_Value, "REF")
                    Next i
                End With

            Case eCurrentLoop.ng2100D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2100D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.REF.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.REF.Item(i)
                            asREF_Value(1) = .Qualifier
                            asREF_Value(2) = .Value
                            asREF_Value(3) = .Description
                            asREF_Value(4) = .ReferenceIdentifier
                        End With
                        If Len(Trim$(asREF_Value(2))) > 0 Then CreateResponseString(asREF_Value, "REF")
                    Next i
                End With
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).REF.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).REF.Item(i)
                            asREF_Value(1) = .Qualifier
                            asREF_Value(2) = .Value
                            asREF_Value(3) = .Description
                            asREF_Value(4) = .ReferenceIdentifier
                        End With
                        If Len(Trim$(asREF_Value(2))) > 0 Then CreateResponseString(asREF_Value, "REF")
                    Next
                End With
        End Select

PROC_EXIT:
        Array.Clear(asREF_Value, 0, asREF_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "LoadREFSegment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    Private Sub Load_MSG_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)


        ' Writes one MSG per free-form message of the current 2110C or 2110D loop, skipping
        ' messages whose text is blank.
        Dim asMSG_Value(3) As String
        Dim sVerMName As New StringBuilder(String.Empty)
        Dim i As Short
        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .Loop_2110C.Item(mi2110C).MSG.Count
                        With .Loop_2110C.Item(mi2110C).MSG.Item(i)
                            asMSG_Value(1) = .FreeFormMessageText
                            asMSG_Value(2) = .PrinterCarriageControlCode
                            ' The number is kept only when Val gives more than 0, so "03" is
                            ' written as "3", while "0" or blank leaves the slot empty.
                            asMSG_Value(3) = IIf(Val(.Number) > 0, Val(.Number), Nothing)
                        End With
                        If Len(Trim$(asMSG_Value(1))) > 0 Then CreateResponseString(asMSG_Value, "MSG")

                    Next i
                End With
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For i = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).MSG.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).MSG.Item(i)
                            asMSG_Value(1) = .FreeFormMessageText
                            asMSG_Value(2) = .PrinterCarriageControlCode
                            asMSG_Value(3) = IIf(Val(.Number) > 0, Val(.Number), Nothing)
                        End With
                        If Len(Trim$(asMSG_Value(1))) > 0 Then CreateResponseString(asMSG_Value, "MSG")
                    Next i
                End With
        End Select

PROC_EXIT:
        Array.Clear(asMSG_Value, 0, asMSG_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_MSG_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    Private Sub Load_HSD_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes one HSD per delivery entry, at most, once any element has content. In 2110C,
        ' slots 4 and 6 are blanked unless Val is positive. In 2110D they are copied as received.
        Dim asHSD_Value(8) As String
        Dim iIndex As Short
        Dim k As Short
        Dim sVerMName As New StringBuilder(String.Empty)
        On Error GoTo PROC_ERR
        Select Case cLoop
            Case eCurrentLoop.e2110C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For iIndex = 1 To .Loop_2110C.Item(mi2110C).HSD.Count
                        With .Loop_2110C.Item(mi2110C).HSD.Item(iIndex)
                            asHSD_Value(1) = .QuantityQualifier
                            asHSD_Value(2) = .Quantity
                            asHSD_Value(3) = .UnitOrBasisForMeasurementCode
                            ' Sample selection modulus and number of periods become empty when Val
                            ' is 0 or less, so "0" is never written for them in 2110C.
                            asHSD_Value(4) = IIf(Val(.SampleSelectionModulus) > 0, .SampleSelectionModulus, Nothing)
                            asHSD_Value(5) = .TimePeriodQualifier
                            asHSD_Value(6) = IIf(Val(.NumberOfPeriods) > 0, .NumberOfPeriods, Nothing)
                            asHSD_Value(7) = .ShipDeliveryOrCalendarPatternCode
                            asHSD_Value(8) = .ShipDeliveryPatternTimeCode
                        End With

                        ' Code elements 1, 3, 5, 7 and 8 count when non-blank. Numeric elements 2,
                        ' 4 and 6 count only when Val is above 0. The first one that counts writes
                        ' the segment and jumps past the rest of the check, so each entry is
                        ' written once.
                        For k = 1 To 8
                            Select Case k
                                Case 1, 3, 5, 7, 8
                                    If Len(Trim$(asHSD_Value(k))) > 0 Then
                                        CreateResponseString(asHSD_Value, "HSD")
                                        GoTo NextHSDLoop
                                    End If
                                Case Else
                                    If Val(asHSD_Value(k)) > 0 Then
                                        CreateResponseString(asHSD_Value, "HSD")
                                        GoTo NextHSDLoop
                                    End If
                            End Select
                        Next k
' The jump target sits just before Next iIndex, which moves on to the next HSD entry.
NextHSDLoop:
                    Next iIndex
                End With
            Case eCurrentLoop.e2110D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2110D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For iIndex = 1 To .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).HSD.Count
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).HSD.Item(iIndex)
                            asHSD_Value(1) = .QuantityQualifier
                            asHSD_Value(2) = .Quantity
                            asHSD_Value(3) = .UnitOrBasisForMeasurementCode
                            ' These two are copied as received here. They still only trigger
                            ' output through the Val test below, but a "0" can appear inside a
                            ' written segment.
                            asHSD_Value(4) = .SampleSelectionModulus
                            asHSD_Value(5) = .TimePeriodQualifier
                            asHSD_Value(6) = .NumberOfPeriods
                            asHSD_Value(7) = .ShipDeliveryOrCalendarPatternCode
                            asHSD_Value(8) = .ShipDeliveryPatternTimeCode
                        End With

                        For k = 1 To 8
                            Select Case k
                                Case 1, 3, 5, 7, 8
                                    If Len(Trim$(asHSD_Value(k))) > 0 Then
                                        CreateResponseString(asHSD_Value, "HSD")
                                        GoTo NextHSDLoop1
                                    End If
                                Case Else
                                    If Val(asHSD_Value(k)) > 0 Then
                                        CreateResponseString(asHSD_Value, "HSD")
                                        GoTo NextHSDLoop1
                                    End If
                            End Select
                        Next

NextHSDLoop1:
                    Next iIndex
                End With
        End Select

PROC_EXIT:
        Array.Clear(asHSD_Value, 0, asHSD_Value.Length)
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_HSD_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    Private Sub Load_III_Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Writes the III for the single 2115 entry at the current mi2115C or mi2115D. The
        ' Parse_2115 routines call it once per entry.
        Dim asIII_Value(4) As String
        Dim iIndex As Integer
        Dim iTwo15Count As Integer
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR

        Select Case cLoop
            Case eCurrentLoop.e2115C
                sVerMName.Clear.Append("  Section :- Case cLoop mc2115C ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    ' Skips the lookup when mi2110C is past the end of the 2110C collection.
                    If mi2110C <= .Loop_2110C.Count Then
                        iTwo15Count = .Loop_2110C.Item(mi2110C).Loop_2115C.Count
                        ' This loop runs exactly once, over the entry that the caller's cursor
                        ' points to.
                        For iIndex = mi2115C To mi2115C
                            With .Loop_2110C.Item(mi2110C).Loop_2115C.Item(iIndex).III
                                asIII_Value(1) = .CodeListQualifierCode
                                asIII_Value(2) = .IndustryCode
                                asIII_Value(3) = .CodeCategory
                                asIII_Value(4) = .FreeFormMessageText
                            End With
                            ' Len returns integers, and Or combines them bitwise, so the test
                            ' passes when any of the code, category or text is non-blank. A
                            ' qualifier on its own is not enough.
                            If Len(Trim$(asIII_Value(2))) Or Len(Trim$(asIII_Value(3))) Or Len(Trim$(asIII_Value(4))) Then
                                CreateResponseString(asIII_Value, "III")
                            End If
                        Next iIndex
                    End If
                End With
            Case eCurrentLoop.e2115D
                sVerMName.Clear.Append("  Section :- Case cLoop mc2115D ")
                With mcRTCResp.EligibilityResponseBatch.Item(miTrans).Transaction.Loop_2000A.Item(mi2000A).Loop_2000B.Item(mi2000B).Loop_2000C.Item(mi2000C).Loop_2100C
                    For iIndex = mi2115D To mi2115D
                        With .Loop_2000D.Item(mi2000D).Loop_2100D.Loop_2110D.Item(mi2110D).Loop_2115D.Item(iIndex).III
                            asIII_Value(1) = .CodeListQualifierCode
                            asIII_Value(2) = .IndustryCode
                            asIII_Value(3) = .CodeCategory
                            asIII_Value(4) = .FreeFormMessageText
                        End With
                        If Len(Trim$(asIII_Value(2))) Or Len(Trim$(asIII_Value(3))) Or Len(Trim$(asIII_Value(4))) Then
                            CreateResponseString(asIII_Value, "III")
                        End If
                    Next iIndex
                End With
        End Select

PROC_EXIT:
        mcMisc.ReRaiseError()
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "Load_III_Segment" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    ''' <summary>
    ''' Create and append response segments (ISA, GS, etc.) to response string
    ''' </summary>
    ''' <param name="asArray">Un-muddied (Not .DataString) segment array containing response data.</param>
    ''' <param name="sSegment">String containing segment name</param>
    Private Sub CreateResponseString(ByRef asArray() As String, ByRef sSegment As String)
        ' Joins elements 1 up to the last non-blank one with "*", then adds the segment ID and
        ' "~". For {_, "A", "", "B", "", ""} with ID "X", the result is "X*A**B~". Slot 0 is
        ' always ignored.
        Dim sString As String = Nothing
        Dim sVerMName As New StringBuilder(String.Empty)

        On Error GoTo PROC_ERR
        Dim Delimiter As Object = "*"
        Dim sFound As Boolean = False
        Dim iIndex As Short

        sVerMName.Clear.Append("  Section :- Format array into string seperated by  *  (element delimiter) ")
        ' Walking downward lets trailing blanks be dropped, while blanks between filled elements
        ' keep their positions as empty elements.
        For iIndex = UBound(asArray) To 1 Step -1
            ' The trimmed value only decides whether output starts. The element itself is written
            ' untrimmed, so the ISA padding survives.
            If sFound Or Trim(asArray(iIndex)) <> vbNullString Then
                sString = Delimiter & asArray(iIndex) & sString
                sFound = True
            End If
        Next

        sVerMName.Clear.Append("  Section :- Add Segment ID and Segment Terminator ")
        ' When every element is blank, nothing is appended, so a segment ID is never written on
        ' its own.
        If Len(sString) > 0 Then
            sString = sSegment & sString & "~"
            msFileText = msFileText & sString
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "CreateResponseString" & sVerMName.ToString)
        Resume PROC_EXIT
    End Sub

    Private Sub ResetIndexes()
        On Error GoTo PROC_ERR

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Call HandleError(Err, TypeName(Me), "ProcessEligResponse")
        Resume PROC_EXIT
    End Sub

    'Centralized error handling
    Private Sub HandleError(ByVal oErr As ErrObject, ByVal sMe As String, ByVal sWhere As String)
        ' Appends one line to msErrorMsg in the form "[class] [method plus section] [date time]
        ' [Nbr: n] [Desc: text]" after a fixed prefix, ending with a line break.
        ' ProcessEligResponse adds this text to the transaction's output string.
        Try
            'Add new error message to the error manager
            If mbBatchMode Or mcMisc.SilentMode Then
                msErrorMsg = msErrorMsg & "GalraNoErrorLog: [" & sMe & "] [" & sWhere & "] [" & Date.Today.ToShortDateString.ToString & " " & TimeOfDay.ToLongTimeString.ToString & _
                        "] [Nbr: " & oErr.Number & "] [Desc: " & oErr.Description & "]" & vbCrLf.ToString
            Else
                msErrorMsg = msErrorMsg & "GalraNoErrorLog: [" & sMe & "] [" & sWhere & "] [" & Date.Today.ToShortDateString.ToString & " " & TimeOfDay.ToLongTimeString.ToString & _
                        "] [Nbr: " & oErr.Number & "] [Desc: " & oErr.Description & "]" & vbCrLf.ToString
            End If

        Catch ex As Exception
            ' A failure while building the log line is passed to mcMisc instead of being raised
            ' from here.
            mcMisc.MMErrorMsg(ex, TypeName(Me), "HandleError")
        Finally
            mcMisc.ReRaiseError()
        End Try

    End Sub

    ''' <summary>
    ''' Boolean (Yes/No) value whether response files are created
    ''' </summary>
    Public WriteOnly Property CreateFiles() As Boolean
        Set(ByVal bCreateFiles As Boolean)
            ' Only stores the flag in mbCreateFiles.
            mbCreateFiles = bCreateFiles
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Passes Nothing for all eight base constructor arguments and keeps the supplied object in
    ''' mcMisc. Every Load routine's exit path and HandleError call it, so it must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc)
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        mcMisc = oMisc
    End Sub
End Class
