' Walks the first transaction of a 278 referral response and hands back the text built up in
' msFileText while its Load segment routines run. ProcessNReferralRead stores the response in a
' field and reads its X12 version. It then loads the envelope and header segments, descends the
' loop hierarchy from 2000A through 2000E and 2000F, and loads the trailer segments. Each Parse
' routine loads its own segments before calling the routine for the next nested loop, so the order
' of calls follows the order of segments. Loop counters are fields: a For loop in one routine
' leaves behind the index that the next routine uses to reach its child collection.
Imports GalraNo.Epm.Base

Partial Friend Class NGEPMCNReferralRead5010
    Inherits NGEPMBase

#Region "Private Variables"
    ''' <summary>
    ''' Current 1-based positions in the repeating loops. The 2000E, 2010E and 2010EA–EC counters
    ''' also serve as For loop variables, so once a loop finishes they hold one past the last item,
    ''' or 1 if the collection was empty.
    ''' </summary>
    Dim mi2000E As Short
    Dim mi2010E As Short
    Dim mi2010EA As Short
    Dim mi2010EB As Short
    Dim mi2010EC As Short
    Dim mi2000F As Short
    Dim mi2010F As Short
    Dim mi2010FA As Short

    Private msCertIssueDate As String
    Private msCertExpireDate As String
    Private msActionCode As String
    Private msCertificationNbr As String
    Private msQuantityQualifier As String
    Private msNbrVisits As String
    Private msProcedureCodes As String
    Private msVersion As String

#Region "Type Declarations"

    ''' <summary>
    ''' Loop identifiers numbered 1 to 16: the 2000 levels A–F first, then the 2010 loops in
    ''' hierarchy order.
    ''' </summary>
    Private Const ng2000A As Short = 1
    Private Const ng2000B As Short = 2
    Private Const ng2000C As Short = 3
    Private Const ng2000D As Short = 4
    Private Const ng2000E As Short = 5
    Private Const ng2000F As Short = 6
    Private Const ng2010A As Short = 7
    Private Const ng2010B As Short = 8
    Private Const ng2010C As Short = 9
    Private Const ng2010D As Short = 10
    Private Const ng2010E As Short = 11
    Private Const ng2010EA As Short = 12
    Private Const ng2010EB As Short = 13
    Private Const ng2010EC As Short = 14
    Private Const ng2010FA As Short = 15
    Private Const ng2010FB As Short = 16

#End Region

    ''' <summary>
    ''' Holds the response so the Parse routines can read loop counts without taking it as a
    ''' parameter; ProcessNReferralRead must set it before any of them run.
    ''' </summary>
    Dim mcRTCResp As RT.Client.Transaction

    ''' <summary>
    ''' Passed back to the caller through sImageText once every segment has been loaded.
    ''' </summary>
    Dim msFileText As String
    Dim miIndx As Short

    Dim msTransID As String

#End Region

#Region "Process 278 Response"

    ''' <summary>
    ''' Returns True only if every step finishes; if an error reaches ErrHandler first, the result
    ''' keeps its default of False. sImageText receives the output text.
    ''' </summary>
    Public Function ProcessNReferralRead(ByRef cRTCResponse As RT.Client.Transaction, ByRef sImageText As String) As Boolean
        'This function will parse a 278 response
        On Error GoTo ErrHandler

        ' These counters persist between calls, so they are reset here; otherwise a second
        ' response would start from the indexes left by the first.
        mcRTCResp = cRTCResponse
        mi2010E = 1
        mi2000E = 1
        mi2000F = 1

        ' Only the first transaction in the batch is read. Its version, as text, later selects the
        ' segments through exact comparisons with "4010" and "5010".
        msVersion = CStr(CType(cRTCResponse.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.X12Item).X12Version)

        msTransID = cRTCResponse.NewReferralResponseBatch.Item(1).Transaction.TransactionGuid.ToString
        ' Envelope and header segments go first, in outer-to-inner order, ahead of the loop
        ' hierarchy.
        Call LoadISASegments()
        Call LoadGSSegments()
        Call LoadSTSegments()
        Call LoadBHTSegments()
        Call LoadSIDSegments()

        Call Parse2000AUMOLevel()

        ' Trailers are loaded in the reverse order of their headers (SE, GE, IEA), after the whole
        ' hierarchy, so they close the envelopes opened above.
        Call LoadSESegments()
        Call LoadGESegments()
        Call LoadIEASegments()
        sImageText = msFileText
        ProcessNReferralRead = True

' The success path and the error path both arrive here, so ReRaiseError runs after every call, not
' only after a failure.
ExitHere:
        mcMisc.ReRaiseError()
        Exit Function

