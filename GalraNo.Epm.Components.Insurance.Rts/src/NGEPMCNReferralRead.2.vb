' Turns the parsed referral response held in mcRTCResp.NewReferralResponseBatch into response
' segments, with one method per segment type. Each method reads a single segment object and copies
' its elements into a string array by element position, starting at index 1. It then hands the
' array and the segment tag to CreateResponseString. The envelope methods (ISA, GS, ST, BHT, SE,
' GE, IEA) and SID pass their segment on unless an error occurs. The loop methods (HL, N3, N4,
' PRV, INS) take an eCurrentLoop value to pick the nested loop to read, and pass a segment on only
' when key elements are non-empty. The deeper 2000E and 2000F paths index by the fields mi2000E,
' mi2010E and mi2000F, so the caller must set these fields first.
Imports GalraNo.Epm.Base

Friend Partial Class NGEPMCNReferralRead
    Inherits NGEPMBase
#Region " Variables "
#End Region
    ''' <summary>
    ''' Dim sArray(16) gives slots 0 to 16, and slot 0 is never filled. ISA element n therefore
    ''' lands at index n for all 16 elements.
    ''' </summary>
    Private Sub LoadISASegments()
        Dim sArray(16) As String
        Dim cISA As RT.TransactionsObject.ISA

        ' Any runtime error below, such as a missing ISA object, jumps to lERROR, which logs the
        ' error and rejoins lExit.
        On Error GoTo lERROR

        ' ISA is read from the batch itself, not from a transaction item, so it does not need the
        ' batch to hold any item.
        cISA = mcRTCResp.NewReferralResponseBatch.ISA
        With cISA
            sArray(1) = .AuthorizationInformationQualifier
            sArray(2) = .AuthorizationInformation
            sArray(3) = .SecurityInformationQualifier
            sArray(4) = .SecurityInformation
            sArray(5) = .InterchangeIdQualifier
            sArray(6) = .InterchangeSenderId
            sArray(7) = .InterchangeIdQualifier2
            sArray(8) = .InterchangeReceiverId
            sArray(9) = .InterchangeDate
            sArray(10) = .InterchangeTime
            sArray(11) = .InterchangeControlStandardsIdentifier
            sArray(12) = .InterchangeControlVersionNumber
            sArray(13) = .InterchangeControlNumber
            sArray(14) = .AcknowledgmentRequested
            sArray(15) = .UsageIndication
            sArray(16) = .ComponentElementSeparator
        End With
        cISA = Nothing

        CreateResponseString(sArray, "ISA")
' lExit is reached on the normal path after CreateResponseString and also through GoTo lExit from
' the handler. Either way the array is cleared and mcMisc.ReRaiseError is called before the Sub
' returns.
lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        ' The error is logged under the runtime class name from GetType plus this method's name,
        ' so log entries show which segment failed.
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadISASegments")
        GoTo lExit
    End Sub
    ''' <summary>
    ''' Same pattern as the ISA method, with the eight GS elements at indexes 1 to 8. GS is also
    ''' read from the batch level rather than from Item(1).
    ''' </summary>
    Private Sub LoadGSSegments()
        Dim sArray(8) As String
        Dim cGS As RT.TransactionsObject.GS

        On Error GoTo lERROR

        cGS = mcRTCResp.NewReferralResponseBatch.GS
        With cGS
            sArray(1) = .FunctionalIdentifierCode
            sArray(2) = .ApplicationSenderCode
            sArray(3) = .ApplicationReceiverCode
            sArray(4) = .TransactionDate
            sArray(5) = .TransactionTime
            sArray(6) = .GroupControlNumber
            sArray(7) = .ResponsibleAgencyCode
            sArray(8) = .VersionReleaseIndustryIdentifierCode
        End With
        cGS = Nothing

        CreateResponseString(sArray, "GS")
lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadGSSegments")
        GoTo lExit
    End Sub
    ''' <summary>
    ''' SID is built from class state, not from the response batch: position 1 holds msTransID
    ''' upper-cased and position 2 holds the literal "2".
    ''' </summary>
    Private Sub LoadSIDSegments()
        Dim sArray(2) As String

        On Error GoTo lERROR

        sArray(1) = UCase(msTransID)
        sArray(2) = "2"

        CreateResponseString(sArray, "SID")

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadSIDSegments")
        GoTo lExit

    End Sub
    ''' <summary>
    ''' ST is read from the first transaction, Item(1). If that item or its Transaction is missing,
    ''' the error goes to lERROR and no ST is passed on.
    ''' </summary>
    Private Sub LoadSTSegments()
        Dim sArray(2) As String
        Dim cST As RT.TransactionsObject.ST

        On Error GoTo lERROR

        ' ST and SE both come from the same Item(1) transaction, so their control numbers refer to
        ' one transaction set.
        cST = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.ST
        With cST
            sArray(1) = .TransactionSetIdentifierCode
            sArray(2) = .TransactionSetControlNumber
        End With
        cST = Nothing

        CreateResponseString(sArray, "ST")
lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadSTSegments")
    End Sub
    Private Sub LoadBHTSegments()
        ' The six BHT elements fill positions 1 to 6 in segment order.
        Dim sArray(6) As String
        Dim cBht As RT.TransactionsObject.BHT

        On Error GoTo lERROR

        ' BHT is read from NewReferralResponseBatch, so it depends on that batch holding a first
        ' item.
        cBht = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.BHT
        With cBht
            sArray(1) = .HierarchicalStructureCode
            sArray(2) = .TransactionSetPurposeCode
            sArray(3) = .ReferenceIdentification
            sArray(4) = .TransactionDate
            sArray(5) = .TransactionTime
            sArray(6) = .TransactionTypeCode
        End With
        cBht = Nothing
        CreateResponseString(sArray, "BHT")
lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadBHTSegments")
    End Sub
    Private Sub LoadSESegments()
        Dim sArray(2) As String
        Dim cSE As RT.TransactionsObject.SE

        On Error GoTo lERROR

        ' SE is read from NewReferralResponseBatch, the same batch as BHT.
        cSE = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.SE
        With cSE
            ' The segment count is taken as stored on the SE object. Nothing in this class counts
            ' the segments actually passed to CreateResponseString.
            sArray(1) = .NumberOfIncludedSegments
            sArray(2) = .TransactionSetControlNumber
        End With
        cSE = Nothing
        CreateResponseString(sArray, "SE")

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadSESegments")
    End Sub
    Private Sub LoadGESegments()
        Dim sArray(2) As String
        Dim cGE As RT.TransactionsObject.GE

        On Error GoTo lERROR

        ' GE and IEA, like ISA and GS, are read at batch level, outside Item(1).
        cGE = mcRTCResp.NewReferralResponseBatch.GE
        With cGE
            sArray(1) = .NumberOfTransactionSetsIncluded
            sArray(2) = .GroupControlNumber
        End With
        cGE = Nothing
        CreateResponseString(sArray, "GE")

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadGESegments")
    End Sub
    Private Sub LoadIEASegments()
        Dim sArray(2) As String
        Dim cIEA As RT.TransactionsObject.IEA

        On Error GoTo lERROR

        cIEA = mcRTCResp.NewReferralResponseBatch.IEA
        With cIEA
            ' The functional group count comes straight from the IEA object, like the transaction
            ' set count in GE.
            sArray(1) = .NumberOfIncludedFunctionalGroups
            sArray(2) = .InterchangeControlNumber
        End With
        cIEA = Nothing
        CreateResponseString(sArray, "IEA")

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadIEASegments")
    End Sub
    ''' <summary>
    ''' Picks one HL by cLoop and walks one level deeper for each later case: 2000B under 2000A,
    ''' then 2000C, 2000D, 2000E and 2000F. At every repeated level it takes Item(1), never the
    ''' mi2000E or mi2000F indexes.
    ''' </summary>
    Private Sub LoadHLSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim sArray(4) As String
        Dim cHL_2000A As RT.TransactionsObject.HL
        Dim cHL_2000B As RT.TransactionsObject.HL
        Dim cHL_2000C As RT.TransactionsObject.HL
        Dim cHL_2000D As RT.TransactionsObject.HL
        Dim cHL_2000E As RT.TransactionsObject.HL
        Dim cHL_2000F As RT.TransactionsObject.HL

        On Error GoTo lERROR

        ' A cLoop that matches no Case leaves the array empty, so the check below passes nothing
        ' on. This includes the default Nothing, which is 0 for an enum, if no member equals 0.
        Select Case cLoop
            Case eCurrentLoop.e2000A

                ' 2000A hangs directly off the first transaction, so this level needs no item
                ' index.
                cHL_2000A = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.HL
                With cHL_2000A
                    sArray(1) = .HierarchicalIdNumber
                    sArray(2) = .HierarchicalParentIdNumber
                    sArray(3) = .HierarchicalLevelCode
                    sArray(4) = .HierarchicalChildCode
                End With
                cHL_2000A = Nothing

            Case eCurrentLoop.e2000B
                cHL_2000B = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.HL
                With cHL_2000B
                    sArray(1) = .HierarchicalIdNumber
                    sArray(2) = .HierarchicalParentIdNumber
                    sArray(3) = .HierarchicalLevelCode
                    sArray(4) = .HierarchicalChildCode
                End With
                cHL_2000B = Nothing

            Case eCurrentLoop.e2000C
                ' From 2000C down the loops are collections, and only their first item is read
                ' here.
                cHL_2000C = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).HL
                With cHL_2000C
                    sArray(1) = .HierarchicalIdNumber
                    sArray(2) = .HierarchicalParentIdNumber
                    sArray(3) = .HierarchicalLevelCode
                    sArray(4) = .HierarchicalChildCode
                End With
                cHL_2000C = Nothing

            Case eCurrentLoop.e2000D
                cHL_2000D = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).loop_2000D.Item(1).HL
                With cHL_2000D
                    sArray(1) = .HierarchicalIdNumber
                    sArray(2) = .HierarchicalParentIdNumber
                    sArray(3) = .HierarchicalLevelCode
                    sArray(4) = .HierarchicalChildCode
                End With
                cHL_2000D = Nothing

            Case eCurrentLoop.e2000E
                cHL_2000E = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(1).HL
                With cHL_2000E
                    sArray(1) = .HierarchicalIdNumber
                    sArray(2) = .HierarchicalParentIdNumber
                    sArray(3) = .HierarchicalLevelCode
                    sArray(4) = .HierarchicalChildCode
                End With
                cHL_2000E = Nothing

            Case eCurrentLoop.e2000F
                ' This path reaches 2000F through the first 2000E. N3, N4 and PRV instead select
                ' 2000E and 2000F by mi2000E and mi2000F.
                cHL_2000F = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HL
                With cHL_2000F
                    sArray(1) = .HierarchicalIdNumber
                    sArray(2) = .HierarchicalParentIdNumber
                    sArray(3) = .HierarchicalLevelCode
                    sArray(4) = .HierarchicalChildCode
                End With
                cHL_2000F = Nothing
        End Select

        ' miIndx is a class-level field, not a local, so this loop overwrites it. HL is passed on
        ' once if either the id (slot 1) or the parent id (slot 2) is non-empty. For example, id
        ' "3" with an empty parent is passed on at miIndx = 1, and both empty means no segment.
        For miIndx = 1 To 2
            If Len(sArray(miIndx)) > 0 Then
                CreateResponseString(sArray, "HL")
                Exit For
            End If
        Next miIndx

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadHLSegment")

    End Sub
    ''' <summary>
    ''' The 2010C and 2010D cases use Item(1) throughout. The 2010E-family and 2010F-family cases
    ''' index 2000E by mi2000E, 2010E by mi2010E and 2000F by mi2000F, so those fields must point at
    ''' the current loop before the call.
    ''' </summary>
    Private Sub LoadN3Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim sArray(2) As String
        Dim cN3_2010C As RT.TransactionsObject.N3
        Dim cN3_2010D As RT.TransactionsObject.N3
        Dim cN3_2010EA As RT.TransactionsObject.N3
        Dim cN3_2010EB As RT.TransactionsObject.N3
        Dim cN3_2010EC As RT.TransactionsObject.N3
        Dim cN3_2010FA As RT.TransactionsObject.N3
        Dim cN3_2010FB As RT.TransactionsObject.N3
        Dim cN3_2010E As RT.TransactionsObject.N3

        On Error GoTo lERROR
        'Added provider to the 2010E filtering
        Select Case cLoop
            Case eCurrentLoop.e2010C
                cN3_2010C = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2010C.N3
                With cN3_2010C
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010C = Nothing

            Case eCurrentLoop.e2010D
                cN3_2010D = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).loop_2000D.Item(1).loop_2010D.N3
                With cN3_2010D
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010D = Nothing

            Case eCurrentLoop.e2010EA
                ' The EA, EB and EC sub-loops are each read at Item(1) inside the 2010E item
                ' chosen by mi2010E.
                cN3_2010EA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(1).N3
                With cN3_2010EA
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010EA = Nothing

            Case eCurrentLoop.e2010EB
                cN3_2010EB = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(1).N3
                With cN3_2010EB
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010EB = Nothing

            Case eCurrentLoop.e2010EC
                cN3_2010EC = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EC.Item(1).N3
                With cN3_2010EC
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010EC = Nothing

            Case eCurrentLoop.e2010FA
                ' The 2010F loop itself is always Item(1), even though 2000F above it is chosen by
                ' mi2000F.
                cN3_2010FA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).N3
                With cN3_2010FA
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010FA = Nothing

            Case eCurrentLoop.e2010FB
                ' LOOP_2010FB is read as a single object with no Item index, whereas LOOP_2010FA
                ' goes through Item(1).
                cN3_2010FB = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FB.N3
                With cN3_2010FB
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010FB = Nothing

            Case eCurrentLoop.e2010E
                ' The plain 2010E case reads N3 from the 2010E item itself, not from one of its
                ' EA, EB or EC sub-loops.
                cN3_2010E = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).N3
                With cN3_2010E
                    sArray(1) = .AddressLine1
                    sArray(2) = .AddressLine2
                End With
                cN3_2010E = Nothing
        End Select

        ' N3 is passed on when at least one address line is non-empty. Len of Nothing is 0, so an
        ' unset line counts as empty.
        For miIndx = 1 To 2
            If Len(sArray(miIndx)) > 0 Then
                CreateResponseString(sArray, "N3")
                Exit For
            End If
        Next miIndx
lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadN3Segment")

    End Sub
    Private Sub LoadN4Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' The array is sized for six elements, but only positions 1 to 4 are filled. Positions 5
        ' and 6 stay Nothing.
        Dim sArray(6) As String
        Dim cN4_2010C As RT.TransactionsObject.N4
        Dim cN4_2010D As RT.TransactionsObject.N4
        Dim cN4_2010EA As RT.TransactionsObject.N4
        Dim cN4_2010EB As RT.TransactionsObject.N4
        Dim cN4_2010EC As RT.TransactionsObject.N4
        Dim cN4_2010FA As RT.TransactionsObject.N4
        Dim cN4_2010FB As RT.TransactionsObject.N4
        Dim cN4_2010E As RT.TransactionsObject.N4
        On Error GoTo lERROR

        'Added provider to 2010E filtering
        Select Case cLoop
            Case eCurrentLoop.e2010C
                ' The loop paths match those in the N3 method case for case, so a change to one
                ' path usually needs the same change in both methods.
                cN4_2010C = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2010C.N4
                With cN4_2010C
                    sArray(1) = .CityName

                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010C = Nothing

            Case eCurrentLoop.e2010D
                cN4_2010D = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).loop_2000D.Item(1).loop_2010D.N4
                With cN4_2010D
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010D = Nothing

            Case eCurrentLoop.e2010EA
                cN4_2010EA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(1).N4
                With cN4_2010EA
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010EA = Nothing

            Case eCurrentLoop.e2010EB
                cN4_2010EB = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(1).N4
                With cN4_2010EB
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010EB = Nothing

            Case eCurrentLoop.e2010EC
                cN4_2010EC = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EC.Item(1).N4
                With cN4_2010EC
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010EC = Nothing
            Case eCurrentLoop.e2010FA
                cN4_2010FA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).N4
                With cN4_2010FA
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010FA = Nothing

            Case eCurrentLoop.e2010FB
                cN4_2010FB = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FB.N4
                With cN4_2010FB
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010FB = Nothing

            Case eCurrentLoop.e2010E
                cN4_2010E = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).N4
                With cN4_2010E
                    sArray(1) = .CityName
                    sArray(2) = .StateOrProvinceCode
                    sArray(3) = .ZipOrPostalCode
                    sArray(4) = .CountryCode
                End With
                cN4_2010E = Nothing
        End Select

        ' Any one of city, state, zip or country is enough to pass N4 on. For example, a record
        ' with only a zip code still produces an N4.
        For miIndx = 1 To 4
            If Len(sArray(miIndx)) > 0 Then
                CreateResponseString(sArray, "N4")
                Exit For
            End If
        Next miIndx


lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()

        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadN4Segment")

    End Sub

    ''' <summary>
    ''' Only positions 1 to 3 are filled, and slots 4 to 6 stay Nothing. The cases cover 2010B,
    ''' 2010E, 2010EA and 2010FA.
    ''' </summary>
    Private Sub LoadPRVSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim sArray(6) As String
        Dim cPRV_2010B As RT.TransactionsObject.PRV
        Dim cPRV_2010E As RT.TransactionsObject.PRV
        Dim cPRV_2010EA As RT.TransactionsObject.PRV
        Dim cPRV_2010FA As RT.TransactionsObject.PRV

        On Error GoTo lERROR


        Select Case cLoop
            Case eCurrentLoop.e2010B
                '7/28/04 new logic
                cPRV_2010B = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2010B.PRV
                With cPRV_2010B
                    sArray(1) = .ProviderCode
                    sArray(2) = .ReferenceIdentificationQualifier
                    sArray(3) = .ReferenceIdentification
                End With
                cPRV_2010B = Nothing

            Case eCurrentLoop.e2010E
                ' This branch uses mi2000E and mi2010E, like the branches below it.
                cPRV_2010E = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).PRV
                With cPRV_2010E
                    sArray(1) = .ProviderCode
                    sArray(2) = .ReferenceIdentificationQualifier
                    sArray(3) = .ReferenceIdentification
                End With
                cPRV_2010E = Nothing

            Case eCurrentLoop.e2010EA
                cPRV_2010EA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(1).PRV
                With cPRV_2010EA
                    sArray(1) = .ProviderCode
                    sArray(2) = .ReferenceIdentificationQualifier
                    sArray(3) = .ReferenceIdentification
                End With
                cPRV_2010EA = Nothing

            Case eCurrentLoop.e2010FA
                ' The 2010FA path combines mi2000E and mi2000F with fixed Item(1) for both the
                ' 2010F and 2010FA levels.
                cPRV_2010FA = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).PRV
                With cPRV_2010FA
                    sArray(1) = .ProviderCode
                    sArray(2) = .ReferenceIdentificationQualifier
                    sArray(3) = .ReferenceIdentification
                End With
                cPRV_2010FA = Nothing

        End Select

        ' Trim$ makes a provider code of only spaces count as empty, so PRV is passed on only when
        ' that code has visible content. A qualifier and reference without a provider code produce
        ' nothing.
        If Len(Trim$(sArray(1))) > 0 Then

            CreateResponseString(sArray, "PRV")

        End If

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadPRVSegment")
    End Sub
    Private Sub LoadINSSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' The array is sparse with 17 element slots. Each loop fills only the positions it carries
        ' (2010C: 1, 2 and 8; 2010D: 1, 2 and 17), and the rest stay Nothing so every element
        ' keeps its place in the segment.
        Dim sArray(17) As String
        Dim cINS_2010C As RT.TransactionsObject.INS
        Dim cINS_2010D As RT.TransactionsObject.INS

        On Error GoTo lERROR
        Select Case cLoop
            Case eCurrentLoop.e2010C

                cINS_2010C = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2010C.INS
                With cINS_2010C
                    sArray(1) = .InsuredIsSubscriber
                    sArray(2) = .IndividualRelationshipCode
                    sArray(8) = .EmploymentStatusCode

                End With
                cINS_2010C = Nothing

            Case eCurrentLoop.e2010D
                ' Loop_2000D here and loop_2000D elsewhere name the same member, because Visual
                ' Basic identifiers are case-insensitive.
                cINS_2010D = mcRTCResp.NewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.INS
                With cINS_2010D
                    sArray(1) = .InsuredIsSubscriber
                    sArray(2) = .IndividualRelationshipCode
                    sArray(17) = .BirthSequenceNumber
                End With
                cINS_2010D = Nothing

        End Select

        ' Only the relationship code in position 2 decides whether INS is passed on. A filled
        ' InsuredIsSubscriber or employment status with an empty relationship code produces no
        ' segment.
        If Len(sArray(2)) > 0 Then
            CreateResponseString(sArray, "INS")

        End If

lExit:
        Array.Clear(sArray, 0, sArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
lERROR:
        ' The log entry carries this method's name, matching the pattern of every other segment
        ' method here.
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "LoadINSSegment")


    End Sub

End Class
