' These methods read segments from the first referral response transaction held in mcRTCResp and
' hand each one to CreateResponseString as an array of strings plus a segment tag (SV2, SV3, TRN
' or PER). The cLoop argument picks which node of the loop tree is read. The path always starts at
' Loop_2000A and uses a mix of fixed first items and the class fields mi2000E, mi2000F, mi2010E
' and mi2010EA, so the caller must set those indexes before making a call. Element 0 of every
' array is left empty, and elements from 1 hold the segment's data elements by position. Every
' method leaves through Block_Exit, which clears the array and calls mcMisc.ReRaiseError on both
' the normal and the error path.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.RT.Client
Imports Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.RT.TransactionsObject


Partial Friend Class NGEPMCNReferralRead
    Inherits NGEPMBase

    '****************************************************************************************

#Region "Functions"

    '****************************************************************************************
    Private Sub LoadSV2Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e0)
        '****************************************************************************************
        Dim bFoundData As Boolean
        ' Positions 1 to 6 and 10 are filled below. Positions 7 to 9 are never assigned, so they
        ' stay Nothing and LevelOfCareCode keeps its place at position 10.
        Dim vDataElement(10) As String
        Dim sDataElement2 As String
        ' The method emits an SV2 line only when this flag is set, so it produces nothing unless
        ' the segment carries a procedure code.
        bFoundData = False
        sDataElement2 = ""
        On Error GoTo ErrorHandler

        ' Only e2000F has a source. Any other value, including the default e0, falls through with
        ' bFoundData False, and nothing is emitted.
        Select Case cLoop
            Case eCurrentLoop.e2000F
                ' The node is reached through batch item 1, Loop_2000C item 1 and the current
                ' mi2000E and mi2000F indexes. A missing node or an index out of range raises an
                ' error, which goes to ErrorHandler, so no SV2 line is written.
                With CType(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV2, SV2)
                    ' Presence is tested on the composite's code alone. A segment with an amount
                    ' or quantity but no procedure code is skipped entirely.
                    If Len(.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                        bFoundData = True
                        ' Element 1 takes ProductServiceId from the SV2 object itself, which is
                        ' separate from the composite's code that goes into element 2.
                        vDataElement(1) = .ProductServiceId
                        sDataElement2 = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                        ' Every part is appended after a ":" even when empty, so the parts keep
                        ' their positions. For example, qualifier "HC" and code "99213" with
                        ' nothing else gives "HC:99213" followed by six colons.
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProductServiceId)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier1)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier2)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier3)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier4)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.Description)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProductServiceId2)
                        vDataElement(2) = sDataElement2
                        ' These values are stored in a String array. With Option Strict Off, any
                        ' property that is not already a String is converted implicitly on
                        ' assignment.
                        vDataElement(3) = .MonetaryAmount
                        vDataElement(4) = .UnitOrBasisForMeasurementCode
                        vDataElement(5) = .Quantity
                        vDataElement(6) = .UnitRate
                        vDataElement(10) = .LevelOfCareCode
                    End If
                End With

        End Select

        ' CreateResponseString receives the whole array, including the empty positions, so its
        ' output reflects each element's position and not only the filled ones.
        If bFoundData Then
            CreateResponseString(vDataElement, "SV2")
        End If

Block_Exit:
        ' This cleanup runs on both the normal path and the error path, because ErrorHandler jumps
        ' back here.
        Array.Clear(vDataElement, 0, vDataElement.Length)
        ' The call is made on every exit, not only after a failure, so both paths end in the same
        ' mcMisc error handling.
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' The error is reported with the class name from TypeName(Me) and this method's name.
        ' Control then returns to Block_Exit for cleanup.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSV2Segment")
        GoTo Block_Exit
    End Sub
    '****************************************************************************************
    Private Sub LoadSV3Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e0)
        '****************************************************************************************
        Dim bFoundData As Boolean
        ' Positions 1, 2, 4, 5 and 6 are filled. Position 3 is never assigned and stays Nothing,
        ' which keeps the oral cavity codes at position 4.
        Dim vDataElement(6) As String
        Dim sDataElement2 As String
        bFoundData = False
        sDataElement2 = ""
        On Error GoTo ErrorHandler

        ' As with SV2, only e2000F reads a node. Every other cLoop value emits nothing.
        Select Case cLoop
            Case eCurrentLoop.e2000F
                With CType(CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV3, SV3)
                    ' The same rule as SV2 applies: without a composite procedure code, no SV3
                    ' line is produced, even if other fields hold data.
                    If Len(.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                        bFoundData = True
                        sDataElement2 = .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProductServiceId)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier1)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier2)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier3)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProcedureModifier4)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.Description)
                        sDataElement2 = sDataElement2 & ":" & (.CompositeMedicalProcedureIdentifier.ProductServiceId2)
                        vDataElement(1) = sDataElement2
                        vDataElement(2) = .MonetaryAmount
                        ' sDataElement2 is reset here rather than appended to, so the procedure
                        ' composite already stored in element 1 does not leak into this value. For
                        ' example, codes "L" and "U" with the other three empty give "L:U:::".
                        sDataElement2 = (.OralCavityDesignation.OralCavityDesignationCode)
                        sDataElement2 = sDataElement2 & ":" & (.OralCavityDesignation.OralCavityDesignationCode2)
                        sDataElement2 = sDataElement2 & ":" & (.OralCavityDesignation.OralCavityDesignationCode3)
                        sDataElement2 = sDataElement2 & ":" & (.OralCavityDesignation.OralCavityDesignationCode4)
                        sDataElement2 = sDataElement2 & ":" & (.OralCavityDesignation.OralCavityDesignationCode5)
                        vDataElement(4) = sDataElement2
                        vDataElement(5) = .ProsthesisCrownOrInlayCode
                        vDataElement(6) = .Quantity
                    End If

                End With
        End Select

        ' The SV3 line is built from the array only when the procedure code was present.
        If bFoundData Then
            CreateResponseString(vDataElement, "SV3")
        End If

