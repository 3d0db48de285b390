' Turns parts of a parsed referral response held in mcRTCResp into flat field arrays and hands
' each array to CreateResponseString with its segment tag, AAA, NM1 or SV1. Each routine chooses a
' node of the response tree from its cLoop argument. Every path starts at the first batch and,
' below 2000B, at the first 2000C. Deeper repetitions come from the class index fields mi2000E,
' mi2010E, mi2000F, mi2010EA and mi2010FA, so the caller must set these before calling. Arrays are
' filled from slot 1 with slot 0 left empty, and unfilled slots reach CreateResponseString as
' Nothing. Every routine logs errors through mcMisc.MMErrorMsg, then clears its array and calls
' mcMisc.ReRaiseError on both the normal and the error path.
#Region " Imports "

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports VB = GalraNo.Epm.Base.Constants
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Bbp
Imports clsMappingConst = GalraNo.Epm.Components.Insurance.Rts.Constants.Mapping.clsMapping
Imports GalraNo.Epm.Base

#End Region

Partial Friend Class NGEPMCNReferralRead
    Inherits NGEPMBase

#Region " Variables "

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' Writes one AAA segment for each entry in the AAA collection of the loop named by cLoop, in
    ''' collection order. cLoop is ByRef but is never assigned here. Its default of Nothing is the
    ''' enum's zero value, so a call without it writes only if that value is one of the listed
    ''' cases.
    ''' </summary>
    Private Sub LoadAAASegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Int16 caps the count at 32767. A larger AAA count overflows on assignment, which sends
        ' control to ErrHandler.
        Dim iLen As Int16
        Dim iLoop As Int16
        ' The upper bound of 4 gives slots 0 to 4. Only slots 1 to 4 are filled, in the order the
        ' four AAA fields are read below.
        Dim lsArray(4) As String

        On Error GoTo ErrHandler

        ' Each Case differs only in the path to its AAA collection. If cLoop matches no Case,
        ' nothing is written and only the exit steps run.
        Select Case cLoop
            Case eCurrentLoop.e2000C
                ' Only the first batch and the first 2000C repetition are read, whatever the index
                ' fields hold.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1)
                    iLen = .AAA.Count
                    ' The collection is walked from 1 to Count, so it is indexed from 1. An empty
                    ' collection gives zero passes and writes no AAA.
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        ' Each call makes one AAA segment, so a loop holding three AAA entries
                        ' produces three calls in collection order.
                        CreateResponseString(lsArray, "AAA")
                        ' The next pass reassigns slots 1 to 4 anyway. Clearing here leaves the
                        ' array blank between repetitions instead of holding the last entry's
                        ' codes.
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2010C
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2010C
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2000D
                ' 2000D is fixed at its first repetition, so further 2000D repetitions are not
                ' read by this routine.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2010D
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).Loop_2010D
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2000E
                ' mi2000E picks the 2000E repetition and must already be set. An out-of-range
                ' value raises an error that skips the remaining entries and ends the routine
                ' through ErrHandler.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2010E
                ' Both mi2000E and mi2010E must point at existing repetitions for this path to
                ' resolve.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2000F
                ' mi2000F picks the 2000F repetition under the 2000E chosen by mi2000E.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2010EA
                ' Only the first 2010EA repetition is read here. LoadNM1Segment instead picks it
                ' by mi2010EA.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EA(1)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With
            Case eCurrentLoop.e2010EC
                ' 2010EC is likewise fixed at its first repetition.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EC(1)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With
            Case eCurrentLoop.e2010FA
                ' 2010F and 2010FA are both fixed at their first repetition. Only 2000E and 2000F
                ' follow the index fields.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(1).LOOP_2010FA(1)
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With
            Case eCurrentLoop.e2000A
                ' 2000A sits directly under the transaction, so no index field affects this case.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

            Case eCurrentLoop.e2010A
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2010A
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With
            Case eCurrentLoop.e2010B
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B
                    iLen = .AAA.Count
                    For iLoop = 1 To iLen
                        With .AAA(iLoop)
                            lsArray(1) = .YesNoConditionOrResponseCode
                            lsArray(2) = .AgencyQualifierCode
                            lsArray(3) = .RejectReasonCode
                            lsArray(4) = .FollowUpActionCode
                        End With
                        CreateResponseString(lsArray, "AAA")
                        Array.Clear(lsArray, 0, lsArray.Length)
                    Next
                End With

        End Select
