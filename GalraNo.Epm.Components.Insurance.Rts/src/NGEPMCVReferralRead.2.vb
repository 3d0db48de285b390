' Builds the response text for a referral read. Each segment of the parsed response object
' mcRTCResp is copied into a string array, and that array is passed with the segment id to
' CreateResponseString. Envelope segments (ISA, GS, ST, BHT, SE, GE, IEA, and SID from msTransID)
' have one loader each. The HL, N3 and N4 loaders choose their source from an eCurrentLoop value
' and reach the nested loop through the class-level indices mi2000C, mi2000D, mi2000E, mi2010E,
' mi2010EA, mi2010EB, mi2000F, mi2010F and mi2000G. These indices are shared state, so the caller
' must set them before calling a loader; Parse2000GServiceLevel sets mi2000G itself.
Imports GalraNo.RT.Client
Imports GalraNo.Epm.Components.Insurance
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class NGEPMCVReferralRead
	Inherits GalraNo.Epm.Base.NGEPMBase

    '************************************************************
    '**SUB: Parse2010FServiceProviderName
    '************************************************************
    Private Sub Parse2010FServiceProviderName()

        ' An error raised by any of the loaders below jumps to Err_Renamed, so the loaders after
        ' it are skipped for this 2010F item.
        On Error GoTo Err_Renamed

        ' The output order follows these calls: NM1, REF, N3, N4, AAA, PER, PRV. The N3 and N4
        ' loaders read mi2000C, mi2000E, mi2000F and mi2010F, so the caller must already have set
        ' those.
        LoadNM1Segment(eCurrentLoop.e2010F)
        LoadREFSegment(eCurrentLoop.e2010F)
        LoadN3Segment(eCurrentLoop.e2010F)
        LoadN4Segment(eCurrentLoop.e2010F)
        LoadAAASegment(eCurrentLoop.e2010F)
        LoadPERSegment(eCurrentLoop.e2010F)
        LoadPRVSegment(eCurrentLoop.e2010F)

' The success path falls through to this label too, so ReRaiseError runs whether or not an error
' was caught.
ExitSub:
        mcMisc.ReRaiseError()

        Exit Sub

Err_Renamed:

        ' Logs the error with the class name and routine name, then returns to ExitSub so the
        ' shared exit code runs.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "Parse2010FServiceProviderName")
        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: Parse2000GServiceLevel
    '************************************************************
    Private Sub Parse2000GServiceLevel()

        ' Walks each item of Loop_2000G under the 2000C, 2000E and 2000F items that mi2000C,
        ' mi2000E and mi2000F currently point at.
        On Error GoTo Err_Renamed

        ' mi2000G is a class field rather than a local because each Load...Segment(e2000G) call
        ' reads it to pick the current item. The Count bound is evaluated once before the first
        ' pass, and items are indexed from 1. With zero items the body never runs and nothing is
        ' written.
        For mi2000G = 1 To mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B _
                          .Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G.Count()
            ' Segment order is fixed per item. For example, with two 2000G items the output is HL
            ' through MSG for item 1, then HL through MSG for item 2.
            LoadHLSegment(eCurrentLoop.e2000G)
            LoadTRNSegment(eCurrentLoop.e2000G)
            LoadAAASegment(eCurrentLoop.e2000G)
            LoadUMSegment(eCurrentLoop.e2000G)
            LoadHCRSegment(eCurrentLoop.e2000G)
            LoadREFSegment(eCurrentLoop.e2000G)
            LoadDTPSegment(eCurrentLoop.e2000G)
            LoadHISegment(eCurrentLoop.e2000G)
            LoadHSDSegment(eCurrentLoop.e2000G)
            LoadCL1Segment(eCurrentLoop.e2000G)
            LoadCR1Segment(eCurrentLoop.e2000G)
            LoadCR2Segment(eCurrentLoop.e2000G)
            LoadCR5Segment(eCurrentLoop.e2000G)
            LoadCR6Segment(eCurrentLoop.e2000G)
            LoadMSGSegment(eCurrentLoop.e2000G)

        Next mi2000G

