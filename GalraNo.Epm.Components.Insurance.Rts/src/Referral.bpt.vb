' Copies segment fields from a referral response into per-segment string arrays and passes each
' array to CreateResponseString once the segment has content. Every Load method reads the first
' batch entry of mcRTCResp, cast to ReferralTransaction, and follows its nested loop objects down
' to the segment. The 2000E and 2000F paths pick their items with mi2000E and mi2000F, so the
' response and those indexes must be set before any of these methods run. LoadHCRSegment and
' LoadHSDSegment also store certification and visit-count values in fields. All methods share one
' error pattern that logs through mcMisc and always finishes at a common exit label.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.RT.Client


Partial Friend Class NGEPMCNReferralRead
    Inherits NGEPMBase

    ''' <summary>
    ''' Item index into Loop_2000E, used as given. Every 2000E and 2000F read depends on it, and so
    ''' does LoadUMSegment, which always takes the 2000F path.
    ''' </summary>
    Private mi2000E As Short
    ''' <summary>
    ''' Item index into Loop_2000F under the chosen 2000E item. It is used together with mi2000E by
    ''' each 2000F read and by LoadUMSegment.
    ''' </summary>
    Private mi2000F As Short
    ''' <summary>
    ''' Set only by LoadHCRSegment, and only in step with msCertificationNbr when the HCR reference
    ''' identification is non-empty. Otherwise it keeps whatever value it already held.
    ''' </summary>
    Private msActionCode As String
    Private msCertificationNbr As String
    ''' <summary>
    ''' Set to "VS" only by LoadHSDSegment when either HSD qualifier slot holds "VS". Nothing in
    ''' these methods clears it, so a value from an earlier HSD read carries forward.
    ''' </summary>
    Private msQuantityQualifier As String
    ''' <summary>
    ''' Visit count copied from the quantity that follows whichever qualifier held "VS". A blank
    ''' quantity leaves the earlier value in place.
    ''' </summary>
    Private msNbrVisits As String

    ''' <summary>
    ''' Each Load method reads NewReferralResponseBatch.Item(1).Transaction from this object and
    ''' casts it to ReferralTransaction. If that transaction is another type, CType raises an error,
    ''' which goes to the method's ErrHandler.
    ''' </summary>
    Private mcRTCResp As GalraNo.RT.Client.Transaction
    ''' <summary>
    ''' A class-level counter that every element scan shares. After a Load method returns, it holds
    ''' the position where that scan stopped, not a value local to one call.
    ''' </summary>
    Private miIndx As Short


    ''' <summary>
    ''' Reads birth date and gender from the DMG segment of the first 2010C, or of the first 2000D's
    ''' 2010D, both under the first 2000C item. With any other cLoop value, no fields are read and
    ''' nothing is emitted.
    ''' </summary>
    Private Sub LoadDMGSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        ' Slots 1 to 3 hold qualifier, birth date and gender in segment order, and slot 0 is never
        ' filled. Slots 4 to 9 stay unset and are passed along with the rest.
        Dim sElementValue(9) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2010C
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.DMG
                    sElementValue(1) = .DateTimePeriodFormatQualifier
                    sElementValue(2) = .BirthDate
                    sElementValue(3) = .Gender
                End With
            Case eCurrentLoop.e2010D
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.DMG
                    sElementValue(1) = .DateTimePeriodFormatQualifier
                    sElementValue(2) = .BirthDate
                    sElementValue(3) = .Gender
                End With
        End Select

        ' Only birth date and gender are checked, so a DMG with only a format qualifier is not
        ' emitted. For example, qualifier "D8" with blank date and gender produces no output.
        For miIndx = 2 To 3
            If Len(Trim(sElementValue(miIndx))) > 0 Then
                ' The whole array, including blank slots, goes to CreateResponseString, which
                ' receives the positions as segment element order. The call is made at most once
                ' because Exit For follows.
                CreateResponseString(sElementValue, "DMG")
                Exit For
            End If
        Next

' Reached on both the success path and the error path. The array is cleared and
' mcMisc.ReRaiseError is called in either case.
Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

