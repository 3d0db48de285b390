' Walks a referral-response transaction object in a fixed order and calls a segment loader for
' each expected segment, then returns the accumulated image text through sImageText.
' ProcessVReferralRead stores the transaction and reads the X12 version and transaction GUID from
' the first batch entry. It then loads the header segments, descends through the nested Parse
' routines from the 2000A level down, and loads the trailer segments. The Parse routines share the
' class-level loop counters: each loop leaves its counter on the current entry so that the
' routines it calls can index that entry's child collections. The version string decides which
' segments are loaded at several levels.
#Region " Imports "

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base

#End Region

Partial Friend Class NGEPMCVReferralRead5010
    Inherits NGEPMBase

#Region "Declarations"

    ''' <summary>
    ''' Current 1-based positions in the 2000C, 2000D, 2000E and 2010E-family collections. They are
    ''' set by the For loops in the Parse routines and read by the routines nested inside them to
    ''' address the parent entry.
    ''' </summary>
    Private mi2000C As Short
    Private mi2000D As Short
    Private mi2000E As Short
    Private mi2010E As Short
    Private mi2010EA As Short
    Private mi2010EB As Short
    Private mi2000F As Short
    Private mi2010F As Short
    Private mi2010FA As Short
    Private mi2000G As Short
    ''' <summary>
    ''' Codes 1 to 6 stand for 2000A to 2000F and 7 to 12 for 2010A to 2010F. Codes 13 to 16 stand
    ''' for 2000G, 2010EA, 2010EB and 2010FA, so past 12 the numbering no longer follows loop order.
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
    Private Const ng2010F As Short = 12
    Private Const ng2000G As Short = 13
    Private Const ng2010EA As Short = 14
    Private Const ng2010EB As Short = 15
    Private Const ng2010FA As Short = 16
    ''' <summary>
    ''' Transaction being read; every Parse routine navigates from it, so ProcessVReferralRead must
    ''' assign it before any of them run.
    ''' </summary>
    Private mcRTCResp As RT.Client.Transaction
    ''' <summary>
    ''' Copied to the caller's sImageText once all segments have been loaded.
    ''' </summary>
    Private msFileText As String
    Private mIndx As Short
    ''' <summary>
    ''' X12 version as a string, compared with "4010" and "5010" to choose segments.
    ''' </summary>
    Private msVersion As String
    Private msTransID As String
#End Region

#Region "Procedures"

#Region "278_5010 Structure"
    ''' <summary>
    ''' Returns True only when every step completes. An error jumps to L1 before the assignment, so
    ''' the result keeps its default False, and sImageText keeps the Nothing it is given first.
    ''' </summary>
    Public Function ProcessVReferralRead(ByRef cRTCResponse As RT.Client.Transaction, ByRef sImageText As String) As Boolean
        On Error GoTo L1
        mcRTCResp = cRTCResponse
        sImageText = Nothing
        mi2000C = 0
        mi2000D = 0
        mi2010E = 0
        mi2000E = 0
        mi2000F = 0
        mi2010F = 0
        mi2000G = 0
        ' Only the first entry of the response batch is read; the version and GUID come from it,
        ' and every loop walk below starts at that same entry.
        msVersion = CStr(cRTCResponse.ViewReferralResponseBatch.Item(1).Transaction.X12Version)
        msTransID = cRTCResponse.ViewReferralResponseBatch.Item(1).Transaction.TransactionGuid.ToString
        ' The header loaders run in envelope order ISA, GS, ST, BHT, SID before the hierarchy, and
        ' the trailers SE, GE, IEA run after it.
        LoadISASegments()
        LoadGSSegments()
        LoadSTSegments()
        LoadBHTSegments()
        LoadSIDSegments()

        ' This single call descends through every lower level, so the whole hierarchy is handled
        ' between the header and trailer loads.
        Parse2000AUMOLevel()

        LoadSESegments()
        LoadGESegments()
        LoadIEASegments()

        sImageText = msFileText
        ProcessVReferralRead = True
' The success path also falls through to here, so ReRaiseError runs on both paths before the
' function exits.
L0:
        mcMisc.ReRaiseError()
        Exit Function
