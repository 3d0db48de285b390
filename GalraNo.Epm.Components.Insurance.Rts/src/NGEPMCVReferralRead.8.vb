' Turns segments of a referral response into response strings. Each Load…Segment method reads one
' segment from the transaction at index 1 of mcRTCResp's ViewReferralResponseBatch and copies its
' elements into a string array, using slot 1 onward so slot numbers match element positions. It
' then calls CreateResponseString once with that array and the segment tag, but only if at least
' one element carries data. The caller chooses the loop to read from through cLoop, and must first
' set the indexes mi2000C, mi2000D, mi2000E, mi2000F and mi2000G to the current item of each
' nested loop; the counter mIndx is declared outside these methods and is overwritten by each
' call.
Option Strict Off
Option Explicit On

Imports GalraNo.RT.TransactionsObject
Imports GalraNo.RT.Client

Partial Friend Class NGEPMCVReferralRead
	Inherits GalraNo.Epm.Base.NGEPMBase
	
    ''' <summary>
    ''' Reads DMG from the current 2010C loop, or for e2010D from the 2010D loop under the mi2000D
    ''' item. Any other cLoop value, including the default 0, fills nothing, so no DMG is written.
    ''' cLoop is never reassigned here despite being ByRef.
    ''' </summary>
    Private Sub LoadDMGSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        ' Upper bound 9 gives ten slots, of which only slots 1 to 3 are filled. Slot 0 and slots 4
        ' to 9 reach CreateResponseString empty.
        Dim vaSplit(9) As String
        On Error GoTo MMErrorHandler

        Dim mc2010C As DMG
        Dim mc2010D As DMG

        Select Case cLoop

            Case eCurrentLoop.e2010C

                ' Walks from batch item 1 down to the mi2000C item of loop 2000C. A missing loop
                ' or an out-of-range index raises an error, which jumps to MMErrorHandler before
                ' anything is written.
                mc2010C = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2010C.DMG, DMG)
                vaSplit.SetValue(mc2010C.DateTimePeriodFormatQualifier, 1)
                vaSplit.SetValue(mc2010C.BirthDate, 2)  'this field is required, but sometimes providers don't send it, 6-17-2010
                vaSplit.SetValue(mc2010C.Gender, 3)
                mc2010C = Nothing

            Case eCurrentLoop.e2010D

                ' Same path as the 2010C case plus the mi2000D item of loop 2000D, so both indexes
                ' must be current.
                mc2010D = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000D.Item(mi2000D).Loop_2010D.DMG, DMG)

                vaSplit.SetValue(mc2010D.DateTimePeriodFormatQualifier, 1)
                vaSplit.SetValue(mc2010D.BirthDate, 2) 'NOTE: Some versions of 270/271 Result Notifications did not have the Birth info as Required 5-26-2010
                vaSplit.SetValue(mc2010D.Gender, 3)
                mc2010D = Nothing

        End Select

        'Following the "Telcordia Technologies 270/271 Data Collection Form for Eligibility (IH10)" DMG02 may be blank
        ' but DMG03 (BirthDate) & DMG04 (Gender) are required.
        For mIndx = 2 To 3
            ' Only slots 2 and 3 (birth date and gender) are tested, so a qualifier in slot 1 with
            ' both of them blank produces no DMG. A birth date with a blank gender is enough to
            ' write the segment.
            If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                ' The whole array is passed, including blank slots. Exit For keeps this to one
                ' call even when both tested slots hold data.
                CreateResponseString(vaSplit, "DMG")
                Exit For
            End If
        Next

' Both the normal path and the error handler reach this label, so the array is cleared and
' ReRaiseError is called in either case.
MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)

        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        ' Reports the error with the class name and this method's name, then jumps to the shared
        ' exit rather than returning directly.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDMGSegment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads HSD from the current 2000E item, or from the nested 2000F or 2000G item, as chosen by
    ''' cLoop. The deeper loops also need mi2000F, and for 2000G mi2000G, to be set. Any other cLoop
    ''' leaves all eight slots empty and writes nothing.
    ''' </summary>
    Private Sub LoadHSDSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim vaSplit(8) As String
        On Error GoTo MMErrorHandler

        Dim mc2000EHsd As HSD
        Dim mc2000FHsd As HSD
        Dim mc2000GHsd As HSD

        Select Case cLoop
            Case eCurrentLoop.e2000E
                ' Slots 1 to 8 receive the eight HSD elements in order. The same mapping is
                ' repeated for the 2000F and 2000G branches, so a change to the slot order must be
                ' made in all three.
                mc2000EHsd = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HSD, HSD)
                vaSplit.SetValue(mc2000EHsd.QuantityQualifier, 1)
                vaSplit.SetValue(mc2000EHsd.Quantity, 2)
                vaSplit.SetValue(mc2000EHsd.UnitOrBasisForMeasurementCode, 3)
                vaSplit.SetValue(mc2000EHsd.SampleSelectionModulus, 4)
                vaSplit.SetValue(mc2000EHsd.TimePeriodQualifier, 5)
                vaSplit.SetValue(mc2000EHsd.NumberOfPeriods, 6)
                vaSplit.SetValue(mc2000EHsd.ShipDeliveryOrCalendarPatternCode, 7)
                vaSplit.SetValue(mc2000EHsd.ShipDeliveryPatternTimeCode, 8)
                mc2000EHsd = Nothing
            Case eCurrentLoop.e2000F
                mc2000FHsd = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HSD, HSD)
                vaSplit.SetValue(mc2000FHsd.QuantityQualifier, 1)
                vaSplit.SetValue(mc2000FHsd.Quantity, 2)
                vaSplit.SetValue(mc2000FHsd.UnitOrBasisForMeasurementCode, 3)
                vaSplit.SetValue(mc2000FHsd.SampleSelectionModulus, 4)
                vaSplit.SetValue(mc2000FHsd.TimePeriodQualifier, 5)
                vaSplit.SetValue(mc2000FHsd.NumberOfPeriods, 6)
                vaSplit.SetValue(mc2000FHsd.ShipDeliveryOrCalendarPatternCode, 7)
                vaSplit.SetValue(mc2000FHsd.ShipDeliveryPatternTimeCode, 8)
                mc2000FHsd = Nothing
            Case eCurrentLoop.e2000G
                mc2000GHsd = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HSD, HSD)
                vaSplit.SetValue(mc2000GHsd.QuantityQualifier, 1)
                vaSplit.SetValue(mc2000GHsd.Quantity, 2)
                vaSplit.SetValue(mc2000GHsd.UnitOrBasisForMeasurementCode, 3)
                vaSplit.SetValue(mc2000GHsd.SampleSelectionModulus, 4)
                vaSplit.SetValue(mc2000GHsd.TimePeriodQualifier, 5)
                vaSplit.SetValue(mc2000GHsd.NumberOfPeriods, 6)
                vaSplit.SetValue(mc2000GHsd.ShipDeliveryOrCalendarPatternCode, 7)
                vaSplit.SetValue(mc2000GHsd.ShipDeliveryPatternTimeCode, 8)
                mc2000GHsd = Nothing
        End Select

        ' Two presence rules apply. Slots 1, 3, 5, 7 and 8 count when their trimmed text is
        ' non-empty. Slots 2, 4 and 6 (Quantity, SampleSelectionModulus, NumberOfPeriods) count
        ' only when Val gives more than zero, so "0" or non-numeric text is treated as absent. For
        ' example, Quantity "0" with all code slots blank writes no HSD, while Quantity "3" writes
        ' it.
        For mIndx = 1 To 8
            Select Case mIndx
                Case 1, 3, 5, 7, 8 'string field check
                    If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                        CreateResponseString(vaSplit, "HSD")
                        Exit For
                    End If
                Case Else
                    ' A zero that fails this test is still sent as "0" when another slot triggers
                    ' the segment, because only the check ignores it and the array is unchanged.
                    If Val(vaSplit.GetValue(mIndx)) > 0 Then
                        CreateResponseString(vaSplit, "HSD")
                        Exit For
                    End If
            End Select
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHSDSegment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads UM from the current 2000E, 2000F or 2000G item. Of the eleven slots, only 1, 2, 3, 4
    ''' and 6 are filled. Slot 5 and slots 7 to 10 stay empty but are still scanned by the presence
    ''' check.
    ''' </summary>
    Private Sub LoadUMSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim vaSplit(10) As String
        On Error GoTo MMErrorHandler

        Dim mc2000EUM As UM
        Dim mc2000FUM As UM
        Dim mc2000GUM As UM

        Select Case cLoop
            Case eCurrentLoop.e2000E
                mc2000EUM = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).UM, UM)
                vaSplit.SetValue(mc2000EUM.RequestCategoryCode, 1)
                vaSplit.SetValue(mc2000EUM.CertificationTypeCode, 2)
                vaSplit.SetValue(mc2000EUM.ServiceTypeCode, 3)
                vaSplit.SetValue(mc2000EUM.HealthCareServiceLocationInformation.FacilityCodeValue, 4)
                ' Slot 4 is a composite made of the facility code value, then ":" and the
                ' qualifier when the qualifier has length. Under Option Strict Off, the integer
                ' from Len is used as the condition, and any nonzero length counts as true. For
                ' example, "11" and "B" give "11:B". A blank value with qualifier "B" gives ":B",
                ' which alone is enough to write the UM.
                If Len(mc2000EUM.HealthCareServiceLocationInformation.FacilityCodeQualifier) Then
                    vaSplit.SetValue(vaSplit(4) & ":" & mc2000EUM.HealthCareServiceLocationInformation.FacilityCodeQualifier, 4)
                End If
                vaSplit.SetValue(mc2000EUM.LevelOfServiceCode, 6)
                mc2000EUM = Nothing

            Case eCurrentLoop.e2000F
                mc2000FUM = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).UM, UM)
                vaSplit.SetValue(mc2000FUM.RequestCategoryCode, 1)
                vaSplit.SetValue(mc2000FUM.CertificationTypeCode, 2)
                vaSplit.SetValue(mc2000FUM.ServiceTypeCode, 3)
                vaSplit.SetValue(mc2000FUM.HealthCareServiceLocationInformation.FacilityCodeValue, 4)
                ' Same composite rule for slot 4 as in the 2000E branch, read from the 2000F item.
                If Len(mc2000FUM.HealthCareServiceLocationInformation.FacilityCodeQualifier) Then
                    vaSplit.SetValue(vaSplit(4) & ":" & mc2000FUM.HealthCareServiceLocationInformation.FacilityCodeQualifier, 4)
                End If
                vaSplit.SetValue(mc2000FUM.LevelOfServiceCode, 6)
                mc2000FUM = Nothing

            Case eCurrentLoop.e2000G
                mc2000GUM = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).UM, UM)
                vaSplit.SetValue(mc2000GUM.RequestCategoryCode, 1)
                vaSplit.SetValue(mc2000GUM.CertificationTypeCode, 2)
                vaSplit.SetValue(mc2000GUM.ServiceTypeCode, 3)
                vaSplit.SetValue(mc2000GUM.HealthCareServiceLocationInformation.FacilityCodeValue, 4)
                ' Same composite rule for slot 4, read from the 2000G item.
                If Len(mc2000GUM.HealthCareServiceLocationInformation.FacilityCodeQualifier) Then
                    vaSplit.SetValue(vaSplit(4) & ":" & mc2000GUM.HealthCareServiceLocationInformation.FacilityCodeQualifier, 4)
                End If
                vaSplit.SetValue(mc2000GUM.LevelOfServiceCode, 6)
                mc2000GUM = Nothing

        End Select

        ' Every slot is tested as text, so any non-blank element, including the composite in slot
        ' 4, writes the UM line.
        For mIndx = 1 To 10
            If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                CreateResponseString(vaSplit, "UM")
                Exit For
            End If
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadUMSegment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads HCR from the current 2000E, 2000F or 2000G item into slots 1 to 4. The 2000E and 2000F
    ''' branches join the industry codes into slot 3, while 2000G puts RejectReasonCode there
    ''' instead.
    ''' </summary>
    Private Sub LoadHCRSegment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim vaSplit(4) As String
        Dim llIndex As Integer
        On Error GoTo MMErrorHandler

        Dim mc2000EHCR As HCR = Nothing
        Dim mc2000FHCR As HCR = Nothing
        Dim mc2000GHCR As HCR = Nothing

        Select Case cLoop
            Case eCurrentLoop.e2000E
                mc2000EHCR = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).HCR, HCR)
                vaSplit.SetValue(mc2000EHCR.ActionCode, 1)
                vaSplit.SetValue(mc2000EHCR.ReferenceIdentification, 2)

                ' The loop runs from 1 to Count but reads item llIndex - 1, so IndustryCode is
                ' indexed from zero. A Count of 0 skips the loop and leaves slot 3 blank. For
                ' example, codes "A", "B", "C" give "A:B:C".
                For llIndex = 1 To mc2000EHCR.IndustryCode.Count
                    ' The test is on slot 3's current length, not on the loop position. A leading
                    ' empty code therefore adds nothing: codes "", "B" give "B" rather than ":B".
                    If Len(vaSplit(3)) = 0 Then
                        vaSplit.SetValue(mc2000EHCR.IndustryCode.Item(llIndex - 1), 3)
                    Else
                        vaSplit.SetValue(vaSplit(3) & ":" & mc2000EHCR.IndustryCode.Item(llIndex - 1), 3)
                    End If
                Next llIndex

                vaSplit.SetValue(mc2000EHCR.YesNoConditionOrResponseCode, 4)
                mc2000EHCR = Nothing

            Case eCurrentLoop.e2000F
                mc2000FHCR = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HCR, HCR)
                vaSplit.SetValue(mc2000FHCR.ActionCode, 1)
                vaSplit.SetValue(mc2000FHCR.ReferenceIdentification, 2)

                ' Same zero-based join into slot 3, taken from the 2000F item's IndustryCode.
                For llIndex = 1 To mc2000FHCR.IndustryCode.Count
                    If Len(vaSplit(3)) = 0 Then
                        vaSplit.SetValue(mc2000FHCR.IndustryCode.Item(llIndex - 1), 3)
                    Else
                        vaSplit.SetValue(vaSplit(3) & ":" & mc2000FHCR.IndustryCode.Item(llIndex - 1), 3)
                    End If
                Next llIndex

                vaSplit.SetValue(mc2000FHCR.YesNoConditionOrResponseCode, 4)
                mc2000FHCR = Nothing

            Case eCurrentLoop.e2000G
                mc2000GHCR = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).HCR, HCR)
                vaSplit.SetValue(mc2000GHCR.ActionCode, 1)
                vaSplit.SetValue(mc2000GHCR.ReferenceIdentification, 2)
                ' In the 2000G branch, slot 3 holds the single RejectReasonCode and no industry
                ' codes are read.
                vaSplit.SetValue(mc2000GHCR.RejectReasonCode, 3)
                vaSplit.SetValue(mc2000GHCR.YesNoConditionOrResponseCode, 4)
                mc2000GHCR = Nothing
        End Select

        ' All four slots are tested as text, so the first non-blank one writes the HCR line.
        For mIndx = 1 To 4
            If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                CreateResponseString(vaSplit, "HCR")
                Exit For
            End If
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHCRSegment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads CL1 only from the 2000E or 2000G item. Passing e2000F, or any other value, leaves the
    ''' four slots empty and writes nothing.
    ''' </summary>
    Private Sub LoadCL1Segment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim vaSplit(4) As String
        On Error GoTo MMErrorHandler

        Dim mc2000ECL1 As CL1
        Dim mc2000GCL1 As CL1

        Select Case cLoop
            Case eCurrentLoop.e2000E
                mc2000ECL1 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CL1, CL1)
                vaSplit.SetValue(mc2000ECL1.AdmissionTypeCode, 1)
                vaSplit.SetValue(mc2000ECL1.AdmissionSourceCode, 2)
                vaSplit.SetValue(mc2000ECL1.PatientStatusCode, 3)
                vaSplit.SetValue(mc2000ECL1.NursingHomeResidentialStatusCode, 4)
                mc2000ECL1 = Nothing

            Case eCurrentLoop.e2000G
                mc2000GCL1 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CL1, CL1)
                vaSplit.SetValue(mc2000GCL1.AdmissionTypeCode, 1)
                vaSplit.SetValue(mc2000GCL1.AdmissionSourceCode, 2)
                vaSplit.SetValue(mc2000GCL1.PatientStatusCode, 3)
                vaSplit.SetValue(mc2000GCL1.NursingHomeResidentialStatusCode, 4)
                mc2000GCL1 = Nothing
        End Select

        ' Any non-blank slot among the four admission and status codes writes the CL1 line.
        For mIndx = 1 To 4
            If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                CreateResponseString(vaSplit, "CL1")
                Exit For
            End If
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCL1Segment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads CR1 from the 2000E or 2000G item into slots 1 to 10. Any other cLoop writes nothing.
    ''' </summary>
    Private Sub LoadCR1Segment(Optional ByRef cLoop As eCurrentLoop = 0)

        Dim vaSplit(10) As String
        On Error GoTo MMErrorHandler

        Dim mc2000ECR1 As CR1
        Dim mc2000GCR1 As CR1

        Select Case cLoop
            Case eCurrentLoop.e2000E
                mc2000ECR1 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR1, CR1)
                vaSplit.SetValue(mc2000ECR1.UnitOrBasisForMeasurementCode1, 1)
                vaSplit.SetValue(mc2000ECR1.Weight, 2)
                vaSplit.SetValue(mc2000ECR1.AmbulanceTransportCode, 3)
                vaSplit.SetValue(mc2000ECR1.AmbulanceTransportReasonCode, 4)
                vaSplit.SetValue(mc2000ECR1.UnitOrBasisForMeasurementCode2, 5)
                ' Quantity is copied only when Val gives more than zero, so "0" or non-numeric
                ' text leaves slot 6 empty in the output as well. Weight in slot 2 is copied as it
                ' comes.
                If Val(mc2000ECR1.Quantity) > 0 Then
                    vaSplit.SetValue(mc2000ECR1.Quantity, 6)
                End If
                vaSplit.SetValue(mc2000ECR1.AddressInformation1, 7)
                vaSplit.SetValue(mc2000ECR1.AddressInformation2, 8)
                vaSplit.SetValue(mc2000ECR1.Description1, 9)
                vaSplit.SetValue(mc2000ECR1.Description2, 10)
                mc2000ECR1 = Nothing

            Case eCurrentLoop.e2000G
                mc2000GCR1 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR1, CR1)
                vaSplit.SetValue(mc2000GCR1.UnitOrBasisForMeasurementCode1, 1)
                vaSplit.SetValue(mc2000GCR1.Weight, 2)
                vaSplit.SetValue(mc2000GCR1.AmbulanceTransportCode, 3)
                vaSplit.SetValue(mc2000GCR1.AmbulanceTransportReasonCode, 4)
                vaSplit.SetValue(mc2000GCR1.UnitOrBasisForMeasurementCode2, 5)
                ' Same zero filter on Quantity for the 2000G item.
                If Val(mc2000GCR1.Quantity) > 0 Then
                    vaSplit.SetValue(mc2000GCR1.Quantity, 6)
                End If
                vaSplit.SetValue(mc2000GCR1.AddressInformation1, 7)
                vaSplit.SetValue(mc2000GCR1.AddressInformation2, 8)
                vaSplit.SetValue(mc2000GCR1.Description1, 9)
                vaSplit.SetValue(mc2000GCR1.Description2, 10)
                mc2000GCR1 = Nothing
        End Select

        ' Slots 2 (Weight) and 6 (Quantity) count only when numerically above zero; all other
        ' slots count when non-blank. For example, Weight "0" with every other slot blank writes
        ' no CR1. Weight "0" together with an AmbulanceTransportCode writes the CR1 with "0" still
        ' in slot 2.
        For mIndx = 1 To 10
            Select Case mIndx
                Case 2, 6
                    If Val(vaSplit.GetValue(mIndx)) > 0 Then
                        CreateResponseString(vaSplit, "CR1")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                        CreateResponseString(vaSplit, "CR1")
                        Exit For
                    End If
            End Select
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR1Segment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads CR2 from the 2000E or 2000G item into twelve element slots; any other cLoop writes
    ''' nothing.
    ''' </summary>
    Private Sub LoadCR2Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim vaSplit(12) As String
        On Error GoTo MMErrorHandler

        Dim mc2000ECR2 As CR2
        Dim mc2000GCR2 As CR2

        Select Case cLoop
            Case eCurrentLoop.e2000E
                mc2000ECR2 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR2, CR2)
                vaSplit.SetValue(mc2000ECR2.Count, 1)
                vaSplit.SetValue(mc2000ECR2.Quantity1, 2)
                vaSplit.SetValue(mc2000ECR2.SubluxationLevelCode1, 3)
                vaSplit.SetValue(mc2000ECR2.SubluxationLevelCode2, 4)
                vaSplit.SetValue(mc2000ECR2.UnitOrBasisForMeasurementCode, 5)
                vaSplit.SetValue(mc2000ECR2.Quantity2, 6)
                vaSplit.SetValue(mc2000ECR2.Quantity3, 7)
                vaSplit.SetValue(mc2000ECR2.NatureOfConditionCode, 8)
                vaSplit.SetValue(mc2000ECR2.YesNoConditionOrResponseCode1, 9)
                vaSplit.SetValue(mc2000ECR2.Description1, 10)
                vaSplit.SetValue(mc2000ECR2.Description2, 11)
                vaSplit.SetValue(mc2000ECR2.YesNoConditionOrResponseCode2, 12)
                mc2000ECR2 = Nothing
            Case eCurrentLoop.e2000G
                mc2000GCR2 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR2, CR2)
                vaSplit.SetValue(mc2000GCR2.Count, 1)
                vaSplit.SetValue(mc2000GCR2.Quantity1, 2)
                vaSplit.SetValue(mc2000GCR2.SubluxationLevelCode1, 3)
                vaSplit.SetValue(mc2000GCR2.SubluxationLevelCode2, 4)
                vaSplit.SetValue(mc2000GCR2.UnitOrBasisForMeasurementCode, 5)
                vaSplit.SetValue(mc2000GCR2.Quantity2, 6)
                vaSplit.SetValue(mc2000GCR2.Quantity3, 7)
                vaSplit.SetValue(mc2000GCR2.NatureOfConditionCode, 8)
                vaSplit.SetValue(mc2000GCR2.YesNoConditionOrResponseCode1, 9)
                vaSplit.SetValue(mc2000GCR2.Description1, 10)
                vaSplit.SetValue(mc2000GCR2.Description2, 11)
                vaSplit.SetValue(mc2000GCR2.YesNoConditionOrResponseCode2, 12)
                mc2000GCR2 = Nothing
        End Select

        ' Slots 1, 2, 6 and 7 (Count, Quantity1, Quantity2, Quantity3) count only when Val gives
        ' more than zero; the remaining slots count when non-blank. For example, Count "2" alone
        ' writes the segment, while Count "0" and blank text slots do not.
        For mIndx = 1 To 12
            Select Case mIndx
                Case 1, 2, 6, 7
                    If Val(vaSplit.GetValue(mIndx)) > 0 Then
                        CreateResponseString(vaSplit, "CR2")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(vaSplit.GetValue(mIndx))) > 0 Then
                        CreateResponseString(vaSplit, "CR2")
                        Exit For
                    End If
            End Select
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR2Segment")
        GoTo MMExit

    End Sub

    ''' <summary>
    ''' Reads CR5 from the 2000E or 2000G item into eighteen element slots. Quantity1 to Quantity7
    ''' land in slots 2, 6, 7, 8, 10, 11 and 16.
    ''' </summary>
    Private Sub LoadCR5Segment(Optional ByRef cLoop As eCurrentLoop = 0)
        Dim vaSplit(18) As String
        On Error GoTo MMErrorHandler

        Dim mc2000ECR5 As CR5
        Dim mc2000GCR5 As CR5

        Select Case cLoop
            Case eCurrentLoop.e2000E
                mc2000ECR5 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).CR5, CR5)
                vaSplit.SetValue(mc2000ECR5.CertificationTypeCode, 1)
                vaSplit.SetValue(mc2000ECR5.Quantity1, 2)
                vaSplit.SetValue(mc2000ECR5.OxygenEquipmentTypeCode1, 3)
                vaSplit.SetValue(mc2000ECR5.OxygenEquipmentTypeCode2, 4)
                vaSplit.SetValue(mc2000ECR5.Description1, 5)
                vaSplit.SetValue(mc2000ECR5.Quantity2, 6)
                vaSplit.SetValue(mc2000ECR5.Quantity3, 7)
                vaSplit.SetValue(mc2000ECR5.Quantity4, 8)
                vaSplit.SetValue(mc2000ECR5.Description2, 9)
                vaSplit.SetValue(mc2000ECR5.Quantity5, 10)
                vaSplit.SetValue(mc2000ECR5.Quantity6, 11)
                vaSplit.SetValue(mc2000ECR5.OxygenTestConditionCode, 12)
                vaSplit.SetValue(mc2000ECR5.OxygenTestFindingsCode1, 13)
                vaSplit.SetValue(mc2000ECR5.OxygenTestFindingsCode2, 14)
                vaSplit.SetValue(mc2000ECR5.OxygenTestFindingsCode3, 15)
                vaSplit.SetValue(mc2000ECR5.Quantity7, 16)
                vaSplit.SetValue(mc2000ECR5.OxygenDeliverySystemCode, 17)
                vaSplit.SetValue(mc2000ECR5.OxygenEquipmentTypeCode3, 18)
                mc2000ECR5 = Nothing
            Case eCurrentLoop.e2000G
                mc2000GCR5 = CType(CType(mcRTCResp.ViewReferralResponseBatch(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(mi2000C).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).Loop_2000G.Item(mi2000G).CR5, CR5)
                vaSplit.SetValue(mc2000GCR5.CertificationTypeCode, 1)
                vaSplit.SetValue(mc2000GCR5.Quantity1, 2)
                vaSplit.SetValue(mc2000GCR5.OxygenEquipmentTypeCode1, 3)
                vaSplit.SetValue(mc2000GCR5.OxygenEquipmentTypeCode2, 4)
                vaSplit.SetValue(mc2000GCR5.Description1, 5)
                vaSplit.SetValue(mc2000GCR5.Quantity2, 6)
                vaSplit.SetValue(mc2000GCR5.Quantity3, 7)
                vaSplit.SetValue(mc2000GCR5.Quantity4, 8)
                vaSplit.SetValue(mc2000GCR5.Description2, 9)
                vaSplit.SetValue(mc2000GCR5.Quantity5, 10)
                vaSplit.SetValue(mc2000GCR5.Quantity6, 11)
                vaSplit.SetValue(mc2000GCR5.OxygenTestConditionCode, 12)
                vaSplit.SetValue(mc2000GCR5.OxygenTestFindingsCode1, 13)
                vaSplit.SetValue(mc2000GCR5.OxygenTestFindingsCode2, 14)
                vaSplit.SetValue(mc2000GCR5.OxygenTestFindingsCode3, 15)
                vaSplit.SetValue(mc2000GCR5.Quantity7, 16)
                vaSplit.SetValue(mc2000GCR5.OxygenDeliverySystemCode, 17)
                vaSplit.SetValue(mc2000GCR5.OxygenEquipmentTypeCode3, 18)
                mc2000GCR5 = Nothing
        End Select

        ' The numeric-tested slots are exactly those seven quantity slots, and the other eleven
        ' are text-tested. For example, only CertificationTypeCode set writes the CR5 at the first
        ' check. Only Quantity4 "0.0" set does not, because Val gives 0.
        For mIndx = 1 To 18
            Select Case mIndx
                Case 2, 6, 7, 8, 10, 11, 16
                    If Val(vaSplit.GetValue(mIndx)) > 0 Then
                        CreateResponseString(vaSplit, "CR5")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(vaSplit.GetValue((mIndx)))) > 0 Then
                        CreateResponseString(vaSplit, "CR5")
                        Exit For
                    End If

            End Select
        Next

MMExit:
        'clear the object
        Array.Clear(vaSplit, 0, vaSplit.Length)
        ' As in the other loaders, ReRaiseError is reached after a successful build too, so any
        ' change to it affects both the normal and the error path.
        mcMisc.ReRaiseError()
        Exit Sub

MMErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR5Segment")
        GoTo MMExit

    End Sub

End Class