' Logs the error with the class name and method name, then jumps back to Done so the shared
' cleanup still runs.
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDMGSegment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the HSD segment from the chosen 2000E item or its chosen 2000F item, captures any
    ''' visit count, and emits the segment if any element has content.
    ''' </summary>
    Private Sub LoadHSDSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(8) As String

        On Error GoTo ErrHandler

        Select Case cLoop

            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).HSD
                    sElementValue(1) = .QuantityQualifier
                    sElementValue(2) = .Quantity
                    sElementValue(3) = .UnitOrBasisForMeasurementCode
                    sElementValue(4) = .SampleSelectionModulus
                    sElementValue(5) = .TimePeriodQualifier
                    sElementValue(6) = .NumberOfPeriods
                    sElementValue(7) = .ShipDeliveryOrCalendarPatternCode
                    sElementValue(8) = .ShipDeliveryPatternTimeCode
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HSD
                    sElementValue(1) = .QuantityQualifier
                    sElementValue(2) = .Quantity
                    sElementValue(3) = .UnitOrBasisForMeasurementCode
                    sElementValue(4) = .SampleSelectionModulus
                    sElementValue(5) = .TimePeriodQualifier
                    sElementValue(6) = .NumberOfPeriods
                    sElementValue(7) = .ShipDeliveryOrCalendarPatternCode
                    sElementValue(8) = .ShipDeliveryPatternTimeCode
                End With
        End Select

        ' Slot 1 is checked first. Slot 5 is looked at only when slot 1 is not "VS". For example,
        ' slot 1 "DY" and slot 5 "VS" with slot 6 "4" set msNbrVisits to "4".
        If sElementValue(1) = "VS" Then
            msQuantityQualifier = "VS"
            ' Len used as a condition is true for any non-zero length, so any non-empty quantity
            ' is copied, even one that is not numeric.
            If Len(sElementValue(2)) Then msNbrVisits = sElementValue(2)
        ElseIf sElementValue(5) = "VS" Then
            msQuantityQualifier = "VS"
            If Len(sElementValue(6)) Then msNbrVisits = sElementValue(6)
        End If

        ' Code slots 1, 3, 5, 7 and 8 count as present when they are non-blank after trimming.
        ' Numeric slots 2, 4 and 6 count only when Val is above zero, so "0" or text such as "abc"
        ' does not trigger output. For example, "VS" in slot 1 emits the segment on the first
        ' pass.
        For miIndx = 1 To 8
            Select Case miIndx
                Case 1, 3, 5, 7, 8
                    If Len(Trim(sElementValue(miIndx))) > 0 Then
                        CreateResponseString(sElementValue, "HSD")
                        ' GoTo Done leaves the Select and the loop together, so the segment is
                        ' emitted at most once.
                        GoTo Done
                    End If

                ' This branch covers slots 2, 4 and 6, the quantity, modulus and period count.
                Case Else
                    If Val(sElementValue(miIndx)) > 0 Then
                        CreateResponseString(sElementValue, "HSD")
                        GoTo Done
                    End If
            End Select
        Next

Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHSDSegment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the UM segment of the chosen 2000F item whatever cLoop holds. The parameter is not
    ''' consulted, so mi2000E and mi2000F must both be valid on every call.
    ''' </summary>
    Private Sub LoadUMSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        ' Slots 1 to 4 are filled, and slots 5 to 10 stay unset but are still passed on.
        Dim sElementValue(10) As String, oC023 As C023

        On Error GoTo ErrHandler

        With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).UM
            sElementValue(1) = .RequestCategoryCode
            sElementValue(2) = .CertificationTypeCode
            sElementValue(3) = .ServiceTypeCode

            ' The composite location is taken as an object so its parts can be joined into one
            ' slot.
            oC023 = .HealthCareServiceLocationInformation
            ' The composite is written only when the facility code value is non-empty. For
            ' example, value "11" with qualifier "B" becomes "11:B", and an empty value leaves
            ' slot 4 blank even if a qualifier exists.
            If Len(oC023.FacilityCodeValue) > 0 Then
                sElementValue(4) = oC023.FacilityCodeValue & ":" & oC023.FacilityCodeQualifier
            End If
            ' Releases the local reference to the composite before the With block ends.
            oC023 = Nothing
        End With

        ' The scan covers all ten slots, but only slots 1 to 4 can hold text. The first non-blank
        ' one among them triggers the single emit.
        For miIndx = 1 To 10
            If Len(Trim(sElementValue(miIndx))) > 0 Then
                CreateResponseString(sElementValue, "UM")
                Exit For
            End If
        Next

Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadUMSegment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the HCR segment from the chosen 2000E or 2000F item, records the certification
    ''' details, and emits the segment if any slot is non-blank.
    ''' </summary>
    Private Sub LoadHCRSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(4) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).HCR
                    sElementValue(1) = .ActionCode
                    sElementValue(2) = .ReferenceIdentification
                    sElementValue(3) = .RejectReasonCode
                    sElementValue(4) = .YesNoConditionOrResponseCode
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HCR
                    sElementValue(1) = .ActionCode
                    sElementValue(2) = .ReferenceIdentification
                    sElementValue(3) = .RejectReasonCode
                    sElementValue(4) = .YesNoConditionOrResponseCode
                End With
        End Select

        ' The action code is stored only when a reference identification is present. An HCR that
        ' carries an action code but no certification number leaves both fields unchanged.
        If Len(sElementValue(2)) Then
            msActionCode = sElementValue(1)
            msCertificationNbr = sElementValue(2)
        End If
        ' All four slots are treated as text. A single non-blank one, such as a reject reason
        ' alone, is enough to emit.
        For miIndx = 1 To 4
            If Len(Trim(sElementValue(miIndx))) > 0 Then
                CreateResponseString(sElementValue, "HCR")
                Exit For
            End If
        Next

Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHCRSegment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the four CL1 admission and status codes from the chosen 2000E or 2000F item and emits
    ''' the segment when any of them is non-blank after trimming.
    ''' </summary>
    Private Sub LoadCL1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(4) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CL1
                    sElementValue(1) = .AdmissionTypeCode
                    sElementValue(2) = .AdmissionSourceCode
                    sElementValue(3) = .PatientStatusCode
                    sElementValue(4) = .NursingHomeResidentialStatusCode
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CL1
                    sElementValue(1) = .AdmissionTypeCode
                    sElementValue(2) = .AdmissionSourceCode
                    sElementValue(3) = .PatientStatusCode
                    sElementValue(4) = .NursingHomeResidentialStatusCode
                End With
        End Select

        For miIndx = 1 To 4
            If Len(Trim(sElementValue(miIndx))) > 0 Then
                CreateResponseString(sElementValue, "CL1")
                Exit For
            End If
        Next

Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCL1Segment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the ten CR1 elements from the chosen 2000E or 2000F item. Weight and quantity are
    ''' tested numerically and the rest as text.
    ''' </summary>
    Private Sub LoadCR1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(10) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR1
                    sElementValue(1) = .UnitOrBasisForMeasurementCode1
                    sElementValue(2) = .Weight
                    sElementValue(3) = .AmbulanceTransportCode
                    sElementValue(4) = .AmbulanceTransportReasonCode
                    sElementValue(5) = .UnitOrBasisForMeasurementCode2
                    sElementValue(6) = .Quantity
                    sElementValue(7) = .AddressInformation1
                    sElementValue(8) = .AddressInformation2
                    sElementValue(9) = .Description1
                    sElementValue(10) = .Description2
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR1
                    sElementValue(1) = .UnitOrBasisForMeasurementCode1
                    sElementValue(2) = .Weight
                    sElementValue(3) = .AmbulanceTransportCode
                    sElementValue(4) = .AmbulanceTransportReasonCode
                    sElementValue(5) = .UnitOrBasisForMeasurementCode2
                    sElementValue(6) = .Quantity
                    sElementValue(7) = .AddressInformation1
                    sElementValue(8) = .AddressInformation2
                    sElementValue(9) = .Description1
                    sElementValue(10) = .Description2
                End With
        End Select

        ' Slots 2 and 6 count only when Val is above zero, and every other slot counts when
        ' non-blank. For example, weight "0" with all else blank is not emitted, while weight
        ' "150" is emitted.
        For miIndx = 1 To 10
            Select Case miIndx
                Case 2, 6
                    If Val(sElementValue(miIndx)) > 0 Then
                        CreateResponseString(sElementValue, "CR1")
                        GoTo Done
                    End If
                Case Else
                    If Len(Trim(sElementValue(miIndx))) > 0 Then
                        CreateResponseString(sElementValue, "CR1")
                        GoTo Done
                    End If
            End Select
        Next

Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR1Segment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the twelve CR2 elements from the chosen 2000E or 2000F item and emits the segment when
    ''' any of them is present, by the mixed numeric and text rule below.
    ''' </summary>
    Private Sub LoadCR2Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(12) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR2
                    sElementValue(1) = .Count
                    sElementValue(2) = .Quantity1
                    sElementValue(3) = .SubluxationLevelCode1
                    sElementValue(4) = .SubluxationLevelCode2
                    sElementValue(5) = .UnitOrBasisForMeasurementCode
                    sElementValue(6) = .Quantity2
                    sElementValue(7) = .Quantity3
                    sElementValue(8) = .NatureOfConditionCode
                    sElementValue(9) = .YesNoConditionOrResponseCode1
                    sElementValue(10) = .Description1
                    sElementValue(11) = .Description2
                    sElementValue(12) = .YesNoConditionOrResponseCode2
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR2
                    sElementValue(1) = .Count
                    sElementValue(2) = .Quantity1
                    sElementValue(3) = .SubluxationLevelCode1
                    sElementValue(4) = .SubluxationLevelCode2
                    sElementValue(5) = .UnitOrBasisForMeasurementCode
                    sElementValue(6) = .Quantity2
                    sElementValue(7) = .Quantity3
                    sElementValue(8) = .NatureOfConditionCode
                    sElementValue(9) = .YesNoConditionOrResponseCode1
                    sElementValue(10) = .Description1
                    sElementValue(11) = .Description2
                    sElementValue(12) = .YesNoConditionOrResponseCode2
                End With
        End Select

        For miIndx = 1 To 12
            Select Case miIndx
                ' Count and the three quantities are numeric slots. For example, count "0" with
                ' quantity "3" in slot 6 emits the segment when the scan reaches slot 6.
                Case 1, 2, 6, 7
                    If Val(sElementValue(miIndx)) > 0 Then
                        CreateResponseString(sElementValue, "CR2")
                        GoTo Done
                    End If
                Case Else
                    If Len(Trim(sElementValue(miIndx))) > 0 Then
                        CreateResponseString(sElementValue, "CR2")
                        GoTo Done
                    End If
            End Select
        Next

Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR2Segment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the eighteen CR5 elements from the chosen 2000E or 2000F item and emits them once if
    ''' the scan finds any present value.
    ''' </summary>
    Private Sub LoadCR5Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(18) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR5
                    sElementValue(1) = .CertificationTypeCode
                    sElementValue(2) = .Quantity1
                    sElementValue(3) = .OxygenEquipmentTypeCode1
                    sElementValue(4) = .OxygenEquipmentTypeCode2
                    sElementValue(5) = .Description1
                    sElementValue(6) = .Quantity2
                    sElementValue(7) = .Quantity3
                    sElementValue(8) = .Quantity4
                    sElementValue(9) = .Description2
                    sElementValue(10) = .Quantity5
                    sElementValue(11) = .Quantity6
                    sElementValue(12) = .OxygenTestConditionCode
                    sElementValue(13) = .OxygenTestFindingsCode1
                    sElementValue(14) = .OxygenTestFindingsCode2
                    sElementValue(15) = .OxygenTestFindingsCode3
                    sElementValue(16) = .Quantity7
                    sElementValue(17) = .OxygenDeliverySystemCode
                    sElementValue(18) = .OxygenEquipmentTypeCode3
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR5
                    sElementValue(1) = .CertificationTypeCode
                    sElementValue(2) = .Quantity1
                    sElementValue(3) = .OxygenEquipmentTypeCode1
                    sElementValue(4) = .OxygenEquipmentTypeCode2
                    sElementValue(5) = .Description1
                    sElementValue(6) = .Quantity2
                    sElementValue(7) = .Quantity3
                    sElementValue(8) = .Quantity4
                    sElementValue(9) = .Description2
                    sElementValue(10) = .Quantity5
                    sElementValue(11) = .Quantity6
                    sElementValue(12) = .OxygenTestConditionCode
                    sElementValue(13) = .OxygenTestFindingsCode1
                    sElementValue(14) = .OxygenTestFindingsCode2
                    sElementValue(15) = .OxygenTestFindingsCode3
                    sElementValue(16) = .Quantity7
                    sElementValue(17) = .OxygenDeliverySystemCode
                    sElementValue(18) = .OxygenEquipmentTypeCode3
                End With
        End Select

        For miIndx = 1 To 18
            Select Case miIndx
                ' These seven slots are the quantities, and each counts only when Val is above
                ' zero. Codes and descriptions count when non-blank. For example, slot 10 "2.5"
                ' gives Val 2.5 and triggers the emit.
                Case 2, 6, 7, 8, 10, 11, 16
                    If Val(sElementValue(miIndx)) > 0 Then
                        CreateResponseString(sElementValue, "CR5")
                        GoTo Done
                    End If
                Case Else
                    If Len(Trim(sElementValue(miIndx))) > 0 Then
                        CreateResponseString(sElementValue, "CR5")
                        GoTo Done
                    End If
            End Select
        Next
Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR5Segment")
        GoTo Done

    End Sub

    ''' <summary>
    ''' Reads the twenty-one CR6 elements, mostly dates and codes, from the chosen 2000E or 2000F
    ''' item. Every slot is tested as text.
    ''' </summary>
    Private Sub LoadCR6Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.None)

        Dim sElementValue(21) As String

        On Error GoTo ErrHandler

        Select Case cLoop
            Case eCurrentLoop.e2000E
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR6
                    sElementValue(1) = .PrognosisCode
                    sElementValue(2) = .Date1
                    sElementValue(3) = .DateTimePeriodFormatQualifier1
                    sElementValue(4) = .DateTimePeriod1
                    sElementValue(5) = .Date2
                    sElementValue(6) = .YesNoConditionOrResponseCode1
                    sElementValue(7) = .YesNoConditionOrResponseCode2
                    sElementValue(8) = .CertificationTypeCode
                    sElementValue(9) = .Date3
                    sElementValue(10) = .ProductServiceIdQualifier
                    sElementValue(11) = .MedicalCodeValue
                    sElementValue(12) = .Date4
                    sElementValue(13) = .Date5
                    sElementValue(14) = .Date6
                    sElementValue(15) = .DateTimePeriodFormatQualifier2
                    sElementValue(16) = .DateTimePeriod2
                    sElementValue(17) = .PatientLocationCode
                    sElementValue(18) = .Date7
                    sElementValue(19) = .Date8
                    sElementValue(20) = .Date9
                    sElementValue(21) = .Date10
                End With

            Case eCurrentLoop.e2000F
                With CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR6
                    sElementValue(1) = .PrognosisCode
                    sElementValue(2) = .Date1
                    sElementValue(3) = .DateTimePeriodFormatQualifier1
                    sElementValue(4) = .DateTimePeriod1
                    sElementValue(5) = .Date2
                    sElementValue(6) = .YesNoConditionOrResponseCode1
                    sElementValue(7) = .YesNoConditionOrResponseCode2
                    sElementValue(8) = .CertificationTypeCode
                    sElementValue(9) = .Date3
                    sElementValue(10) = .ProductServiceIdQualifier
                    sElementValue(11) = .MedicalCodeValue
                    sElementValue(12) = .Date4
                    sElementValue(13) = .Date5
                    sElementValue(14) = .Date6
                    sElementValue(15) = .DateTimePeriodFormatQualifier2
                    sElementValue(16) = .DateTimePeriod2
                    sElementValue(17) = .PatientLocationCode
                    sElementValue(18) = .Date7
                    sElementValue(19) = .Date8
                    sElementValue(20) = .Date9
                    sElementValue(21) = .Date10
                End With
        End Select

        ' A date such as "00000000" still counts as present here because only trimmed length is
        ' tested, not the value.
        For miIndx = 1 To 21
            If Len(Trim(sElementValue(miIndx))) > 0 Then
                CreateResponseString(sElementValue, "CR6")
                Exit For
            End If
        Next
Done:
        Array.Clear(sElementValue, 0, sElementValue.Length)
        Call mcMisc.ReRaiseError()
        Exit Sub

' Same cleanup route as the other methods: the error is logged under this method's name, then Done
' clears the array and calls mcMisc.ReRaiseError.
ErrHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR6Segment")
        GoTo Done

    End Sub

End Class
