' Converts the parsed referral response held in mcRTCResp.NewReferralResponseBatch into output
' segments. Each Load routine copies one segment object's fields into a string array, starting at
' index 1 and leaving index 0 unused, then passes the array and the segment tag to
' CreateResponseString. Parse2000FServiceLevel walks the 2000F service-level loops and calls those
' loaders in a fixed order that depends on msVersion. Loop positions live in shared fields
' (mi2000E, mi2000F, mi2010FA and others), which the loaders read to pick which collection item to
' emit. Every routine logs failures through mcMisc.MMErrorMsg and then always reaches CleanUp,
' which calls mcMisc.ReRaiseError on both the normal and the error path.
Imports GalraNo.Shared.ErrorLog
Imports GalraNo.Epm.Base.NGEPMBase
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.Client
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Shared


Partial Friend Class NGEPMCNReferralRead5010
  Inherits GalraNo.Epm.Base.NGEPMBase


#Region "Declarations"

#End Region

#Region "Parse functions "
  '-- *************************************************
  '--    Loop 2000F Service Level
  '-- *************************************************
  Private Sub Parse2000FServiceLevel()

    ' Any runtime error, such as an index past the end of a collection, jumps to ErrorHandler,
    ' which logs it with the label below and then falls into CleanUp.
    On Error GoTo ErrorHandler

    ' mi2000E must already point at the current 2000E entry, because the upper bound is that
    ' entry's 2000F count. The transaction and the 2000C loop are always read at Item(1). VB
    ' evaluates the bound once at loop start, and a count of 0 skips the body entirely.
    For mi2000F = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Count


      ' The loop variable is a class field rather than a local, so every loader called below sees
      ' the current 2000F position through mi2000F. HL is written first so each service level
      ' begins with its HL segment.
      LoadHLSegment(eCurrentLoop.e2000F)

      LoadTRNSegment(eCurrentLoop.e2000F)

      LoadAAASegment(eCurrentLoop.e2000F)

      LoadUMSegment(eCurrentLoop.e2000F)

      LoadHCRSegment(eCurrentLoop.e2000F)

      LoadREFSegment(eCurrentLoop.e2000F)

      LoadDTPSegment(eCurrentLoop.e2000F)

      LoadHISegment(eCurrentLoop.e2000F)

      ' In 5010 only, SV1, SV2, SV3 and TOO come between HI and HSD.
      If msVersion = "5010" Then

        LoadSV1Segment(eCurrentLoop.e2000F)

        LoadSV2Segment(eCurrentLoop.e2000F)
        LoadSV3Segment(eCurrentLoop.e2000F)
        LoadTOOSegment(eCurrentLoop.e2000F)

      End If

      LoadHSDSegment(eCurrentLoop.e2000F)

      ' The segments after HSD depend on the version. For "4010" the order is CL1, CR1, CR2, CR5,
      ' CR6, then MSG. For "5010" or any other value it is PWK, then MSG. For example, "5010"
      ' produces HI, SV1, SV2, SV3, TOO, HSD, PWK, MSG.
      If msVersion = "4010" Then
        LoadCL1Segment(eCurrentLoop.e2000F)
        LoadCR1Segment(eCurrentLoop.e2000F)
        LoadCR2Segment(eCurrentLoop.e2000F)
        LoadCR5Segment(eCurrentLoop.e2000F)
        LoadCR6Segment(eCurrentLoop.e2000F)

      Else
        LoadPWKSegment(eCurrentLoop.e2000F)

      End If

      LoadMSGSegment(eCurrentLoop.e2000F)


      ' Provider entities under 2010F are emitted only for 5010. mi2010F is fixed at 1 for any
      ' loader that reads it, and the 2010FA bound below also uses Item(1).
      If msVersion = "5010" Then
        'Entity-2010FA
        mi2010F = 1
        ' Each 2010FA entry emits NM1, REF, N3, N4, PER, AAA and PRV in that order, located
        ' through the shared field mi2010FA.
        For mi2010FA = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Count
          LoadNM1Segment(eCurrentLoop.e2010FA)

          LoadREFSegment(eCurrentLoop.e2010FA)

          LoadN3Segment(eCurrentLoop.e2010FA)

          LoadN4Segment(eCurrentLoop.e2010FA)

          LoadPERSegment(eCurrentLoop.e2010FA)

          LoadAAASegment(eCurrentLoop.e2010FA)

          LoadPRVSegment(eCurrentLoop.e2010FA)

        Next

        ' LOOP_2010FB is read without an index, so its NM1, REF, N3, N4 and PER are written
        ' once, after all of the 2010FA segments.
        LoadNM1Segment(eCurrentLoop.e2010FB)

        LoadREFSegment(eCurrentLoop.e2010FB)

        LoadN3Segment(eCurrentLoop.e2010FB)

        LoadN4Segment(eCurrentLoop.e2010FB)

        LoadPERSegment(eCurrentLoop.e2010FB)

      End If

    Next

