' Reads segment data from the first transaction of a referral response batch held in mcRTCResp,
' walking the nested loop tree down to the items chosen by the class-level indices mi2000C through
' mi2000G. Each Load…Segment method picks a branch by its cLoop argument and copies the segment's
' properties into a 1-based string array in element order. It hands the array and its segment tag
' to CreateResponseString only when at least one slot passes a data test. Callers must set the
' loop indices before calling, because every branch indexes the collections with them. Errors go
' to mcMisc.MMErrorMsg, and each method then leaves through a cleanup label that also calls
' mcMisc.ReRaiseError.
#Region " Imports "

Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Base

#End Region

Partial Friend Class NGEPMCVReferralRead5010
    Inherits NGEPMBase

#Region " Class Level Variables "


    'Loop 2000C
    'Loop 2000D
    'Loop 2000E
    'Loop 2000F
    'Loop 2000G

#End Region

    ''' <summary>
    ''' Fills slots 1 to 3 from the DMG object of either the 2010C loop under the current 2000C item
    ''' or the 2010D loop under the current 2000D item. Any other cLoop value matches no Case,
    ''' leaves every slot empty, and writes nothing.
    ''' </summary>
    Private Sub LoadDMGSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        ' Index 0 is unused. Slots 1 to 3 take the format qualifier, birth date and gender, and
        ' slots 4 to 9 stay empty in the array passed on.
        Dim sElements(9) As String

        ' Any runtime error, including a failed lookup in the nested loop collections, jumps to
        ' ErrorHandler.
        On Error GoTo ErrorHandler

        Select Case cLoop
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2010C
                ' Only batch item 1 is read, and mi2000C must already point at the wanted 2000C
                ' entry.
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.DMG
                    sElements(1) = .DateTimePeriodFormatQualifier
                    sElements(2) = .BirthDate : sElements(3) = .Gender
                End With
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2010D
                ' This path also needs mi2000D to select an existing 2000D item under the current
                ' 2000C item.
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.DMG
                    sElements(1) = .DateTimePeriodFormatQualifier
                    sElements(2) = .BirthDate
                    sElements(3) = .Gender
                End With
        End Select

        ' Only birth date and gender decide whether output happens, so a qualifier with both of
        ' them blank writes nothing. The first non-blank one sends the whole array once and stops
        ' the scan. mIndx is not declared in this method, so the scan overwrites a variable shared
        ' beyond it.
        For mIndx = 2 To 3
            If Len(Trim(sElements(mIndx))) > 0 Then
                Call CreateResponseString(sElements, "DMG")
                Exit For
            End If
        Next

' Reached both after a normal finish and from ErrorHandler, so the buffer is cleared and
' mcMisc.ReRaiseError is called on either path.
CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        ' Reports the error with the class type name and this method's name, then joins the shared
        ' exit instead of returning directly.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDMGSegment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the HSD segment from the 2000E, 2000F or 2000G item selected by the current indices.
    ''' All three branches read the same eight properties, so the slot order is the same whichever
    ''' loop supplies them.
    ''' </summary>
    Private Sub LoadHSDSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        'HSDShipDeliveryOrCalendarPatternCode
        'HSDShipDeliveryPatternTimeCode
        Dim sElements(8) As String

        On Error GoTo ErrorHandler

Select Case cLoop
Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HSD
                sElements(1) = .QuantityQualifier
                sElements(2) = .Quantity
                sElements(3) = .UnitOrBasisForMeasurementCode
                sElements(4) = .SampleSelectionModulus
                sElements(5) = .TimePeriodQualifier
                sElements(6) = .NumberOfPeriods
                sElements(7) = .ShipDeliveryOrCalendarPatternCode
                sElements(8) = .ShipDeliveryPatternTimeCode
            End With

