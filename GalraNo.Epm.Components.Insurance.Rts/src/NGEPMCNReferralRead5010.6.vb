' Reads the SV2, SV3, TRN and PER segments out of the referral transaction held under batch item 1
' of mcRTCResp. Each loader fills a string array from slot 1 up and passes it, with its segment
' tag, to CreateResponseString. An eCurrentLoop argument picks which nested loop to read. From
' 2000A the path runs through 2000B and 2000C item 1, then deeper using the shared index fields
' mi2000E, mi2000F, mi2010E, mi2010EA and mi2010EB, which must already point at the current loop
' instances. Every loader uses the same error pattern: a failure jumps to LocalError, goes to
' mcMisc.MMErrorMsg with the class and method name, and falls into LocalExit, which clears the
' array and calls mcMisc.ReRaiseError on both the normal and the error path.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Insurance
Imports GalraNo.RT.Client
Imports GalraNo.RT.ErrorManager

Partial Friend Class NGEPMCNReferralRead5010
	Inherits NGEPMBase
    ''' <summary>
    ''' Only the e2000F loop is handled; any other cLoop value leaves bItemUsed False, so no SV2 is
    ''' written.
    ''' </summary>
    Private Sub LoadSV2Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)

        ' Eleven slots, 0 to 10; slot 0 is never filled and slots 7 to 9 stay Nothing, so the
        ' array handed on has gaps at those positions.
        Dim asData(10) As String
        Dim bItemUsed As Boolean
        Dim strTemp As String = String.Empty

        Dim mcSV2 As RT.TransactionsObject.SV2

        On Error GoTo LocalError
        Select Case cLoop

            Case eCurrentLoop.e2000F
                ' The transaction is cast to ReferralTransaction, then the path takes 2000C item
                ' 1, 2000E item mi2000E and 2000F item mi2000F; a failed cast or bad index ends up
                ' in LocalError.
                mcSV2 = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV2

                ' The whole segment hinges on the composite's ProductServiceId: if it is empty or
                ' Nothing (Len gives 0 for both), nothing is emitted even when price or quantity
                ' are present.
                If Len(mcSV2.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                    bItemUsed = True

                    ' Slot 1 takes the segment-level ProductServiceId, not the composite's one
                    ' tested above.
                    asData(1) = mcSV2.ProductServiceId   'RT_r100_Service_Code  '
                    ' The composite is built from eight pieces joined with colons, always keeping
                    ' all seven separators even for empty pieces; qualifier "Q" and id "123" with
                    ' nothing else give "Q:123::::::".
                    strTemp = mcSV2.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.ProductServiceId
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier1
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier2
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier3
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.ProcedureModifier4
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.Description
                    strTemp = strTemp & ":" & mcSV2.CompositeMedicalProcedureIdentifier.ProductServiceId2
                    asData(2) = strTemp
                    asData(3) = mcSV2.MonetaryAmount  'RT_r100_Unit_Price  '
                    asData(4) = mcSV2.UnitOrBasisForMeasurementCode  'RT_r100_Unit_Code  '
                    asData(5) = mcSV2.Quantity 'RT_r100_Current_Quantity
                    asData(6) = mcSV2.UnitRate  'RT_r100_Qty_To_Be_Billed
                    asData(10) = mcSV2.LevelOfCareCode 'RT_r100_Location
                End If
                mcSV2 = Nothing

        End Select

        ' The flag is set only inside the gate above, so an unmatched loop or an empty service id
        ' produces no output.
        If bItemUsed = True Then
            CreateResponseString(asData, "SV2")
        End If
LocalExit:

        ' Reached on success and after LocalError alike, so the buffer is cleared and ReRaiseError
        ' is called on both paths.
        Array.Clear(asData, 0, asData.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub


LocalError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV2Segment")
        GoTo LocalExit
    End Sub
    ''' <summary>
    ''' Same gate and the same eight-piece composite as LoadSV2Segment, but here the composite goes
    ''' to slot 1 and only the e2000F loop is read.
    ''' </summary>
    Private Sub LoadSV3Segment(Optional ByRef cLoop As eCurrentLoop = Nothing)

        ' Slots 1 to 6 are used; slot 3 is never set and stays Nothing.
        Dim asData(6) As String
        Dim bItemUsed As Boolean
        Dim strTemp As String = String.Empty

        Dim mcSV3 As RT.TransactionsObject.SV3

        On Error GoTo LocalError
        Select Case cLoop
        Case eCurrentLoop.e2000F
                mcSV3 = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).SV3

                If Len(mcSV3.CompositeMedicalProcedureIdentifier.ProductServiceId) > 0 Then
                    bItemUsed = True

                    strTemp = mcSV3.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.ProductServiceId
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier1
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier2
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier3
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.ProcedureModifier4
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.Description
                    strTemp = strTemp & ":" & mcSV3.CompositeMedicalProcedureIdentifier.ProductServiceId2
                    asData(1) = strTemp
                    asData(2) = mcSV3.MonetaryAmount
                    ' Unlike the composite, the oral cavity list drops empty codes: code 1 is
                    ' always taken, and codes 2 to 5 are appended only when their length is
                    ' nonzero (the Integer from Len converts to True). So "A", "", "C" give "A:C",
                    ' and later codes shift left instead of keeping their place.
                    strTemp = mcSV3.OralCavityDesignation.OralCavityDesignationCode
                    If Len(mcSV3.OralCavityDesignation.OralCavityDesignationCode2) Then
                        strTemp = strTemp & ":" & mcSV3.OralCavityDesignation.OralCavityDesignationCode2
                    End If
                    If Len(mcSV3.OralCavityDesignation.OralCavityDesignationCode3) Then
                        strTemp = strTemp & ":" & mcSV3.OralCavityDesignation.OralCavityDesignationCode3
                    End If
                    If Len(mcSV3.OralCavityDesignation.OralCavityDesignationCode4) Then
                        strTemp = strTemp & ":" & mcSV3.OralCavityDesignation.OralCavityDesignationCode4
                    End If
                    If Len(mcSV3.OralCavityDesignation.OralCavityDesignationCode5) Then
                        strTemp = strTemp & ":" & mcSV3.OralCavityDesignation.OralCavityDesignationCode5
                    End If
                    asData(4) = strTemp 'SV304, pieces 1-5
                    asData(5) = mcSV3.ProsthesisCrownOrInlayCode
                    asData(6) = mcSV3.Quantity
                End If
                mcSV3 = Nothing
        End Select

        If bItemUsed = True Then
            CreateResponseString(asData, "SV3")
        End If
LocalExit:
        Array.Clear(asData, 0, asData.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

LocalError:
        ' Passes Err with the runtime type name and method name, then returns to LocalExit so the
        ' array is still cleared.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadSV3Segment")
        GoTo LocalExit
    End Sub
    ''' <summary>
    ''' Emits one TRN per item in the chosen loop's TRN collection, in order from item 1; an empty
    ''' collection emits nothing. 2000C and 2000D always read item 1 of their loop, while 2000E and
    ''' 2000F use mi2000E and mi2000F. Any other cLoop value does nothing.
    ''' </summary>
    Private Sub LoadTRNSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)
        Dim asData(4) As String
        ' miIndx2 is a Short, so the loop bound and counter are limited to 32767.
        Dim miIndx2 As Short
        Dim mcTrn As RT.TransactionsObject.TRN
        On Error GoTo LocalError

        Select Case cLoop
        Case eCurrentLoop.e2000C

            ' The For bound is evaluated once, by walking the full path when the loop starts; the
            ' body walks the same path again for each item.
            For miIndx2 = 1 To CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
            .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).TRN.Count
                mcTrn = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).TRN.Item(miIndx2)
                asData(1) = mcTrn.TraceTypeCode
                asData(2) = mcTrn.ReferenceIdentification1
                asData(3) = mcTrn.OriginatingCompanyIdentifier
                asData(4) = mcTrn.ReferenceIdentification2
                mcTrn = Nothing
                ' Each item is emitted before the buffer is reset, so one call can write several
                ' TRN lines.
                CreateResponseString(asData, "TRN")
                Array.Clear(asData, 0, asData.Length)
            Next
        Case eCurrentLoop.e2000D

            ' Only the first 2000D instance is read, whatever its count.
            For miIndx2 = 1 To CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
            .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).TRN.Count
                mcTrn = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).TRN.Item(miIndx2)
                asData(1) = mcTrn.TraceTypeCode
                asData(2) = mcTrn.ReferenceIdentification1
                asData(3) = mcTrn.OriginatingCompanyIdentifier
                asData(4) = mcTrn.ReferenceIdentification2
                mcTrn = Nothing
                CreateResponseString(asData, "TRN")
                Array.Clear(asData, 0, asData.Length)
            Next
        Case eCurrentLoop.e2000E

            For miIndx2 = 1 To CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
            .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).TRN.Count
                mcTrn = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).TRN.Item(miIndx2)
                asData(1) = mcTrn.TraceTypeCode
                asData(2) = mcTrn.ReferenceIdentification1
                asData(3) = mcTrn.OriginatingCompanyIdentifier
                asData(4) = mcTrn.ReferenceIdentification2
                mcTrn = Nothing
                CreateResponseString(asData, "TRN")
                Array.Clear(asData, 0, asData.Length)
            Next
        Case eCurrentLoop.e2000F

            ' mi2000E and mi2000F together pick the instance, so the list belongs to the 2000F
            ' selected under the current 2000E.
            For miIndx2 = 1 To CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
            .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TRN.Count
                mcTrn = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).TRN.Item(miIndx2)
                asData(1) = mcTrn.TraceTypeCode
                asData(2) = mcTrn.ReferenceIdentification1
                asData(3) = mcTrn.OriginatingCompanyIdentifier
                asData(4) = mcTrn.ReferenceIdentification2
                mcTrn = Nothing
                CreateResponseString(asData, "TRN")
                Array.Clear(asData, 0, asData.Length)
            Next
        End Select

' On the normal path the per-item Clear has already emptied the array; this Clear matters when
' LocalError jumps out mid-loop.
LocalExit:
        Array.Clear(asData, 0, asData.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

LocalError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadTRNSegment")
        GoTo LocalExit
    End Sub
    ''' <summary>
    ''' Reads one PER from one of six contact loops into slots 1 to 9. 2010A hangs directly off
    ''' 2000A. 2010E, 2010EA and 2010EB are indexed by mi2010E, mi2010EA and mi2010EB under the
    ''' current 2000E. 2010FA and 2010FB sit under the current 2000F.
    ''' </summary>
    Private Sub LoadPERSegment(Optional ByRef cLoop As eCurrentLoop = Nothing)


        ' Slots 1 to 9 take the nine PER properties in order; slot 0 is unused. With an unmatched
        ' cLoop every slot stays Nothing and the check below emits nothing.
        Dim asData(9) As String

        Dim mcPer2010B As RT.TransactionsObject.PER
        Dim mcPer2010BA As RT.TransactionsObject.PER
        Dim mcPer2010BB As RT.TransactionsObject.PER
        Dim mcPer2010CA As RT.TransactionsObject.PER
        Dim mcPer2010CB As RT.TransactionsObject.PER
        Dim mcPer2010CD As RT.TransactionsObject.PER

        On Error GoTo LocalError

        Select Case cLoop

        Case eCurrentLoop.e2010A

                mcPer2010B = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2010A.PER
                asData(1) = mcPer2010B.ContactFunctionCode
                asData(2) = mcPer2010B.ContactName
                asData(3) = mcPer2010B.CommunicationNumberQualifier
                asData(4) = mcPer2010B.CommunicationNumber
                asData(5) = mcPer2010B.CommunicationNumber2Qualifier
                asData(6) = mcPer2010B.CommunicationNumber2
                asData(7) = mcPer2010B.CommunicationNumber3Qualifier
                asData(8) = mcPer2010B.CommunicationNumber3
                asData(9) = mcPer2010B.ContactInquiryReference
                mcPer2010B = Nothing
        Case eCurrentLoop.e2010E

                ' Both mi2000E and mi2010E must be valid for the current transaction, or the
                ' lookup goes to LocalError.
                mcPer2010BA = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).PER
                asData(1) = mcPer2010BA.ContactFunctionCode
                asData(2) = mcPer2010BA.ContactName
                asData(3) = mcPer2010BA.CommunicationNumberQualifier
                asData(4) = mcPer2010BA.CommunicationNumber
                asData(5) = mcPer2010BA.CommunicationNumber2Qualifier
                asData(6) = mcPer2010BA.CommunicationNumber2
                asData(7) = mcPer2010BA.CommunicationNumber3Qualifier
                asData(8) = mcPer2010BA.CommunicationNumber3
                asData(9) = mcPer2010BA.ContactInquiryReference
                mcPer2010BA = Nothing
        Case eCurrentLoop.e2010EA

                ' This branch and the next also depend on mi2010EA or mi2010EB, under the same
                ' 2010E instance.
                mcPer2010BB = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EA.Item(mi2010EA).PER
                asData(1) = mcPer2010BB.ContactFunctionCode
                asData(2) = mcPer2010BB.ContactName
                asData(3) = mcPer2010BB.CommunicationNumberQualifier
                asData(4) = mcPer2010BB.CommunicationNumber
                asData(5) = mcPer2010BB.CommunicationNumber2Qualifier
                asData(6) = mcPer2010BB.CommunicationNumber2
                asData(7) = mcPer2010BB.CommunicationNumber3Qualifier
                asData(8) = mcPer2010BB.CommunicationNumber3
                asData(9) = mcPer2010BB.ContactInquiryReference
                mcPer2010BB = Nothing
        Case eCurrentLoop.e2010EB

                mcPer2010CA = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2010E.Item(mi2010E).LOOP_2010EB.Item(mi2010EB).PER
                asData(1) = mcPer2010CA.ContactFunctionCode
                asData(2) = mcPer2010CA.ContactName
                asData(3) = mcPer2010CA.CommunicationNumberQualifier
                asData(4) = mcPer2010CA.CommunicationNumber
                asData(5) = mcPer2010CA.CommunicationNumber2Qualifier
                asData(6) = mcPer2010CA.CommunicationNumber2
                asData(7) = mcPer2010CA.CommunicationNumber3Qualifier
                asData(8) = mcPer2010CA.CommunicationNumber3
                asData(9) = mcPer2010CA.ContactInquiryReference
                mcPer2010CA = Nothing
        Case eCurrentLoop.e2010FA

                ' Only the first 2010F and first 2010FA instance are read here, whatever their
                ' counts.
                mcPer2010CB = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FA.Item(1).PER
                asData(1) = mcPer2010CB.ContactFunctionCode
                asData(2) = mcPer2010CB.ContactName
                asData(3) = mcPer2010CB.CommunicationNumberQualifier
                asData(4) = mcPer2010CB.CommunicationNumber
                asData(5) = mcPer2010CB.CommunicationNumber2Qualifier
                asData(6) = mcPer2010CB.CommunicationNumber2
                asData(7) = mcPer2010CB.CommunicationNumber3Qualifier
                asData(8) = mcPer2010CB.CommunicationNumber3
                asData(9) = mcPer2010CB.ContactInquiryReference
                mcPer2010CB = Nothing
        Case eCurrentLoop.e2010FB

                ' LOOP_2010FB is reached without an index, under 2010F item 1.
                mcPer2010CD = CType(mcRTCResp.NewReferralResponseBatch(1).Transaction(), RT.TransactionsObject.ReferralTransaction) _
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2010F.Item(1).LOOP_2010FB.PER
                asData(1) = mcPer2010CD.ContactFunctionCode
                asData(2) = mcPer2010CD.ContactName
                asData(3) = mcPer2010CD.CommunicationNumberQualifier
                asData(4) = mcPer2010CD.CommunicationNumber
                asData(5) = mcPer2010CD.CommunicationNumber2Qualifier
                asData(6) = mcPer2010CD.CommunicationNumber2
                asData(7) = mcPer2010CD.CommunicationNumber3Qualifier
                asData(8) = mcPer2010CD.CommunicationNumber3
                asData(9) = mcPer2010CD.ContactInquiryReference
                mcPer2010CD = Nothing
        End Select

        ' A PER is written only if some slot from 2 to 9 is non-empty; a contact function code
        ' alone is not enough. Exit For stops at the first hit, so the segment goes out at most
        ' once. miIndx is not declared locally, so this loop changes a value shared with the rest
        ' of the class.
        For miIndx = 2 To 9
            If Len(asData(miIndx)) > 0 Then
                CreateResponseString(asData, "PER")
                Exit For
            End If
        Next

LocalExit:
        ' Clears the buffer on both paths before ReRaiseError, matching the other loaders.
        Array.Clear(asData, 0, asData.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

LocalError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPERSegment")
        GoTo LocalExit
    End Sub

End Class