' Reached both after the Select ends normally and from ErrHandler. The array is cleared and
' ReRaiseError is called either way.
TryExit:
        Array.Clear(lsArray, 0, lsArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' Logs the error with the runtime class name and the routine name, then returns to TryExit
        ' rather than leaving at once.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadAAASegment")
        GoTo TryExit
    End Sub
    ''' <summary>
    ''' Writes at most one NM1 segment for the loop named by cLoop. Each loop here holds a single
    ''' NM1 object rather than a collection, so there is no per-entry walk as in LoadAAASegment. The
    ''' segment is written only when at least one name or identification field holds text.
    ''' </summary>
    Private Sub LoadNM1Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Slots 1 to 11 take the eleven NM1 fields in a fixed order. Slots 3 to 9 run from Name
        ' through IdentificationCode, the range tested below.
        Dim lsArray(11) As String

        On Error GoTo ErrHandler

        ' When no Case matches, every slot stays Nothing. The test below then finds no text, so
        ' nothing is written.
        Select Case cLoop
            Case eCurrentLoop.e2010A
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2010A.NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010B
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2010B.NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010C
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2010C.NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010D
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000D(1).Loop_2010D.NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010E
                ' mi2000E and mi2010E must both be set for this path, as in the matching AAA case.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010EA
                ' The 2010EA repetition comes from mi2010EA here, unlike LoadAAASegment, which
                ' always reads the first one.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EA(mi2010EA).NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010EB
                ' 2010EB is fixed at its first repetition.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EB(1).NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010EC
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2010E(mi2010E).LOOP_2010EC(1).NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010FA
                ' 2010F is fixed at its first repetition, while the 2010FA repetition follows
                ' mi2010FA.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(1).LOOP_2010FA(mi2010FA).NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
            Case eCurrentLoop.e2010FB
                ' LOOP_2010FB is reached without an index, so it is a single object under the
                ' first 2010F.
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).Loop_2010F(1).LOOP_2010FB.NM1
                    lsArray(1) = .EntityIdentifierCode
                    lsArray(2) = .EntityTypeQualifier
                    lsArray(3) = .Name
                    lsArray(4) = .FirstName
                    lsArray(5) = .MiddleName
                    lsArray(6) = .NamePrefix
                    lsArray(7) = .NameSuffix
                    lsArray(8) = .IdentificationCodeQualifier
                    lsArray(9) = .IdentificationCode
                    lsArray(10) = .EntityRelationshipCode
                    lsArray(11) = .EntityIdentifierCode2
                End With
        End Select

        ' miIndx is not declared in this routine, so the loop writes to a class member. After the
        ' loop it holds the slot where text was found, or 10 if none was.
        For miIndx = 3 To 9
            ' Len returns 0 for both Nothing and empty strings. For example, an NM1 with only
            ' EntityIdentifierCode and EntityTypeQualifier filled fails the test in every slot and
            ' is skipped, while one with only IdentificationCode set passes at slot 9.
            If Len(lsArray(miIndx)) > 0 Then
                CreateResponseString(lsArray, "NM1")
                ' Leaving the loop at the first match makes sure the segment is written once, even
                ' when several slots hold text.
                Exit For
            End If
        Next

' The normal path falls through to here as well, so ReRaiseError runs whether or not an error
' occurred.
TryExit:
        Array.Clear(lsArray, 0, lsArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' After logging, control returns to TryExit. A failure while reading the tree therefore
        ' writes nothing.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadNM1Segment")
        GoTo TryExit
    End Sub
    ''' <summary>
    ''' Writes one SV1 segment for the current 2000F repetition, and only when its procedure code is
    ''' present. Every other cLoop value writes nothing.
    ''' </summary>
    Private Sub LoadSV1Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        ' Starts False. Only the branch that fills the array sets it, so the write below happens
        ' only after that branch.
        Dim lbOk2Write As Boolean
        ' Slots 0 to 21 exist, but only 1 to 4 and 21 are filled. Slots 5 to 20 are passed to
        ' CreateResponseString as Nothing.
        Dim lsArray(21) As String
        Dim lsReturn As String = String.Empty

        On Error GoTo ErrHandler
        ' Only the 2000F loop is handled. Both mi2000E and mi2000F must be set before the call.
        Select Case cLoop
            Case eCurrentLoop.e2000F
                With mcRTCResp.NewReferralResponseBatch(1).Transaction.Loop_2000A.Loop_2000B.Loop_2000C(1).Loop_2000E(mi2000E).Loop_2000F(mi2000F).SV1
                    ' An empty or Nothing ProductServiceId skips the whole segment, even when the
                    ' amount, unit or quantity hold values.
                    If Len(.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                        lbOk2Write = True
                        ' Eight parts are joined with ":" into slot 1, and empty parts keep their
                        ' separators. For example, qualifier HC and id 99213 with every other part
                        ' empty gives "HC:99213::::::".
                        lsReturn = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.ProductServiceId
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier1
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier2
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier3
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.ProcedureModifier4
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.Description
                        lsReturn = lsReturn & ":" & .CompositeMedicalProcedureIdentifier.ProductServiceId2
                        lsArray(1) = lsReturn
                        ' Slots 2 to 4 take the amount, unit code and quantity as they are, with
                        ' no check for empty values.
                        lsArray(2) = .MonetaryAmount
                        lsArray(3) = .UnitOrBasisForMeasurementCode
                        lsArray(4) = .Quantity

                        ' hipaa 5010 element
                        lsArray(21) = .LevelOfCareCode
                    End If
                End With
        End Select

        ' If an error occurs inside the With block, control jumps to ErrHandler. The segment is
        ' then not written, even if the flag was already set.
        If lbOk2Write Then
            CreateResponseString(lsArray, "SV1")
        End If
' The array is cleared and ReRaiseError is called on both the normal and the error path.
TryExit:
        Array.Clear(lsArray, 0, lsArray.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrHandler:
        ' Logs under this routine's name, then returns to TryExit, skipping the write.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSV1Segment")
        GoTo TryExit
    End Sub


#End Region

End Class