Case NGEPMCVReferralRead5010.eCurrentLoop.e2000F
            ' Reaches the 2000F item through the current 2000E item, so mi2000E and mi2000F must
            ' both be valid here.
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HSD
                sElements(1) = .QuantityQualifier
                sElements(2) = .Quantity
                sElements(3) = .UnitOrBasisForMeasurementCode
                sElements(4) = .SampleSelectionModulus
                sElements(5) = .TimePeriodQualifier
                sElements(6) = .NumberOfPeriods
                sElements(7) = .ShipDeliveryOrCalendarPatternCode
                sElements(8) = .ShipDeliveryPatternTimeCode
            End With

Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
            ' The 2000G path needs mi2000C, mi2000E, mi2000F and mi2000G all pointing at existing
            ' items.
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HSD
                sElements(1) = .QuantityQualifier
                sElements(2) = .Quantity
                sElements(3) = .UnitOrBasisForMeasurementCode
                sElements(4) = .SampleSelectionModulus
                sElements(5) = .TimePeriodQualifier
                sElements(6) = .NumberOfPeriods
                sElements(7) = .ShipDeliveryOrCalendarPatternCode
                sElements(8) = .ShipDeliveryPatternTimeCode
            End With

End Select

        ' Slots 1, 3, 5, 7 and 8 count as data when non-blank, while slots 2, 4 and 6 count only
        ' when Val gives a positive number. So Quantity "0" with every other slot blank writes
        ' nothing, while "2.5" gives Val 2.5 and writes the segment. Text such as "abc" gives Val
        ' 0 and does not trigger output.
        For mIndx = 1 To 8
            Select Case mIndx
                Case 1, 3, 5, 7, 8
                    If Len(Trim(sElements(mIndx))) > 0 Then
                        Call CreateResponseString(sElements, "HSD")
                        Exit For
                    End If
                Case Else
                    If Val(sElements(mIndx)) > 0 Then
                        Call CreateResponseString(sElements, "HSD")
                        Exit For
                    End If
            End Select
        Next

CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHSDSegment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the UM segment from the 2000E, 2000F or 2000G item. Only slots 1 to 4 and 6 are ever
    ''' filled, so slot 5 and slots 7 to 10 stay empty in the array passed on.
    ''' </summary>
    Private Sub LoadUMSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sElements(10) As String

        On Error GoTo ErrorHandler

Select Case cLoop
Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).UM
                sElements(1) = .RequestCategoryCode
                sElements(2) = .CertificationTypeCode
                sElements(3) = .ServiceTypeCode
                 ' Slot 4 is a composite: the facility code value, then a colon and the qualifier
                 ' only when the qualifier is non-empty. Value "V1" with qualifier "Q" gives
                 ' "V1:Q", and an empty qualifier leaves "V1". An empty value with qualifier "Q"
                 ' gives ":Q".
                 sElements(4) = .HealthCareServiceLocationInformation.FacilityCodeValue
                 If Len(.HealthCareServiceLocationInformation.FacilityCodeQualifier) <> 0 Then
                         sElements(4) = sElements(4) & ":" & .HealthCareServiceLocationInformation.FacilityCodeQualifier
                 End If
                sElements(6) = .LevelOfServiceCode

            End With

Case NGEPMCVReferralRead5010.eCurrentLoop.e2000F
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).UM
                sElements(1) = .RequestCategoryCode
                sElements(2) = .CertificationTypeCode
                sElements(3) = .ServiceTypeCode
                ' Same composite rule as the 2000E branch, applied to the 2000F item's location
                ' information.
                sElements(4) = .HealthCareServiceLocationInformation.FacilityCodeValue
                If Len(.HealthCareServiceLocationInformation.FacilityCodeQualifier) <> 0 Then
                    sElements(4) = sElements(4) & ":" & .HealthCareServiceLocationInformation.FacilityCodeQualifier
                End If
                sElements(6) = .LevelOfServiceCode
            End With

Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).UM
                sElements(1) = .RequestCategoryCode
                sElements(2) = .CertificationTypeCode
                sElements(3) = .ServiceTypeCode
                sElements(4) = .HealthCareServiceLocationInformation.FacilityCodeValue
                If Len(.HealthCareServiceLocationInformation.FacilityCodeQualifier) <> 0 Then
                    sElements(4) = sElements(4) & ":" & .HealthCareServiceLocationInformation.FacilityCodeQualifier
                End If
                sElements(6) = .LevelOfServiceCode
            End With