' Reached after normal completion and after ErrorHandler, so ReRaiseError runs on both paths.
CleanUp:
      mcMisc.ReRaiseError()
      Exit Sub

ErrorHandler:
      mcMisc.MMErrorMsg(Err, TypeName(Me), "Parse_2000G_ServiceLevel")
      GoTo CleanUp
  End Sub

#End Region

#Region "Assemble "

  ''' <summary>
  ''' Builds the interchange header from batch-level data. The array is declared (16), which gives
  ''' indices 0 to 16, so the 16 fields fill 1 to 16.
  ''' </summary>
  Private Sub LoadISASegments()
    Dim lsSegments(16) As String
    Dim cISA As ISA

    On Error GoTo ErrorHandler
    With mcRTCResp.NewReferralResponseBatch
      cISA = .ISA
      lsSegments(1) = cISA.AuthorizationInformationQualifier
      lsSegments(2) = cISA.AuthorizationInformation
      lsSegments(3) = cISA.SecurityInformationQualifier
      lsSegments(4) = cISA.SecurityInformation
      lsSegments(5) = cISA.InterchangeIdQualifier
      lsSegments(6) = cISA.InterchangeSenderId
      lsSegments(7) = cISA.InterchangeIdQualifier2
      lsSegments(8) = cISA.InterchangeReceiverId
      lsSegments(9) = cISA.InterchangeDate
      lsSegments(10) = cISA.InterchangeTime
      lsSegments(11) = cISA.InterchangeControlStandardsIdentifier
      lsSegments(12) = cISA.InterchangeControlVersionNumber
      lsSegments(13) = cISA.InterchangeControlNumber
      lsSegments(14) = cISA.AcknowledgmentRequested
      lsSegments(15) = cISA.UsageIndication
      lsSegments(16) = cISA.ComponentElementSeparator

      ' Releases only the local reference; the batch keeps its ISA object.
      cISA = Nothing
    End With

    CreateResponseString(lsSegments, "ISA")