ErrHandler:
        ' Records the error against this class and procedure name, then falls through to ExitHere.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessNReferralRead")
        GoTo ExitHere

    End Function

    Private Sub Parse2000AUMOLevel()
        'This sub parse the 2000A UMO Level
        On Error GoTo ErrHandler

        ' The 2000A HL and AAA come before 2010A, and 2010A is finished before 2000B starts, which
        ' nests 2000B under the UMO.
        Call LoadHLSegment(eCurrentLoop.e2000A)
        Call LoadAAASegment(eCurrentLoop.e2000A)

        Call Parse2010AUMOName()
        Call Parse2000BRequesterLevel()

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000AUMOLevel")
        GoTo ExitHere

    End Sub
    Private Sub Parse2010AUMOName()
        'This sub parses the 2010A UMO Name
        On Error GoTo ErrHandler

        Call LoadNM1Segment(eCurrentLoop.e2010A)
        Call LoadPERSegment(eCurrentLoop.e2010A)
        Call LoadAAASegment(eCurrentLoop.e2010A)

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010AUMOName")
        GoTo ExitHere

    End Sub
    Private Sub Parse2000BRequesterLevel()
        'This sub parses the 2000B Requester Level
        On Error GoTo ErrHandler

        Call LoadHLSegment(eCurrentLoop.e2000B)
        Call Parse2010BRequesterName()
        ' The subscriber level is reached only from the requester level, so it follows the
        ' requester's name segments.
        Call Parse2000CSubscriberLevel()

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000BRequesterLevel")
        GoTo ExitHere

    End Sub

    Private Sub Parse2010BRequesterName()
        'This sub parses the 2010B Requester Name
        On Error GoTo ErrHandler

        Call LoadNM1Segment(eCurrentLoop.e2010B)
        Call LoadREFSegment(eCurrentLoop.e2010B)
        Call LoadAAASegment(eCurrentLoop.e2010B)
        Call LoadPRVSegment(eCurrentLoop.e2010B)

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010BRequesterName")
        GoTo ExitHere

    End Sub


    Private Sub Parse2000CSubscriberLevel()
        'This sub parses the 2000C Subscriber Level
        On Error GoTo ErrHandler

        Call LoadHLSegment(eCurrentLoop.e2000C)
        ' Only version "4010" loads AAA, DTP and HI at this level. For "5010" the level loads HL
        ' alone, and any other version also skips these three.
        If msVersion = "4010" Then
            Call LoadAAASegment(eCurrentLoop.e2000C)
            Call LoadDTPSegment(eCurrentLoop.e2000C)
            Call LoadHISegment(eCurrentLoop.e2000C)
        End If
        Call Parse2010CSubscriberName()
        ' The dependent level and the provider level are always parsed, in that order, after the
        ' subscriber name, whatever the version.
        Call Parse2000DDependentLevel()
        Call Parse2000EServiceProviderLevel()

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000CSubscriberLevel")
        GoTo ExitHere

    End Sub
    Private Sub Parse2010CSubscriberName()
        'This sub parses the 2010C Subscriber Name
        On Error GoTo ErrHandler

        Call LoadNM1Segment(eCurrentLoop.e2010C)
        Call LoadREFSegment(eCurrentLoop.e2010C)
        ' For "5010", the name loop loads NM1, REF, N3, N4, AAA, DMG and INS in that order. For
        ' "4010" it loads NM1, REF, AAA and DMG.
        If msVersion = "5010" Then
            Call LoadN3Segment(eCurrentLoop.e2010C)
            Call LoadN4Segment(eCurrentLoop.e2010C)
        End If
        Call LoadAAASegment(eCurrentLoop.e2010C)
        Call LoadDMGSegment(eCurrentLoop.e2010C)
        If msVersion = "5010" Then
            Call LoadINSSegment(eCurrentLoop.e2010C)
        End If
ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010CSubscriberName")
        GoTo ExitHere

    End Sub


    Private Sub Parse2000DDependentLevel()
        'This sub parses the 2000D Dependent Level
        On Error GoTo ErrHandler

        Call LoadHLSegment(eCurrentLoop.e2000D)
        ' Uses the same version check as the subscriber level: AAA, DTP and HI are loaded here
        ' only for "4010".
        If msVersion = "4010" Then
            Call LoadAAASegment(eCurrentLoop.e2000D)
            Call LoadDTPSegment(eCurrentLoop.e2000D)
            Call LoadHISegment(eCurrentLoop.e2000D)
        End If
        Call Parse2010DDependentName()

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000DDependentLevel")
        GoTo ExitHere

    End Sub

    Private Sub Parse2010DDependentName()
        'This sub parses the 2010D Dependent Name
        On Error GoTo ErrHandler

        Call LoadNM1Segment(eCurrentLoop.e2010D)
        Call LoadREFSegment(eCurrentLoop.e2010D)
        If msVersion = "5010" Then
            Call LoadN3Segment(eCurrentLoop.e2010D)
            Call LoadN4Segment(eCurrentLoop.e2010D)
        End If
        Call LoadAAASegment(eCurrentLoop.e2010D)
        Call LoadDMGSegment(eCurrentLoop.e2010D)
        ' Unlike the subscriber name, INS is loaded here for every version.
        Call LoadINSSegment(eCurrentLoop.e2010D)

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010DDependentName")
        GoTo ExitHere

    End Sub

    Private Sub Parse2000EServiceProviderLevel()
        'This sub parses the 2000E Service Provider Level
        On Error GoTo ErrHandler
        ' Runs once per 2000E item under the first 2000C subscriber only. The count passes through
        ' CShort, so a count above 32767 raises an overflow. With zero items the body never runs,
        ' so neither 2000E nor 2000F is loaded.
        For mi2000E = 1 To CShort(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Count)
            ' Any version other than "5010", not just "4010", takes this shorter path: HL, MSG and
            ' then the 2010E name loops.
            If msVersion <> "5010" Then
                Call LoadHLSegment(eCurrentLoop.e2000E)
                Call LoadMSGSegment(eCurrentLoop.e2000E)
                Call Parse2010EServiceProviderName()
            Else
                Call LoadHLSegment(eCurrentLoop.e2000E)
                Call LoadTRNSegment(eCurrentLoop.e2000E)
                Call LoadAAASegment(eCurrentLoop.e2000E)
                Call LoadUMSegment(eCurrentLoop.e2000E)
                Call LoadHCRSegment(eCurrentLoop.e2000E)
                Call LoadREFSegment(eCurrentLoop.e2000E)
                Call LoadDTPSegment(eCurrentLoop.e2000E)
                Call LoadHISegment(eCurrentLoop.e2000E)
                Call LoadHSDSegment(eCurrentLoop.e2000E)
                Call LoadCL1Segment(eCurrentLoop.e2000E)
                Call LoadCR1Segment(eCurrentLoop.e2000E)
                Call LoadCR2Segment(eCurrentLoop.e2000E)
                Call LoadCR5Segment(eCurrentLoop.e2000E)
                Call LoadCR6Segment(eCurrentLoop.e2000E)
                Call LoadPWKSegment(eCurrentLoop.e2000E)
                Call LoadMSGSegment(eCurrentLoop.e2000E)
                ' On the 5010 path the name loops are read through 2010EA–EC instead of repeating
                ' 2010E directly.
                Call Parse2010EAPatientEventProviderName()
            End If
            ' Each 2000E item is followed by its own service level, so 2000F output comes after
            ' that provider's name loops.
            Call Parse2000FServiceLevel()
        Next

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000EServiceProviderLevel")
        GoTo ExitHere

    End Sub

    Private Sub Parse2010EServiceProviderName()
        'This sub parses the 2010E Service Provider Name

        On Error GoTo ErrHandler
        ' Walks every 2010E item under the 2000E item chosen by mi2000E, which the caller's loop
        ' sets. For example, with two 2000E items each holding three 2010E items, this loop runs
        ' three times per call, or six times in all.
        For mi2010E = 1 To CShort(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Count)
            Call LoadNM1Segment(eCurrentLoop.e2010E)
            Call LoadREFSegment(eCurrentLoop.e2010E)
            Call LoadN3Segment(eCurrentLoop.e2010E)
            Call LoadN4Segment(eCurrentLoop.e2010E)
            Call LoadPERSegment(eCurrentLoop.e2010E)
            Call LoadAAASegment(eCurrentLoop.e2010E)
            Call LoadPRVSegment(eCurrentLoop.e2010E)
        Next

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EServiceProviderName")
        GoTo ExitHere

    End Sub

    Private Sub Parse2010EAPatientEventProviderName()
        'This sub parses the 2010EA Patient Event Provider Name
        On Error GoTo ErrHandler
        ' Fixes 2010E at its first item, so the EA, EB and EC collections below are always taken
        ' from the first 2010E of the current 2000E.
        mi2010E = 1
        For mi2010EA = 1 To CShort(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Count)
            Call LoadNM1Segment(eCurrentLoop.e2010EA)
            Call LoadREFSegment(eCurrentLoop.e2010EA)
            Call LoadN3Segment(eCurrentLoop.e2010EA)
            Call LoadN4Segment(eCurrentLoop.e2010EA)
            Call LoadPERSegment(eCurrentLoop.e2010EA)
            Call LoadAAASegment(eCurrentLoop.e2010EA)
            Call LoadPRVSegment(eCurrentLoop.e2010EA)
        Next
        ' EB starts only after every EA item is loaded, and EC only after every EB item, so the
        ' three groups appear in sequence rather than interleaved.
        For mi2010EB = 1 To CShort(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Count)
            Call LoadNM1Segment(eCurrentLoop.e2010EB)
            Call LoadN3Segment(eCurrentLoop.e2010EB)
            Call LoadN4Segment(eCurrentLoop.e2010EB)
            Call LoadPERSegment(eCurrentLoop.e2010EB)
        Next
        ' The EC loop loads AAA but not PER, while the EB loop loads PER but not AAA.
        For mi2010EC = 1 To CShort(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EC.Count)
            Call LoadNM1Segment(eCurrentLoop.e2010EC)
            Call LoadN3Segment(eCurrentLoop.e2010EC)
            Call LoadN4Segment(eCurrentLoop.e2010EC)
            Call LoadAAASegment(eCurrentLoop.e2010EC)
        Next

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EAPatientEventProviderName")
        GoTo ExitHere

    End Sub

#End Region
End Class