Block_Exit:
        Array.Clear(vDataElement, 0, vDataElement.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadSV3Segment")
        GoTo Block_Exit
    End Sub
    '****************************************************************************************
    Private Sub LoadTRNSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e0)
        '****************************************************************************************
        Dim vDataElement(4) As String
        ' miCnt is a Short, so the loops assume each TRN collection holds no more than 32767
        ' items.
        Dim miCnt As Short
        On Error GoTo ErrorHandler

        ' Unlike the other segments, TRN has no emptiness check. Each item in the chosen
        ' collection is emitted, from index 1 in collection order. A collection with zero items
        ' emits nothing, and an unmatched cLoop emits nothing.
        Select Case cLoop
            Case eCurrentLoop.e2000C
                ' e2000C reads the TRN collection of Loop_2000C item 1.
                For miCnt = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).TRN.Count
                    With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).TRN.Item(miCnt)
                        vDataElement(1) = .TraceTypeCode
                        vDataElement(2) = .ReferenceIdentification1
                        vDataElement(3) = .OriginatingCompanyIdentifier
                        vDataElement(4) = .ReferenceIdentification2
                    End With
                    ' Each trace item becomes its own TRN line, so three items produce three
                    ' calls.
                    CreateResponseString(vDataElement, "TRN")
                    ' The array is cleared after each item, so every item starts from empty
                    ' positions.
                    Array.Clear(vDataElement, 0, vDataElement.Length)
                Next
            ' e2000D always uses item 1 of Loop_2000D and does not use an index field.
            Case eCurrentLoop.e2000D
                For miCnt = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).TRN.Count
                    With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).TRN.Item(miCnt)
                        vDataElement(1) = .TraceTypeCode
                        vDataElement(2) = .ReferenceIdentification1
                        vDataElement(3) = .OriginatingCompanyIdentifier
                        vDataElement(4) = .ReferenceIdentification2
                    End With
                    CreateResponseString(vDataElement, "TRN")
                    Array.Clear(vDataElement, 0, vDataElement.Length)
                Next
            ' e2000E reads the TRN items of the Loop_2000E entry selected by mi2000E.
            Case eCurrentLoop.e2000E
                For miCnt = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).TRN.Count
                    With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).TRN.Item(miCnt)
                        vDataElement(1) = .TraceTypeCode
                        vDataElement(2) = .ReferenceIdentification1
                        vDataElement(3) = .OriginatingCompanyIdentifier
                        vDataElement(4) = .ReferenceIdentification2
                    End With
                    CreateResponseString(vDataElement, "TRN")

                    Array.Clear(vDataElement, 0, vDataElement.Length)
                Next
            ' e2000F goes one level deeper, using both mi2000E and mi2000F.
            Case eCurrentLoop.e2000F
                For miCnt = 1 To CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TRN.Count
                    With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TRN.Item(miCnt)
                        vDataElement(1) = .TraceTypeCode
                        vDataElement(2) = .ReferenceIdentification1
                        vDataElement(3) = .OriginatingCompanyIdentifier
                        vDataElement(4) = .ReferenceIdentification2
                    End With
                    CreateResponseString(vDataElement, "TRN")

                    Array.Clear(vDataElement, 0, vDataElement.Length)
                Next
        End Select