CleanUp:
    ' Clearing the local array runs on both the normal and the error path before ReRaiseError.
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadISASegments")
    GoTo CleanUp

  End Sub
  ''' <summary>
  ''' Functional group header taken from the batch, with its 8 fields in indices 1 to 8.
  ''' </summary>
  Private Sub LoadGSSegments()
    Dim lsSegments(8) As String
    Dim cGS As GS

    On Error GoTo ErrorHandler

    With mcRTCResp.NewReferralResponseBatch

      cGS = .GS
      lsSegments(1) = cGS.FunctionalIdentifierCode
      lsSegments(2) = cGS.ApplicationSenderCode
      lsSegments(3) = cGS.ApplicationReceiverCode
      lsSegments(4) = cGS.TransactionDate
      lsSegments(5) = cGS.TransactionTime
      lsSegments(6) = cGS.GroupControlNumber
      lsSegments(7) = cGS.ResponsibleAgencyCode
      lsSegments(8) = cGS.VersionReleaseIndustryIdentifierCode

      cGS = Nothing

    End With

    CreateResponseString(lsSegments, "GS")


CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGSSegments")
    GoTo CleanUp

  End Sub

  ''' <summary>
  ''' Unlike the other loaders, nothing here is read from the response. Element 1 is msTransID in
  ''' upper case, and element 2 is always the literal "2".
  ''' </summary>
  Private Sub LoadSIDSegments()

    Dim lsSegments(2) As String

    On Error GoTo ErrorHandler

    lsSegments(1) = UCase(msTransID)
    lsSegments(2) = "2"

    CreateResponseString(lsSegments, "SID")

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSIDSegments")
    GoTo CleanUp

  End Sub
  ''' <summary>
  ''' Transaction set header taken from the first transaction only, cast to ReferralTransaction. A
  ''' transaction of a different type makes CType fail and go to ErrorHandler.
  ''' </summary>
  Private Sub LoadSTSegments()

    Dim lsSegments(2) As String
    Dim cST As ST

    On Error GoTo ErrorHandler

    cST = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).ST

    lsSegments(1) = cST.TransactionSetIdentifierCode
    lsSegments(2) = cST.TransactionSetControlNumber

    cST = Nothing


    CreateResponseString(lsSegments, "ST")

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSTSegments")
    GoTo CleanUp

  End Sub

  ''' <summary>
  ''' Beginning-of-transaction fields come from the same first transaction as ST.
  ''' </summary>
  Private Sub LoadBHTSegments()

    Dim lsSegments(6) As String
    Dim cBHT As BHT

    On Error GoTo ErrorHandler

    cBHT = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).BHT

    lsSegments(1) = cBHT.HierarchicalStructureCode
    lsSegments(2) = cBHT.TransactionSetPurposeCode
    lsSegments(3) = cBHT.ReferenceIdentification
    lsSegments(4) = cBHT.TransactionDate
    lsSegments(5) = cBHT.TransactionTime
    lsSegments(6) = cBHT.TransactionTypeCode

    cBHT = Nothing

    CreateResponseString(lsSegments, "BHT")

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadBHTSegments")
    GoTo CleanUp

  End Sub
  ''' <summary>
  ''' The transaction trailer is read from the same first transaction as ST, so its control number
  ''' comes from the same object.
  ''' </summary>
  Private Sub LoadSESegments()

    Dim lsSegments(2) As String
    Dim cSE As SE

    On Error GoTo ErrorHandler

    cSE = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).SE

    lsSegments(1) = cSE.NumberOfIncludedSegments
    lsSegments(2) = cSE.TransactionSetControlNumber

    cSE = Nothing

    CreateResponseString(lsSegments, "SE")

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSESegments")
    GoTo CleanUp

  End Sub

  ''' <summary>
  ''' The group trailer is read at batch level, like GS.
  ''' </summary>
  Private Sub LoadGESegments()
    Dim lsSegments(2) As String
    Dim cGE As GE

    On Error GoTo ErrorHandler

    cGE = mcRTCResp.NewReferralResponseBatch.GE
    lsSegments(1) = cGE.NumberOfTransactionSetsIncluded
    lsSegments(2) = cGE.GroupControlNumber

    cGE = Nothing

    CreateResponseString(lsSegments, "GE")

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadGESegments")
    GoTo CleanUp


  End Sub

  ''' <summary>
  ''' The interchange trailer is read at batch level, like ISA.
  ''' </summary>
  Private Sub LoadIEASegments()
    Dim lsSegments(2) As String
    Dim cIEA As IEA

    On Error GoTo ErrorHandler

    cIEA = mcRTCResp.NewReferralResponseBatch.IEA
    lsSegments(1) = cIEA.NumberOfIncludedFunctionalGroups
    lsSegments(2) = cIEA.InterchangeControlNumber

    cIEA = Nothing
    CreateResponseString(lsSegments, "IEA")

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()

    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadIEASegments")
    GoTo CleanUp

  End Sub