ExitSub:
        mcMisc.ReRaiseError()

        Exit Sub

Err_Renamed:

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "Parse2000GServiceLevel")
        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadISASegments
    '************************************************************
    Private Sub LoadISASegments()

        On Error GoTo Err_Renamed

        ' Indexes 1 to 16 match the sixteen ISA elements in order; index 0 is never filled.
        Dim vInfo(16) As String

        ' The interchange and group envelopes are read from the batch object itself. ST, BHT and
        ' SE are read from the transaction of the batch's first item.
        With mcRTCResp.ViewReferralResponseBatch.ISA
            vInfo(1) = .AuthorizationInformationQualifier
            vInfo(2) = .AuthorizationInformation
            vInfo(3) = .SecurityInformationQualifier
            vInfo(4) = .SecurityInformation
            vInfo(5) = .InterchangeIdQualifier
            vInfo(6) = .InterchangeSenderId
            vInfo(7) = .InterchangeIdQualifier2
            vInfo(8) = .InterchangeReceiverId
            vInfo(9) = .InterchangeDate
            vInfo(10) = .InterchangeTime
            vInfo(11) = .InterchangeControlStandardsIdentifier
            vInfo(12) = .InterchangeControlVersionNumber
            vInfo(13) = .InterchangeControlNumber
            vInfo(14) = .AcknowledgmentRequested
            vInfo(15) = .UsageIndication
            vInfo(16) = .ComponentElementSeparator
        End With
        ' If reading any property above fails, control jumps to Err_Renamed before this call, so
        ' no ISA string is produced.
        CreateResponseString(vInfo, "ISA")