Block_Exit:
        ' By this point the array is already empty after a normal loop. This clear matters mainly
        ' when an error interrupted an item partway through.
        Array.Clear(vDataElement, 0, vDataElement.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadTRNSegment")
        GoTo Block_Exit
    End Sub
    '****************************************************************************************
    Private Sub LoadPERSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.e0)
        '****************************************************************************************
        Dim vDataElement(9) As String
        On Error GoTo ErrorHandler

        ' Each case reads one PER node, and all cases fill the same nine positions. An unmatched
        ' cLoop leaves the array empty, so the check below emits nothing.
        Select Case cLoop
            Case eCurrentLoop.e2010A
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2010A.PER
                    vDataElement(1) = .ContactFunctionCode
                    vDataElement(2) = .ContactName
                    vDataElement(3) = .CommunicationNumberQualifier
                    vDataElement(4) = .CommunicationNumber
                    vDataElement(5) = .CommunicationNumber2Qualifier
                    vDataElement(6) = .CommunicationNumber2
                    vDataElement(7) = .CommunicationNumber3Qualifier
                    vDataElement(8) = .CommunicationNumber3
                    vDataElement(9) = .ContactInquiryReference
                End With
            ' e2010E picks its node by mi2000E and then mi2010E.
            Case eCurrentLoop.e2010E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).PER
                    vDataElement(1) = .ContactFunctionCode
                    vDataElement(2) = .ContactName
                    vDataElement(3) = .CommunicationNumberQualifier
                    vDataElement(4) = .CommunicationNumber
                    vDataElement(5) = .CommunicationNumber2Qualifier
                    vDataElement(6) = .CommunicationNumber2
                    vDataElement(7) = .CommunicationNumber3Qualifier
                    vDataElement(8) = .CommunicationNumber3
                    vDataElement(9) = .ContactInquiryReference
                End With
            ' e2010EA adds mi2010EA below the same e2010E path.
            Case eCurrentLoop.e2010EA
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).PER
                    vDataElement(1) = .ContactFunctionCode
                    vDataElement(2) = .ContactName
                    vDataElement(3) = .CommunicationNumberQualifier
                    vDataElement(4) = .CommunicationNumber
                    vDataElement(5) = .CommunicationNumber2Qualifier
                    vDataElement(6) = .CommunicationNumber2
                    vDataElement(7) = .CommunicationNumber3Qualifier
                    vDataElement(8) = .CommunicationNumber3
                    vDataElement(9) = .ContactInquiryReference
                End With
            ' e2010EB always takes item 1 of LOOP_2010EB under the current mi2010E entry.
            Case eCurrentLoop.e2010EB
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(1).PER
                    vDataElement(1) = .ContactFunctionCode
                    vDataElement(2) = .ContactName
                    vDataElement(3) = .CommunicationNumberQualifier
                    vDataElement(4) = .CommunicationNumber
                    vDataElement(5) = .CommunicationNumber2Qualifier
                    vDataElement(6) = .CommunicationNumber2
                    vDataElement(7) = .CommunicationNumber3Qualifier
                    vDataElement(8) = .CommunicationNumber3
                    vDataElement(9) = .ContactInquiryReference
                End With
            ' e2010FA uses item 1 of Loop_2010F and item 1 of LOOP_2010FA under the current
            ' mi2000F.
            Case eCurrentLoop.e2010FA
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).PER
                    vDataElement(1) = .ContactFunctionCode
                    vDataElement(2) = .ContactName
                    vDataElement(3) = .CommunicationNumberQualifier
                    vDataElement(4) = .CommunicationNumber
                    vDataElement(5) = .CommunicationNumber2Qualifier
                    vDataElement(6) = .CommunicationNumber2
                    vDataElement(7) = .CommunicationNumber3Qualifier
                    vDataElement(8) = .CommunicationNumber3
                    vDataElement(9) = .ContactInquiryReference
                End With
            ' e2010FB reads LOOP_2010FB as a single object without an item index, under item 1 of
            ' Loop_2010F.
            Case eCurrentLoop.e2010FB
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FB.PER
                    vDataElement(1) = .ContactFunctionCode
                    vDataElement(2) = .ContactName
                    vDataElement(3) = .CommunicationNumberQualifier
                    vDataElement(4) = .CommunicationNumber
                    vDataElement(5) = .CommunicationNumber2Qualifier
                    vDataElement(6) = .CommunicationNumber2
                    vDataElement(7) = .CommunicationNumber3Qualifier
                    vDataElement(8) = .CommunicationNumber3
                    vDataElement(9) = .ContactInquiryReference
                End With
        End Select

        ' miIndx is not a local variable here, so this loop overwrites its value for any other
        ' code that reads it.
        For miIndx = 2 To 9
            ' ContactFunctionCode alone does not trigger output. For example, "IC" with a phone
            ' number in position 4 emits a PER line, but "IC" with positions 2 to 9 all empty
            ' emits nothing.
            If Len(vDataElement(miIndx)) > 0 Then
                CreateResponseString(vDataElement, "PER")
                ' The loop stops at the first non-empty element, so at most one PER line is
                ' written per call.
                Exit For
            End If
        Next

Block_Exit:
        ' Clearing here also covers the error path, because ErrorHandler jumps back to this label.
        Array.Clear(vDataElement, 0, vDataElement.Length)
        mcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' The failure is reported under this method's name, and execution then returns to
        ' Block_Exit for cleanup and the re-raise call.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), "LoadPERSegment")
        GoTo Block_Exit
    End Sub

#End Region 'Functions

End Class