#Region "2000 Loop Lxxx"
  ''' <summary>
  ''' cLoop selects which HL to read. The 2000C, 2000D and 2000E cases always use Item(1), while the
  ''' 2000F case uses mi2000E and mi2000F. If cLoop matches no Case, every element stays Nothing and
  ''' the check below writes nothing.
  ''' </summary>
  Private Sub LoadHLSegment(Optional ByRef cLoop As eCurrentLoop = 0)
    Dim lsSegments(4) As String
    Dim cHL As HL

    On Error GoTo ErrorHandler

    Select Case cLoop
      Case eCurrentLoop.e2000A

        cHL = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.HL
        lsSegments(1) = cHL.HierarchicalIdNumber
        lsSegments(2) = cHL.HierarchicalParentIdNumber
        lsSegments(3) = cHL.HierarchicalLevelCode
        lsSegments(4) = cHL.HierarchicalChildCode
        cHL = Nothing

      Case eCurrentLoop.e2000B

        cHL = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.HL
        lsSegments(1) = cHL.HierarchicalIdNumber
        lsSegments(2) = cHL.HierarchicalParentIdNumber
        lsSegments(3) = cHL.HierarchicalLevelCode
        lsSegments(4) = cHL.HierarchicalChildCode
        cHL = Nothing

      Case eCurrentLoop.e2000C

        cHL = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HL
        lsSegments(1) = cHL.HierarchicalIdNumber
        lsSegments(2) = cHL.HierarchicalParentIdNumber
        lsSegments(3) = cHL.HierarchicalLevelCode
        lsSegments(4) = cHL.HierarchicalChildCode
        cHL = Nothing
      Case eCurrentLoop.e2000D

        cHL = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HL
        lsSegments(1) = cHL.HierarchicalIdNumber
        lsSegments(2) = cHL.HierarchicalParentIdNumber
        lsSegments(3) = cHL.HierarchicalLevelCode
        lsSegments(4) = cHL.HierarchicalChildCode
        cHL = Nothing

      Case eCurrentLoop.e2000E

        cHL = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HL
        lsSegments(1) = cHL.HierarchicalIdNumber
        lsSegments(2) = cHL.HierarchicalParentIdNumber
        lsSegments(3) = cHL.HierarchicalLevelCode
        lsSegments(4) = cHL.HierarchicalChildCode
        cHL = Nothing

      Case eCurrentLoop.e2000F

        cHL = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HL
        lsSegments(1) = cHL.HierarchicalIdNumber
        lsSegments(2) = cHL.HierarchicalParentIdNumber
        lsSegments(3) = cHL.HierarchicalLevelCode
        lsSegments(4) = cHL.HierarchicalChildCode
        cHL = Nothing

    End Select
    ' The segment is emitted only if the hierarchical ID or the parent ID is non-empty; Len
    ' returns 0 for Nothing. For example, ID "3" with an empty parent is written once, and Exit
    ' For stops a second write. If both are empty the segment is skipped even when a level code
    ' exists. miIndx is a shared field, so this loop overwrites its value.
    For miIndx = 1 To 2
            If Len(lsSegments(miIndx)) > 0 Then
                CreateResponseString(lsSegments, "HL")
                Exit For
            End If
        Next

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHLSegment")
    GoTo CleanUp

  End Sub

  ''' <summary>
  ''' Each case walks to a different N3. The 2010EA, 2010EB and 2010EC cases need mi2000E, mi2010E
  ''' and their own index set by the caller. 2010FA uses mi2000F and mi2010FA under 2010F Item(1).
  ''' 2010FB is a single object with no index.
  ''' </summary>
  Private Sub LoadN3Segment(Optional ByRef cLoop As eCurrentLoop = 0)
    Dim lsSegments(2) As String
    Dim cN3 As N3

    On Error GoTo ErrorHandler

    Select Case cLoop
      Case eCurrentLoop.e2010C
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing
      Case eCurrentLoop.e2010D
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing

      Case eCurrentLoop.e2010EA
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing
      Case eCurrentLoop.e2010EB
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(mi2010EB).N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing

      Case eCurrentLoop.e2010EC
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EC.Item(mi2010EC).N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing
      Case eCurrentLoop.e2010FA
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(mi2010FA).N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing

      Case eCurrentLoop.e2010FB
        cN3 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FB.N3
        lsSegments(1) = cN3.AddressLine1
        lsSegments(2) = cN3.AddressLine2
        cN3 = Nothing
    End Select
    ' N3 is written only when at least one of the two address lines is non-empty. For example,
    ' AddressLine1 "12 Main" with an empty AddressLine2 is written once, while two empty lines
    ' emit nothing.
    For miIndx = 1 To 2
            If Len(lsSegments(miIndx)) > 0 Then
                CreateResponseString(lsSegments, "N3")
                Exit For
            End If
        Next

CleanUp:
    Array.Clear(lsSegments, 0, lsSegments.Length)
    mcMisc.ReRaiseError()
    Exit Sub

ErrorHandler:
    mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadN3Segment")
    GoTo CleanUp

  End Sub

#End Region

#End Region

End Class