ExitSub:
        ' Runs on both the success path and the error path, resetting every slot to Nothing before
        ' ReRaiseError.
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadISASegments")

        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadGSSegments
    '************************************************************
    Private Sub LoadGSSegments()

        On Error GoTo Err_Renamed

        ' Slot 0 is unused, and slots 1 to 8 map to GS elements 1 to 8.
        Dim vInfo(8) As String

        With mcRTCResp.ViewReferralResponseBatch.GS
            vInfo(1) = .FunctionalIdentifierCode
            vInfo(2) = .ApplicationSenderCode
            vInfo(3) = .ApplicationReceiverCode
            vInfo(4) = .TransactionDate
            vInfo(5) = .TransactionTime
            vInfo(6) = .GroupControlNumber
            vInfo(7) = .ResponsibleAgencyCode
            vInfo(8) = .VersionReleaseIndustryIdentifierCode
        End With
        ' Written even when every element is empty. The HL, N3 and N4 loaders differ here: they
        ' skip a segment whose checked slots are all empty.
        CreateResponseString(vInfo, "GS")
ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadGSSegments")

        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadSIDSegments
    '************************************************************
    Private Sub LoadSIDSegments()
        On Error GoTo Err_Renamed

        Dim vInfo(2) As String

        ' The transaction id is upper-cased before use; element 2 is the literal "2" on every
        ' call.
        vInfo(1) = UCase(msTransID)
        vInfo(2) = "2"
        CreateResponseString(vInfo, "SID")

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSIDSegments")

        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadSTSegments
    '************************************************************
    Private Sub LoadSTSegments()

        On Error GoTo Err_Renamed

        Dim vInfo(2) As String

        ' Only item 1 of the batch is read, so this loader never emits an ST for any later
        ' transaction in the batch.
        With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.ST
            vInfo(1) = .TransactionSetIdentifierCode
            vInfo(2) = .TransactionSetControlNumber
        End With
        CreateResponseString(vInfo, "ST")
ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSTSegments")

        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadBHTSegments
    '************************************************************
    Private Sub LoadBHTSegments()

        On Error GoTo Err_Renamed

        ' The six BHT elements map to slots 1 to 6.
        Dim vInfo(6) As String

        With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.BHT
            vInfo(1) = .HierarchicalStructureCode
            vInfo(2) = .TransactionSetPurposeCode
            vInfo(3) = .ReferenceIdentification
            vInfo(4) = .TransactionDate
            vInfo(5) = .TransactionTime
            vInfo(6) = .TransactionTypeCode
        End With

        CreateResponseString(vInfo, "BHT")

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadBHTSegments")
        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadSESegments
    '************************************************************
    Private Sub LoadSESegments()

        On Error GoTo Err_Renamed

        Dim vInfo(2) As String

        With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.SE
            ' The segment count is taken as parsed, not recounted from the segments this class
            ' writes.
            vInfo(1) = .NumberOfIncludedSegments
            vInfo(2) = .TransactionSetControlNumber
        End With

        CreateResponseString(vInfo, "SE")

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSESegments")
        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadGESegments
    '************************************************************
    Private Sub LoadGESegments()

        On Error GoTo Err_Renamed

        Dim vInfo(2) As String

        With mcRTCResp.ViewReferralResponseBatch.GE
            ' Both values come from the parsed GE, not from a count of the groups or transactions
            ' written here.
            vInfo(1) = .NumberOfTransactionSetsIncluded
            vInfo(2) = .GroupControlNumber
        End With
        CreateResponseString(vInfo, "GE")

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadGESegments")
        GoTo ExitSub

    End Sub
    '************************************************************
    '**SUB: LoadIEASegments
    '************************************************************
    Private Sub LoadIEASegments()

        On Error GoTo Err_Renamed

        Dim vInfo(2) As String

        With mcRTCResp.ViewReferralResponseBatch.IEA
            ' The control number is copied from the parsed IEA rather than from the ISA loaded
            ' earlier, so this loader does not check the two against each other.
            vInfo(1) = .NumberOfIncludedFunctionalGroups
            vInfo(2) = .InterchangeControlNumber
        End With

        CreateResponseString(vInfo, "IEA")

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:

        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadIEASegments")
        GoTo ExitSub

    End Sub
    '****************************************************************
    '**Sub: LoadHLSegment
    '****************************************************************
    Private Sub LoadHLSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Slots 1 to 4 hold HL elements 1 to 4. When cLoop matches no case, for example when the
        ' optional argument is omitted and 0 names no handled loop, all slots stay Nothing and no
        ' HL is produced.
        Dim vInfo(4) As String

        On Error GoTo Err_Renamed

        ' The deeper cases index into their parent collections through mi2000C, mi2000D, mi2000E,
        ' mi2000F and mi2000G. Each of those fields must name the current item at its level, and
        ' an error while indexing goes to Err_Renamed.
        Select Case cLoop
            Case eCurrentLoop.e2000A
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A.HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000B
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000C
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000D
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C(mi2000C).Loop_2000D(mi2000D).HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000E
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000F
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000G
                With mcRTCResp.ViewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B. _
                         Loop_2000C(mi2000C).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2000G(mi2000G).HL
                    vInfo(1) = .HierarchicalIdNumber
                    vInfo(2) = .HierarchicalParentIdNumber
                    vInfo(3) = .HierarchicalLevelCode
                    vInfo(4) = .HierarchicalChildCode
                End With
        End Select
        ' Emits the HL only if the id or the parent id has text; the level code and child code are
        ' not checked. For example, an empty id and empty parent with a level code set produce
        ' nothing, while an id of "3" alone produces the segment. mIndx is a class field, so this
        ' loop overwrites it.
        For mIndx = 1 To 2
            If Len(vInfo(mIndx)) > 0 Then
                CreateResponseString(vInfo, "HL")
                Exit For
            End If
        Next mIndx

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadHLSegment")

        GoTo ExitSub
    End Sub
    '****************************************************************
    '**Sub: LoadN3Segment
    '****************************************************************
    Private Sub LoadN3Segment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Slots 1 and 2 hold the two address lines.
        Dim vInfo(2) As String

        On Error GoTo Err_Renamed

        ' Only the 2010D case uses mi2000D. The 2010E family needs mi2010E, plus mi2010EA or
        ' mi2010EB for the EA and EB cases, and 2010F needs mi2000F and mi2010F.
        Select Case cLoop
            Case eCurrentLoop.e2010C
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(mi2000C).Loop_2010C.N3
                    vInfo(1) = .AddressLine1
                    vInfo(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010D
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B. _
                        Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.N3
                    vInfo(1) = .AddressLine1
                    vInfo(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010E
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B. _
                        Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).N3
                    vInfo(1) = .AddressLine1
                    vInfo(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010EA
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E. _
                        Item(mi2010E).LOOP_2010EA.Item(mi2010EA).N3
                    vInfo(1) = .AddressLine1
                    vInfo(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010EB
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E. _
                        Item(mi2010E).LOOP_2010EB.Item(mi2010EB).N3
                    vInfo(1) = .AddressLine1
                    vInfo(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010F
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B. _
                        Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F. _
                        Item(mi2000F).Loop_2010F.Item(mi2010F).N3
                    vInfo(1) = .AddressLine1
                    vInfo(2) = .AddressLine2
                End With
        End Select
        ' An N3 is written if either address line has text. When both lines are empty, or cLoop
        ' matched no case, nothing is produced.
        For mIndx = 1 To 2
            If Len(vInfo(mIndx)) > 0 Then
                CreateResponseString(vInfo, "N3")
                Exit For
            End If
        Next mIndx

ExitSub:
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadN3Segment")

        GoTo ExitSub
    End Sub
    '****************************************************************
    '**Sub: LoadN4Segment
    '****************************************************************
    Private Sub LoadN4Segment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Slots go up to 6, but only 1 to 4 (city, state, postal code, country) are filled, so
        ' slots 5 and 6 reach CreateResponseString as Nothing.
        Dim vInfo(6) As String

        On Error GoTo Err_Renamed

        ' Each case reads the same four fields from a different loop's N4, using the same index
        ' fields as the matching N3 case.
        Select Case cLoop
            Case eCurrentLoop.e2010C
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.N4
                    vInfo(1) = .CityName
                    vInfo(2) = .StateOrProvinceCode
                    vInfo(3) = .ZipOrPostalCode
                    vInfo(4) = .CountryCode
                End With
            Case eCurrentLoop.e2010D
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.N4
                    vInfo(1) = .CityName
                    vInfo(2) = .StateOrProvinceCode
                    vInfo(3) = .ZipOrPostalCode
                    vInfo(4) = .CountryCode
                End With
            Case eCurrentLoop.e2010E
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).N4
                    vInfo(1) = .CityName
                    vInfo(2) = .StateOrProvinceCode
                    vInfo(3) = .ZipOrPostalCode
                    vInfo(4) = .CountryCode
                End With
            Case eCurrentLoop.e2010EA
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E. _
                        Item(mi2010E).LOOP_2010EA.Item(mi2010EA).N4
                    vInfo(1) = .CityName
                    vInfo(2) = .StateOrProvinceCode
                    vInfo(3) = .ZipOrPostalCode
                    vInfo(4) = .CountryCode
                End With
            Case eCurrentLoop.e2010EB
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E. _
                        Item(mi2010E).LOOP_2010EB.Item(mi2010EB).N4
                    vInfo(1) = .CityName
                    vInfo(2) = .StateOrProvinceCode
                    vInfo(3) = .ZipOrPostalCode
                    vInfo(4) = .CountryCode
                End With
            Case eCurrentLoop.e2010F
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A. _
                        Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E). _
                        Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).N4
                    vInfo(1) = .CityName
                    vInfo(2) = .StateOrProvinceCode
                    vInfo(3) = .ZipOrPostalCode
                    vInfo(4) = .CountryCode
                End With

        End Select
        ' All four filled slots are checked. So a country code alone, with city, state and postal
        ' code empty, still produces an N4, while four empty slots produce none.
        For mIndx = 1 To 4
            If Len(vInfo(mIndx)) > 0 Then
                CreateResponseString(vInfo, "N4")
                Exit For
            End If
        Next mIndx

ExitSub:
        ' Cleanup and ReRaiseError run here on both paths, as in every loader in this class.
        Array.Clear(vInfo, 0, vInfo.Length)
        mcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadN4Segment")

        GoTo ExitSub
    End Sub
End Class
