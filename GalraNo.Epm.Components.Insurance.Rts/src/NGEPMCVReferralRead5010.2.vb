' Turns the first transaction of a parsed referral response batch into segment field arrays and
' passes each array, with its segment ID, to CreateResponseString. The envelope loaders (ISA, GS,
' ST, BHT, SE, GE, IEA) and the SID loader read fixed parts of mcRTCResp. The 2000F, 2010F and
' 2000G parse routines walk the nested loop collections and call the per-segment loaders in a
' fixed order. The loaders get no item index as a parameter; they read the shared index fields
' mi2000C, mi2000E, mi2000F, mi2010F and mi2000G, so a caller must set the outer indices first.
' Every method uses the same On Error pattern, which reports through mcMisc and then ends at
' ExitHere.
#Region " Imports "

Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.RT.TransactionsObject

#End Region

Partial Friend Class NGEPMCVReferralRead5010
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region " Member Variables "

#End Region

#Region " Parse 2000F Service Provider Level "
    ''' <summary>
    ''' Needs mi2000C and mi2000E set by the caller, because the loop count and every loader call
    ''' below go through those two indices. The 2000F collection is indexed from 1, and only batch
    ''' item 1 is read.
    ''' </summary>
    Private Sub Parse2000FServiceProviderLevel()
        On Error GoTo ErrorHandler


        ' mi2000F is a class field, not a local, so each Load call inside this loop sees the
        ' current 2000F item. Nested routines reuse mi2010F and mi2000G the same way. If the
        ' collection is empty, the body never runs and nothing is emitted.
        For mi2000F = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Count
            LoadHLSegment(cLoop:=eCurrentLoop.e2000F)
            ' For version "4010", only HL and MSG are emitted at this level, followed by the 2010F
            ' names and then the nested 2000G service loops. Any other version emits the longer
            ' segment list and the 2010F names but never visits 2000G.
            If msVersion = "4010" Then
                LoadMSGSegment(eCurrentLoop.e2000F)
                ' Sets mi2010F for each provider name so Parse2010FServiceProviderName and its
                ' loaders resolve to this item.
                For mi2010F = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Count
                    Parse2010FServiceProviderName()
                Next
                ' Sets mi2000G for each service level under the current 2000F item.
                ' Parse2000GServiceLevel reads it through every loader it calls.
                For mi2000G = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Count
                    Parse2000GServiceLevel()
                Next
            Else
                ' The call order here sets the order of segments in the output, since each loader
                ' appends through CreateResponseString as it runs. Reordering these lines reorders
                ' the response.
                LoadTRNSegment(eCurrentLoop.e2000F)
                LoadAAASegment(eCurrentLoop.e2000F)
                LoadUMSegment(eCurrentLoop.e2000F)
                LoadHCRSegment(eCurrentLoop.e2000F)
                LoadREFSegment(eCurrentLoop.e2000F)
                LoadDTPSegment(eCurrentLoop.e2000F)
                LoadSV1Segment(eCurrentLoop.e2000F)
                LoadSV2Segment(eCurrentLoop.e2000F)
                LoadSV3Segment(eCurrentLoop.e2000F)
                LoadCR1Segment(eCurrentLoop.e2000F)
                LoadCR2Segment(eCurrentLoop.e2000F)
                LoadTOOSegment(eCurrentLoop.e2000F)
                LoadHSDSegment(eCurrentLoop.e2000F)
                LoadMSGSegment(eCurrentLoop.e2000F)
                ' The provider names are emitted after all of this level's own segments, so each
                ' 2010F block follows its parent 2000F segments.
                For mi2010F = 1 To CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Count
                    Parse2010FServiceProviderName()
                Next
            End If
        Next


' Runs on both the normal path and the error path, so ReRaiseError is called after every run of
' the method.
ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
' Records the error with the class and method name, then jumps back to ExitHere instead of
' returning directly.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000FServiceProviderLevel")
        GoTo ExitHere
    End Sub

    ''' <summary>
    ''' Emits one provider name block, NM1 through PRV, for the item selected by mi2000C, mi2000E,
    ''' mi2000F and mi2010F.
    ''' </summary>
    Private Sub Parse2010FServiceProviderName()
        On Error GoTo ErrorHandler

        LoadNM1Segment(eCurrentLoop.e2010F)
        LoadREFSegment(eCurrentLoop.e2010F)
        LoadN3Segment(cLoop:=eCurrentLoop.e2010F)
        LoadN4Segment(eCurrentLoop.e2010F)
        LoadAAASegment(eCurrentLoop.e2010F)
        LoadPERSegment(eCurrentLoop.e2010F)
        LoadPRVSegment(eCurrentLoop.e2010F)

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2010FServiceProviderName")
        GoTo ExitHere
    End Sub

    ''' <summary>
    ''' Emits HL and then the service-level segments for the item selected by mi2000G inside the
    ''' current 2000F item. It is reached only on the "4010" path of Parse2000FServiceProviderLevel.
    ''' </summary>
    Private Sub Parse2000GServiceLevel()
        On Error GoTo ErrorHandler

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

ExitHere:
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse2000GServiceLevel")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load ISA Segments "
    ''' <summary>
    ''' Copies the interchange header fields from the batch envelope, not from the transaction, into
    ''' positions 1 to 16 in element order.
    ''' </summary>
    Private Sub LoadISASegments()
        ' Upper bound 16 gives 17 slots; index 0 is left empty so each index equals its element
        ' position.
        Dim aArray(16) As String
        On Error GoTo ErrorHandler

        With mcRTCResp.ViewReferralResponseBatch.ISA
            aArray(1) = .AuthorizationInformationQualifier
            aArray(2) = .AuthorizationInformation
            aArray(3) = .SecurityInformationQualifier
            aArray(4) = .SecurityInformation
            aArray(5) = .InterchangeIdQualifier
            aArray(6) = .InterchangeSenderId
            aArray(7) = .InterchangeIdQualifier2
            aArray(8) = .InterchangeReceiverId
            aArray(9) = .InterchangeDate
            aArray(10) = .InterchangeTime
            aArray(11) = .InterchangeControlStandardsIdentifier
            aArray(12) = .InterchangeControlVersionNumber
            aArray(13) = .InterchangeControlNumber
            aArray(14) = .AcknowledgmentRequested
            aArray(15) = .UsageIndication
            aArray(16) = .ComponentElementSeparator
        End With
        ' The array is passed whole, so CreateResponseString receives the unused slot 0 as well.
        CreateResponseString(aArray, "ISA")

ExitHere:
        ' Resets every slot to Nothing on both exit paths before the error is re-raised.
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadISASegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load GS Segments "
    ''' <summary>
    ''' Reads the functional group header from the batch envelope.
    ''' </summary>
    Private Sub LoadGSSegments()
        ' Indexes 1 to 8 match the GS element positions. Index 0 stays empty.
        Dim aArray(8) As String
        On Error GoTo ErrorHandler

        With mcRTCResp.ViewReferralResponseBatch.GS
            aArray(1) = .FunctionalIdentifierCode
            aArray(2) = .ApplicationSenderCode
            aArray(3) = .ApplicationReceiverCode
            aArray(4) = .TransactionDate
            aArray(5) = .TransactionTime
            aArray(6) = .GroupControlNumber
            aArray(7) = .ResponsibleAgencyCode
            aArray(8) = .VersionReleaseIndustryIdentifierCode
        End With
        CreateResponseString(aArray, "GS")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGSSegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load SID Segment "

    ''' <summary>
    ''' Builds the SID line from msTransID, upper-cased, and the fixed value "2". Nothing is read
    ''' from the response batch.
    ''' </summary>
    Private Sub LoadSIDSegments()
        Dim aArray(2) As String
        On Error GoTo ErrorHandler

        aArray(1) = UCase(msTransID)
        aArray(2) = "2"
        CreateResponseString(aArray, "SID")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSIDSegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load ST Segments "
    ''' <summary>
    ''' Reads ST from the first transaction only; later transactions in the batch are not touched.
    ''' </summary>
    Private Sub LoadSTSegments()
        Dim aArray(2) As String
        On Error GoTo ErrorHandler

        With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).ST
            aArray(1) = .TransactionSetIdentifierCode
            aArray(2) = .TransactionSetControlNumber
        End With
        CreateResponseString(aArray, "ST")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSTSegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load BHT Segments "
    ''' <summary>
    ''' Copies the six BHT fields of the first transaction in element order.
    ''' </summary>
    Private Sub LoadBHTSegments()
        Dim aArray(6) As String
        On Error GoTo ErrorHandler

        With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).BHT
            aArray(1) = .HierarchicalStructureCode
            aArray(2) = .TransactionSetPurposeCode
            aArray(3) = .ReferenceIdentification
            aArray(4) = .TransactionDate
            aArray(5) = .TransactionTime
            aArray(6) = .TransactionTypeCode
        End With
        CreateResponseString(aArray, "BHT")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadBHTSegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load SE Segment "
    ''' <summary>
    ''' Passes the included-segment count and control number exactly as stored in the parsed
    ''' transaction; neither value is recomputed here.
    ''' </summary>
    Private Sub LoadSESegments()
        Dim aArray(2) As String
        On Error GoTo ErrorHandler

        With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).SE
            aArray(1) = .NumberOfIncludedSegments
            aArray(2) = .TransactionSetControlNumber
        End With
        CreateResponseString(aArray, "SE")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSESegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load GE Segment "
    ''' <summary>
    ''' Reads the group trailer from the batch envelope, as GS does for the header.
    ''' </summary>
    Private Sub LoadGESegments()
        Dim aArray(2) As String
        On Error GoTo ErrorHandler

        With mcRTCResp.ViewReferralResponseBatch.GE
            aArray(1) = .NumberOfTransactionSetsIncluded
            aArray(2) = .GroupControlNumber
        End With
        CreateResponseString(aArray, "GE")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGESegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load IEA Segments "
    ''' <summary>
    ''' Reads the interchange trailer from the batch envelope, as ISA does for the header.
    ''' </summary>
    Private Sub LoadIEASegments()
        Dim aArray(2) As String
        On Error GoTo ErrorHandler

        With mcRTCResp.ViewReferralResponseBatch.IEA
            aArray(1) = .NumberOfIncludedFunctionalGroups
            aArray(2) = .InterchangeControlNumber
        End With
        CreateResponseString(aArray, "IEA")
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadIEASegments")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load X12 Segment "