End Select

        ' Each slot needs only non-blank text, so the first filled slot emits the segment. Under
        ' the composite rule, a lone facility qualifier still counts as data.
        For mIndx = 1 To 10
            If Len(Trim(sElements(mIndx))) > 0 Then
                Call CreateResponseString(sElements, "UM")
                Exit For
            End If
        Next

CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadUMSegment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the HCR segment. The 2000E and 2000F branches join the IndustryCode list into slot 3,
    ''' while the 2000G branch stores RejectReasonCode there instead.
    ''' </summary>
    Private Sub LoadHCRSegment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sElements(4) As String

        On Error GoTo ErrorHandler

        ' Local counter for the IndustryCode join, kept apart from the shared mIndx.
        Dim i as Integer

Select Case cLoop
Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HCR
                sElements(1) = .ActionCode
                sElements(2) = .ReferenceIdentification

                ' IndustryCode is read zero-based while i runs from 1, so entries 0 to Count-1 are
                ' taken in order. While slot 3 is still empty an entry is stored bare; after that
                ' each entry is prefixed with a colon, so codes "A" and "B" give "A:B". An empty
                ' leading entry is absorbed, so ("", "B") gives "B". A Count of 0 skips the loop
                ' and leaves slot 3 empty.
                For i = 1 To .IndustryCode.Count
                 If Len(sElements(3)) = 0 Then
                  sElements(3) = .IndustryCode(i - 1)
                 else
                  sElements(3) = sElements(3) & ":" & .IndustryCode(i - 1)
                 end if
                Next
                sElements(4) = .YesNoConditionOrResponseCode
            End With

Case NGEPMCVReferralRead5010.eCurrentLoop.e2000F
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HCR
                sElements(1) = .ActionCode
                sElements(2) = .ReferenceIdentification

                ' Same join as the 2000E branch, reading the 2000F item's IndustryCode list.
                For i = 1 To .IndustryCode.Count
                 If Len(sElements(3)) = 0 Then
                  sElements(3) = .IndustryCode(i - 1)
                 else
                  sElements(3) = sElements(3) & ":" & .IndustryCode(i - 1)
                 end if
                Next
                sElements(4) = .YesNoConditionOrResponseCode
            End With

Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
            With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HCR
                sElements(1) = .ActionCode
                sElements(2) = .ReferenceIdentification
                ' This branch stores one reject reason code rather than a joined list.
                sElements(3) = .RejectReasonCode
                sElements(4) = .YesNoConditionOrResponseCode
            End With

End Select

        ' The segment is written once if any of the four slots holds non-blank text.
        For mIndx = 1 To 4
            If Len(Trim(sElements(mIndx))) > 0 Then
                Call CreateResponseString(sElements, "HCR")
                Exit For
            End If
        Next

CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHCRSegment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the CL1 segment from the 2000E or 2000G item only. A cLoop of 2000F, or any other
    ''' value, fills nothing, so the scan finds no data and no segment is written.
    ''' </summary>
    Private Sub LoadCL1Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sElements(4) As String

        On Error GoTo ErrorHandler

        Select Case cLoop
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CL1

                    sElements(1) = .AdmissionTypeCode
                    sElements(2) = .AdmissionSourceCode
                    sElements(3) = .PatientStatusCode
                    sElements(4) = .NursingHomeResidentialStatusCode
                End With
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CL1
                    sElements(1) = .AdmissionTypeCode
                    sElements(2) = .AdmissionSourceCode
                    sElements(3) = .PatientStatusCode
                    sElements(4) = .NursingHomeResidentialStatusCode
                End With
        End Select

        ' Any one of the four codes being non-blank is enough to emit the segment.
        For mIndx = 1 To 4
            If Len(Trim(sElements(mIndx))) > 0 Then
                Call CreateResponseString(sElements, "CL1")
                Exit For
            End If
        Next

CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCL1Segment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the CR1 segment from the 2000E or 2000G item into ten slots in element order. A 2000F
    ''' value is not handled and yields no output.
    ''' </summary>
    Private Sub LoadCR1Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sElements(10) As String

        On Error GoTo ErrorHandler

        Select Case cLoop
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR1
                    sElements(1) = .UnitOrBasisForMeasurementCode1
                    sElements(2) = .Weight
                    sElements(3) = .AmbulanceTransportCode
                    sElements(4) = .AmbulanceTransportReasonCode
                    sElements(5) = .UnitOrBasisForMeasurementCode2
                    ' Quantity is copied only when its Val is positive, so "0", blank or
                    ' non-numeric text leaves slot 6 empty in the array.
                    If Val(.Quantity) > 0 Then sElements(6) = .Quantity
                    sElements(7) = .AddressInformation1
                    sElements(8) = .AddressInformation2
                    sElements(9) = .Description1
                    sElements(10) = .Description2
                End With
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR1
                    sElements(1) = .UnitOrBasisForMeasurementCode1
                    sElements(2) = .Weight
                    sElements(3) = .AmbulanceTransportCode
                    sElements(4) = .AmbulanceTransportReasonCode
                    sElements(5) = .UnitOrBasisForMeasurementCode2
                    If Val(.Quantity) > 0 Then sElements(6) = .Quantity
                    sElements(7) = .AddressInformation1
                    sElements(8) = .AddressInformation2
                    sElements(9) = .Description1
                    sElements(10) = .Description2
                End With
        End Select

        ' Weight in slot 2 and quantity in slot 6 trigger output only when numerically positive,
        ' and the other slots trigger when non-blank. A weight of "0" alone therefore writes
        ' nothing, but it still travels in slot 2 if another slot triggers the call.
        For mIndx = 1 To 10
            Select Case mIndx
                Case 2, 6
                    If Val(sElements(mIndx)) > 0 Then
                        Call CreateResponseString(sElements, "CR1")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(sElements(mIndx))) > 0 Then
                        Call CreateResponseString(sElements, "CR1")
                        Exit For
                    End If
            End Select
        Next

CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR1Segment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the CR2 segment from the 2000E or 2000G item into twelve slots in element order.
    ''' Other cLoop values produce nothing.
    ''' </summary>
    Private Sub LoadCR2Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sElements(12) As String

        On Error GoTo ErrorHandler

        Select Case cLoop
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR2
                    ' Count and the quantities go into the same String slots as the codes. Option
                    ' Strict Off lets them be assigned without explicit conversion, whatever their
                    ' declared type.
                    sElements(1) = .Count
                    sElements(2) = .Quantity1
                    sElements(3) = .SubluxationLevelCode1
                    sElements(4) = .SubluxationLevelCode2
                    sElements(5) = .UnitOrBasisForMeasurementCode
                    sElements(6) = .Quantity2
                    sElements(7) = .Quantity3
                    sElements(8) = .NatureOfConditionCode
                    sElements(9) = .YesNoConditionOrResponseCode1
                    sElements(10) = .Description1
                    sElements(11) = .Description2
                    sElements(12) = .YesNoConditionOrResponseCode2
                End With
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR2
                    sElements(1) = .Count
                    sElements(2) = .Quantity1
                    sElements(3) = .SubluxationLevelCode1
                    sElements(4) = .SubluxationLevelCode2
                    sElements(5) = .UnitOrBasisForMeasurementCode
                    sElements(6) = .Quantity2
                    sElements(7) = .Quantity3
                    sElements(8) = .NatureOfConditionCode
                    sElements(9) = .YesNoConditionOrResponseCode1
                    sElements(10) = .Description1
                    sElements(11) = .Description2
                    sElements(12) = .YesNoConditionOrResponseCode2
                End With
        End Select

        ' Slots 1, 2, 6 and 7 hold the count and quantities and trigger output only when Val is
        ' positive. The other slots trigger when non-blank. A count of "0" and Quantity1 of "0"
        ' with everything else blank writes no CR2.
        For mIndx = 1 To 12
            Select Case mIndx
                Case 1, 2, 6, 7
                    If Val(sElements(mIndx)) > 0 Then
                        Call CreateResponseString(sElements, "CR2")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(sElements(mIndx))) > 0 Then
                        Call CreateResponseString(sElements, "CR2")
                        Exit For
                    End If
            End Select
        Next

CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR2Segment")
        GoTo CleanUp
    End Sub

    ''' <summary>
    ''' Builds the CR5 segment from the 2000E or 2000G item into eighteen slots in element order.
    ''' Other cLoop values produce nothing.
    ''' </summary>
    Private Sub LoadCR5Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim sElements(18) As String

        On Error GoTo ErrorHandler

        Select Case cLoop
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000E
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR5
                    sElements(1) = .CertificationTypeCode
                    sElements(2) = .Quantity1
                    sElements(3) = .OxygenEquipmentTypeCode1
                    sElements(4) = .OxygenEquipmentTypeCode2
                    sElements(5) = .Description1
                    sElements(6) = .Quantity2
                    sElements(7) = .Quantity3
                    sElements(8) = .Quantity4
                    sElements(9) = .Description2
                    sElements(10) = .Quantity5
                    sElements(11) = .Quantity6
                    sElements(12) = .OxygenTestConditionCode
                    sElements(13) = .OxygenTestFindingsCode1
                    sElements(14) = .OxygenTestFindingsCode2
                    sElements(15) = .OxygenTestFindingsCode3
                    sElements(16) = .Quantity7
                    sElements(17) = .OxygenDeliverySystemCode
                    sElements(18) = .OxygenEquipmentTypeCode3
                End With
            Case NGEPMCVReferralRead5010.eCurrentLoop.e2000G
                With CType(mcRTCResp.ViewReferralResponseBatch.Item(1).Transaction, RT.TransactionsObject.ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR5
                    sElements(1) = .CertificationTypeCode
                    sElements(2) = .Quantity1
                    sElements(3) = .OxygenEquipmentTypeCode1
                    sElements(4) = .OxygenEquipmentTypeCode2
                    sElements(5) = .Description1
                    sElements(6) = .Quantity2
                    sElements(7) = .Quantity3
                    sElements(8) = .Quantity4
                    sElements(9) = .Description2
                    sElements(10) = .Quantity5
                    sElements(11) = .Quantity6
                    sElements(12) = .OxygenTestConditionCode
                    sElements(13) = .OxygenTestFindingsCode1
                    sElements(14) = .OxygenTestFindingsCode2
                    sElements(15) = .OxygenTestFindingsCode3
                    sElements(16) = .Quantity7
                    sElements(17) = .OxygenDeliverySystemCode
                    sElements(18) = .OxygenEquipmentTypeCode3
                End With
        End Select

        ' The seven quantity slots (2, 6, 7, 8, 10, 11 and 16) count only when Val is positive,
        ' while codes and descriptions count when non-blank. The first slot that passes its test
        ' sends the whole array, so zero quantities still travel with it once any other slot
        ' triggers.
        For mIndx = 1 To 18
            Select Case mIndx
                Case 2, 6, 7, 8, 10, 11, 16
                    If Val(sElements(mIndx)) > 0 Then
                        Call CreateResponseString(sElements, "CR5")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(sElements(mIndx))) > 0 Then
                        Call CreateResponseString(sElements, "CR5")
                        Exit For
                    End If
            End Select
        Next

' Shared exit, reached after success and after ErrorHandler alike, so ReRaiseError runs on both
' paths.
CleanUp:
        System.Array.Clear(sElements, 0, sElements.Length)
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        ' Tags the report with this method's name before falling through to the shared exit.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR5Segment")
        GoTo CleanUp
    End Sub

End Class
