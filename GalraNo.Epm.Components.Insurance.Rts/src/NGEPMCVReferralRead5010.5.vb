' Turns parts of a referral response into response segments. Each Load routine reads from the
' first batch item's Transaction, walks down the nested loops picked by cLoop, copies the fields
' into a 1-based string array, and hands that array and a segment ID to CreateResponseString.
' Below the top level, the path uses class-level indexes (mi2000C, mi2000D, mi2000E, mi2010E,
' mi2010EA, mi2010EB, mi2000F, mi2010F, mi2000G), so those must point at the wanted occurrences
' before a routine is called. Errors in every routine go to mcMisc.MMErrorMsg, and then to a
' shared exit that clears the array and calls mcMisc.ReRaiseError.
#Region " Option Statements "

Option Strict On
Option Explicit On

#End Region

#Region " Imports "

Imports GalraNo.Epm.Base

#End Region

Partial Friend Class NGEPMCVReferralRead5010
    Inherits NGEPMBase

#Region " Class Variables "

#End Region

#Region " Private Sub LoadAAASegment "

    ''' <summary>
    ''' Emits one AAA segment for each AAA item found at the loop named by cLoop. Each item fills
    ''' elements 1–4, and the array is reused from item to item. If cLoop matches no Case below, or
    ''' the chosen collection is empty, no segment is produced.
    ''' </summary>
    Private Sub LoadAAASegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
        ' This procedure will load the AAA segment
        Dim sData(4) As String
        ' Any error from walking the loop chain, such as a null loop or an index out of range,
        ' jumps to ErrorHandler. That handler reports the error and then leaves through ExitHere.
        On Error GoTo ErrorHandler

        Dim i As Short
        Dim u As Short
        ' Holds the current AAA item only long enough to copy its four fields into sData.
        Dim x As RT.TransactionsObject.AAA

        ' Each Case repeats the same copy-and-emit body and differs only in the path to the AAA
        ' collection. A change to the element layout must be made in every branch.
        Select Case cLoop
            Case eCurrentLoop.e2000A
                ' The count is narrowed to Short, so a collection of more than 32767 items would
                ' overflow and go to ErrorHandler. A count of 0 makes the For loop skip entirely.
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.AAA.Count)
                For i = 1 To u
                    ' The collection is read with 1-based Item indexes, from 1 up to the count
                    ' taken just above.
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    ' The reference is released before the emit because its four values have
                    ' already been copied into sData.
                    x = Nothing
                    ' Emits one AAA segment per item. For example, three AAA items at this level
                    ' produce three separate calls, in collection order.
                    CreateResponseString(sData, "AAA")
                    ' Sets every element back to Nothing, so each item's call starts from a blank
                    ' array, including the unused element 0.
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            ' Loop 2010A hangs directly under 2000A, so no occurrence index is needed here.
            Case eCurrentLoop.e2010A
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2010A.AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2010A.AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2010B
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2000C
                ' From 2000C down, the path picks one occurrence with mi2000C. The AAA items read
                ' belong only to that occurrence.
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2010C
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2000D
                ' Both mi2000C and mi2000D must be valid here. An index past the end of either
                ' collection raises an error and goes to the handler.
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2010D
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2000E
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2010EA
                ' The deepest AAA path uses four indexes: mi2000C, mi2000E, mi2010E and mi2010EA.
                ' All four must already describe the current position.
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2000F
                ' Loop 2000F is reached through the selected 2000C and 2000E occurrences, and then
                ' mi2000F.
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2010F
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

            Case eCurrentLoop.e2000G
                ' Loop 2000G adds mi2000G to the chain used by 2000F, so it reads the AAA items of
                ' one service-level occurrence only.
                u = CShort(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).AAA.Count)
                For i = 1 To u
                    x = mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).AAA.Item(i)
                    sData(1) = x.YesNoConditionOrResponseCode
                    sData(2) = x.AgencyQualifierCode
                    sData(3) = x.RejectReasonCode
                    sData(4) = x.FollowUpActionCode
                    x = Nothing
                    CreateResponseString(sData, "AAA")
                    System.Array.Clear(sData, 0, sData.Length)
                Next i

        End Select

' Normal completion falls through to this label too, so the cleanup and the ReRaiseError call run
' on both the success and the error path.
ExitHere:
        System.Array.Clear(sData, 0, sData.Length)
        ' Also runs after a successful pass, not only after the handler has run.
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' The error is reported with the class's runtime type name and this routine's name, then
        ' control returns to the shared exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadAAASegment")
        GoTo ExitHere
    End Sub

#End Region

#Region " Private Sub LoadNM1Segment "

    ''' <summary>
    ''' Copies one NM1 name segment from the loop named by cLoop into elements 1–11. Unlike AAA,
    ''' each loop holds a single NM1, so there is exactly one emit, placed after the Select.
    ''' </summary>
    Private Sub LoadNM1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
        ' This procedure will load the NM1 segment
        Dim sData(11) As String
        ' Errors raised while resolving the With target, such as an invalid occurrence index, go
        ' to ErrorHandler.
        On Error GoTo ErrorHandler

        ' The default e2000A, and any other value without a Case, skips every branch and leaves
        ' sData all Nothing.
        Select Case cLoop
            Case eCurrentLoop.e2010A
                ' The With target is resolved once, and the eleven reads below all come from that
                ' single NM1 object.
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2010A.NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    ' Fills elements 1 through 11, so for every matched loop the array is full
                    ' except for element 0.
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010B
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010C
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010D
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010E
                ' Loop 2010E is picked by mi2010E inside the selected 2000C and 2000E occurrences.
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010EA
                ' Loops 2010EA and 2010EB are nested inside the same 2010E occurrence and are
                ' picked by separate indexes, mi2010EA and mi2010EB.
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010EB
                ' Uses mi2010EB rather than mi2010EA, so the two sibling loops can sit at
                ' different positions.
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(mi2010EB).NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

            Case eCurrentLoop.e2010F
                ' Loop 2010F needs mi2000C, mi2000E, mi2000F and mi2010F to be set before this
                ' call.
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(mi2010F).NM1
                    sData(1) = .EntityIdentifierCode
                    sData(2) = .EntityTypeQualifier
                    sData(3) = .Name
                    sData(4) = .FirstName
                    sData(5) = .MiddleName
                    sData(6) = .NamePrefix
                    sData(7) = .NameSuffix
                    sData(8) = .IdentificationCodeQualifier
                    sData(9) = .IdentificationCode
                    sData(10) = .EntityRelationshipCode
                    sData(11) = .EntityIdentifierCode2
                End With

        End Select
        ' Runs whatever the Select did, so an unmatched cLoop still reaches CreateResponseString
        ' with all eleven elements empty.
        CreateResponseString(sData, "NM1")

ExitHere:
        ' Clears the array on both exit paths before ReRaiseError is called.
        System.Array.Clear(sData, 0, sData.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' Reports with this routine's name, then rejoins the shared exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadNM1Segment")
        GoTo ExitHere
    End Sub

#End Region

#Region " Private Sub LoadSV1Segment "

    ''' <summary>
    ''' Builds an SV1 service line only for loop 2000F, and only when the composite procedure
    ''' identifier has a ProductServiceId. In every other case, nothing is emitted.
    ''' </summary>
    Private Sub LoadSV1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
        ' This procedure will load the SV1 segment
        Dim sData(21) As String
        Dim sTemp As String = String.Empty
        ' Starts False and turns True only inside the gate, so the final emit is skipped when no
        ' data was copied.
        Dim bSegmentCreated As Boolean
        On Error GoTo ErrorHandler

        ' Only e2000F is handled, so the default e2000A and every other loop value fall through
        ' with bSegmentCreated still False.
        Select Case cLoop
            Case eCurrentLoop.e2000F
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV1
                    ' Len returns 0 for both an empty and a Nothing string, so either one blocks
                    ' the segment.
                    If Len(.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                        bSegmentCreated = True

                        'Key Elements have been populated, load the segment
                        'Concatenate Composite Data Structure
                        sTemp = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                        ' Joins eight components with ":", keeping empty ones as empty slots. For
                        ' example, qualifier "AB" and id "12345" with all other parts empty give
                        ' "AB:12345::::::", which has seven separators in total.
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProductServiceId
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier1
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier2
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier3
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier4
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.Description
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProductServiceId2
                        ' The whole composite goes into element 1 as a single string.
                        sData(1) = sTemp

                        ' Only elements 1–4, 11 and 20 are assigned. Elements 5–10, 12–19 and 21
                        ' stay Nothing, so the filled values keep their fixed positions in the
                        ' array.
                        sData(2) = .MonetaryAmount
                        sData(3) = .UnitOrBasisForMeasurementCode
                        sData(4) = .Quantity
                        sData(11) = .YesNoConditionOrResponseCode2
                        sData(20) = .LevelOfCareCode
                    End If
                End With

        End Select

        ' One call at most, and only when the gate above passed.
        If bSegmentCreated Then CreateResponseString(sData, "SV1")

ExitHere:
        ' Clears the array whether or not a segment was emitted.
        System.Array.Clear(sData, 0, sData.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' Reports with this routine's name, then leaves through the shared exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV1Segment")
        GoTo ExitHere
    End Sub

#End Region

#Region " Private Sub LoadSV2Segment "

    ''' <summary>
    ''' Builds an SV2 line for loop 2000F using the same gate and the same composite join as SV1.
    ''' The composite goes into element 2 here, because element 1 carries a separate
    ''' ProductServiceId.
    ''' </summary>
    Private Sub LoadSV2Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e2000A)
        ' This procedure will load the SV2 segment
        Dim sData(10) As String
        Dim sTemp As String = String.Empty
        ' Stays False unless the gate passes, so no SV2 is emitted for other loops or when the
        ' identifier is empty.
        Dim bSegmentCreated As Boolean
        On Error GoTo ErrorHandler

        Select Case cLoop
            Case eCurrentLoop.e2000F
                With mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV2
                    ' The gate tests the composite's ProductServiceId. It does not test the
                    ' segment-level ProductServiceId that is copied into element 1.
                    If Len(.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                        bSegmentCreated = True
                        ' This value comes from the SV2 object itself and is set whether or not it
                        ' matches the composite's own ProductServiceId.
                        sData(1) = .ProductServiceId
                        'Key Elements have been populated, load the segment
                        'Concatenate Composite Data Structure
                        sTemp = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProductServiceId
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier1
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier2
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier3
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier4
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.Description
                        sTemp &= ":" & .CompositeMedicalProcedureIdentifier.ProductServiceId2
                        ' The joined composite, with its seven ":" separators, goes into element
                        ' 2.
                        sData(2) = sTemp

                        sData(3) = .MonetaryAmount
                        sData(4) = .UnitOrBasisForMeasurementCode
                        sData(5) = .Quantity
                        sData(6) = .UnitRate
                        ' Elements 7–9 are never assigned and remain Nothing. LevelOfCareCode sits
                        ' in element 10, the array's last slot.
                        sData(10) = .LevelOfCareCode
                    End If
                End With

        End Select

        ' Emits at most one SV2 per call, and only when the gate passed.
        If bSegmentCreated Then CreateResponseString(sData, "SV2")

ExitHere:
        System.Array.Clear(sData, 0, sData.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' Reports with this routine's name, then clears the array and calls ReRaiseError at
        ' ExitHere.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV2Segment")
        GoTo ExitHere
    End Sub

#End Region

End Class