L1:
        ' Reports the error with this class and routine name, then continues at L0.
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessVReferralRead")
        GoTo L0
    End Function

    Private Sub Parse2000AUMOLevel()
        On Error GoTo L1
        LoadHLSegment(eCurrentLoop.e2000A)
        LoadAAASegment(eCurrentLoop.e2000A)
        ' The 2010A name segments load before the 2000B level, and 2000B in turn starts the
        ' subscriber loop, so every lower loop is nested inside this call.
        Parse2010AUMOName()
        Parse2000BRequesterLevel()

L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000AUMOLevel")
        GoTo L0
    End Sub

    Private Sub Parse2010AUMOName()
        On Error GoTo L1
        LoadNM1Segment(eCurrentLoop.e2010A)
        LoadPERSegment(eCurrentLoop.e2010A)
        LoadAAASegment(eCurrentLoop.e2010A)
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010AUMOName")
        GoTo L0
    End Sub

    Private Sub Parse2000BRequesterLevel()
        On Error GoTo L1
        LoadHLSegment(eCurrentLoop.e2000B)
        Parse2010BRequesterName()
        Parse2000CSubscriberLevel()

L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000BRequesterLevel")
        GoTo L0
    End Sub

    Private Sub Parse2010BRequesterName()
        On Error GoTo L1
        LoadNM1Segment(eCurrentLoop.e2010B)
        LoadREFSegment(eCurrentLoop.e2010B)
        LoadAAASegment(eCurrentLoop.e2010B)
        LoadPRVSegment(eCurrentLoop.e2010B)
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010BRequesterName")
        GoTo L0
    End Sub

    Private Sub Parse2000CSubscriberLevel()
        On Error GoTo L1
        ' mi2000C stays on the current subscriber while the nested routines run, because they
        ' index Loop_2000C(mi2000C). With two subscribers, where the first has one dependent and
        ' two providers, the order is subscriber 1, its 2010C name, dependent 1, provider 1,
        ' provider 2, then subscriber 2. A count of zero skips the body.
        For mi2000C = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Count
            LoadHLSegment(eCurrentLoop.e2000C)
            LoadTRNSegment(eCurrentLoop.e2000C)

            ' Only the exact string "4010" loads these three segments at this level; any other
            ' version, 5010 included, skips them.
            If msVersion = "4010" Then
                LoadAAASegment(eCurrentLoop.e2000C)
                LoadDTPSegment(eCurrentLoop.e2000C)
                LoadHISegment(eCurrentLoop.e2000C)
            End If

            Parse2010CSubscriberName()
            Parse2000DDependentLevel()
            Parse2000EReferringProviderLevel()

        Next mi2000C
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000CSubscriberLevel")
        GoTo L0
    End Sub

    Private Sub Parse2010CSubscriberName()
        On Error GoTo L1

        LoadNM1Segment(eCurrentLoop.e2010C)
        LoadREFSegment(eCurrentLoop.e2010C)
        ' The N3 and N4 address segments are loaded only for 5010, and they sit between REF and
        ' AAA.
        If msVersion = "5010" Then
            LoadN3Segment(eCurrentLoop.e2010C)
            LoadN4Segment(eCurrentLoop.e2010C)
        End If
        LoadAAASegment(eCurrentLoop.e2010C)
        LoadDMGSegment(eCurrentLoop.e2010C)
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010CSubscriberName")
        GoTo L0
    End Sub

    Private Sub Parse2000DDependentLevel()
        On Error GoTo L1
        ' Dependents are counted under the current subscriber, so this must run while the outer
        ' loop holds mi2000C.
        For mi2000D = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000D.Count
            LoadHLSegment(eCurrentLoop.e2000D)
            LoadTRNSegment(eCurrentLoop.e2000D)

            If msVersion = "4010" Then
                LoadAAASegment(eCurrentLoop.e2000D)
                LoadDTPSegment(eCurrentLoop.e2000D)
                LoadHISegment(eCurrentLoop.e2000D)
            End If

            Parse2010DDependentName()

        Next mi2000D
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000DDependentLevel")
        GoTo L0
    End Sub

    Private Sub Parse2010DDependentName()
        On Error GoTo L1
        LoadNM1Segment(eCurrentLoop.e2010D)
        LoadREFSegment(eCurrentLoop.e2010D)
        If msVersion = "5010" Then
            LoadN3Segment(eCurrentLoop.e2010D)
            LoadN4Segment(eCurrentLoop.e2010D)
        End If
        LoadAAASegment(eCurrentLoop.e2010D)
        LoadDMGSegment(eCurrentLoop.e2010D)
        ' INS is loaded only for 4010 and comes after DMG.
        If msVersion = "4010" Then
            LoadINSSegment(eCurrentLoop.e2010D)
        End If
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010DDependentName")
        GoTo L0
    End Sub

    Private Sub Parse2000EReferringProviderLevel()
        On Error GoTo L1
        ' Provider entries under the current subscriber; mi2000E then addresses the entry for the
        ' 2010E routines and the 2000F level.
        For mi2000E = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E.Count
            LoadHLSegment(eCurrentLoop.e2000E)
            ' Any version other than 5010 loads only HL and the 2010E names here. 5010 instead
            ' loads the service segments on the 2000E loop itself and then its 2010EA and 2010EB
            ' names. Both paths then parse the 2000F level.
            If msVersion <> "5010" Then
                Parse2010EReferringProviderName()
            Else
                LoadTRNSegment(eCurrentLoop.e2000E)
                LoadAAASegment(eCurrentLoop.e2000E)
                LoadUMSegment(eCurrentLoop.e2000E)
                LoadHCRSegment(eCurrentLoop.e2000E)
                LoadREFSegment(eCurrentLoop.e2000E)
                LoadDTPSegment(eCurrentLoop.e2000E)
                LoadHISegment(eCurrentLoop.e2000E)
                LoadHSDSegment(eCurrentLoop.e2000E)
                LoadCL1Segment(eCurrentLoop.e2000E)
                LoadCR1Segment(eCurrentLoop.e2000E)
                LoadCR2Segment(eCurrentLoop.e2000E)
                LoadCR5Segment(eCurrentLoop.e2000E)
                LoadCR6Segment(eCurrentLoop.e2000E)
                LoadMSGSegment(eCurrentLoop.e2000E)
                Parse2010EAPatientEventProviderName()
            End If
            Parse2000FServiceProviderLevel()

        Next mi2000E
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000EReferringProviderLevel")
        GoTo L0
    End Sub

    Private Sub Parse2010EReferringProviderName()
        On Error GoTo L1
        ' Walks each 2010E entry under the current subscriber and provider; an empty collection
        ' loads nothing.
        For mi2010E = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2010E.Count
            LoadNM1Segment(eCurrentLoop.e2010E)
            LoadREFSegment(eCurrentLoop.e2010E)
            LoadN3Segment(eCurrentLoop.e2010E)
            LoadN4Segment(eCurrentLoop.e2010E)
            LoadPERSegment(eCurrentLoop.e2010E)
            LoadAAASegment(eCurrentLoop.e2010E)
        Next
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EReferringProviderName")
        GoTo L0
    End Sub

    Private Sub Parse2010EAPatientEventProviderName()
        On Error GoTo L1
        mi2010E = 1
        For mi2010E = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2010E.Count
            ' For each 2010E entry, all its 2010EA entries are loaded before any 2010EB entries,
            ' and 2010EB loads only name and address segments.
            For mi2010EA = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EA.Count
                LoadNM1Segment(eCurrentLoop.e2010EA)
                LoadREFSegment(eCurrentLoop.e2010EA)
                LoadN3Segment(eCurrentLoop.e2010EA)
                LoadN4Segment(eCurrentLoop.e2010EA)
                LoadPERSegment(eCurrentLoop.e2010EA)
                LoadAAASegment(eCurrentLoop.e2010EA)
                LoadPRVSegment(eCurrentLoop.e2010EA)
            Next

            For mi2010EB = 1 To mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EB.Count
                LoadNM1Segment(eCurrentLoop.e2010EB)
                LoadN3Segment(eCurrentLoop.e2010EB)
                LoadN4Segment(eCurrentLoop.e2010EB)
            Next

        Next
L0:
        mcMisc.ReRaiseError()
        Exit Sub
L1:
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010EAPatientEventProviderName")
        GoTo L0
    End Sub

#End Region

#End Region

End Class