#Region " Load HL Segment "
    ''' <summary>
    ''' Picks the HL of the loop named by cLoop, using the shared index fields to reach the current
    ''' item at each nesting level. For example, e2000G reads Loop_2000C(mi2000C),
    ''' Loop_2000E(mi2000E), Loop_2000F(mi2000F) and then Loop_2000G(mi2000G).
    ''' </summary>
    Private Sub LoadHLSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim aArray(4) As String
        On Error GoTo ErrorHandler

        ' A cLoop value with no matching case leaves every slot empty, so the check below emits
        ' nothing.
        Select Case cLoop
            Case eCurrentLoop.e2000A
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000B
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000C
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000D
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
            Case eCurrentLoop.e2000G
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HL
                    aArray(1) = .HierarchicalIdNumber
                    aArray(2) = .HierarchicalParentIdNumber
                    aArray(3) = .HierarchicalLevelCode
                    aArray(4) = .HierarchicalChildCode
                End With
        End Select
        ' Only the ID number and the parent ID number decide whether HL is emitted. With ID "3"
        ' and an empty parent, the segment is written once and Exit For stops a second write. With
        ' both empty, nothing is written even if the level and child codes are set.
        For mIndx = 1 To 2
            If Len(aArray(mIndx)) > 0 Then
                CreateResponseString(aArray, "HL")
                Exit For
            End If
        Next

ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHLSegment")
        GoTo ExitHere
    End Sub

#End Region

#Region " Load N3 Segment "
    ''' <summary>
    ''' Picks the N3 address of the 2010 loop named by cLoop. The 2010E, 2010EA and 2010EB cases
    ''' also rely on mi2010E, mi2010EA and mi2010EB.
    ''' </summary>
    Private Sub LoadN3Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim aArray(2) As String
        On Error GoTo ErrorHandler

        ' An unmatched cLoop leaves both address lines empty, so no N3 is emitted.
        Select Case cLoop
            Case eCurrentLoop.e2010C
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.N3
                    aArray(1) = .AddressLine1
                    aArray(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010D
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.N3
                    aArray(1) = .AddressLine1
                    aArray(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010E
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).N3
                    aArray(1) = .AddressLine1
                    aArray(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010EA
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).N3
                    aArray(1) = .AddressLine1
                    aArray(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010EB
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(mi2010EB).N3
                    aArray(1) = .AddressLine1
                    aArray(2) = .AddressLine2
                End With
            Case eCurrentLoop.e2010F
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).N3
                    aArray(1) = .AddressLine1
                    aArray(2) = .AddressLine2
                End With
        End Select
        ' N3 is written once if either address line has text. An address with only AddressLine2
        ' filled is still emitted, with slot 1 empty.
        For mIndx = 1 To 2
            If Len(aArray(mIndx)) > 0 Then
                CreateResponseString(aArray, "N3")
                Exit For
            End If
        Next
ExitHere:
        Array.Clear(aArray, 0, aArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadN3Segment")
        GoTo ExitHere
    End Sub

#End Region

#End Region

End Class
