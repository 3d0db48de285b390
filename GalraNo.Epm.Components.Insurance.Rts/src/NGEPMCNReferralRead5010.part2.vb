' Builds response lines for single segments of a referral response. Each Load method copies one
' segment's elements from the first transaction in mcRTCResp.NewReferralResponseBatch into a local
' string array, one element per slot starting at index 1. It passes the array and the segment name
' to CreateResponseString only when at least one element holds data. The cLoop argument picks the
' loop the segment is read from; the e2000E and e2000F cases also use the class fields mi2000E and
' mi2000F, which must point at the current items before the call. LoadHSDSegment and
' LoadHCRSegment also store values in class fields, and every method uses the class field miIndx
' as its loop counter.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.RT.Client
Imports GalraNo.RT.TransactionsObject

Partial Friend Class NGEPMCNReferralRead5010
    Inherits NGEPMBase

    '----------------------------------------------------------------------------------
    '   PURPOSE:
    '       Processes all the needed segments for a loop
    '----------------------------------------------------------------------------------

    Private Sub LoadDMGSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' Reads the demographic elements of the 2010C or 2010D loop and emits a DMG line only when
        ' birth date or gender is present. The upper bound of 9 gives ten slots; only slots 1 to 3
        ' are filled and slot 0 is never written.
        Dim scArrPtr(9) As String
        Dim cDMG As DMG
        Dim cDMG2120E As DMG

        ' Any failure below goes to LoadDMGSegment_Error, which logs and then still runs the
        ' cleanup block. Examples are the CType cast failing because the transaction is not a
        ' ReferralTransaction, or a Nothing link in the loop chain.
        On Error GoTo LoadDMGSegment_Error


        ' Only e2010C and e2010D are handled. Any other value, including the NoLoop default,
        ' leaves every slot Nothing, so the scan below finds no data and nothing is emitted.
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2010C
                ' Reads the first batch item and the first 2000C entry, because both indexes are
                ' the literal 1. The DMG qualifier, birth date and gender go to slots 1, 2 and 3.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cDMG = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.DMG
                    .SetValue(cDMG.DateTimePeriodFormatQualifier, 1)
                    .SetValue(cDMG.BirthDate, 2)
                    '9-3-2008
                    '11511 rray must contain a value for genderissue.
                    .SetValue(cDMG.Gender, 3)
                    ' Drops the local reference once its values are in the array; the copied
                    ' strings stay in scArrPtr.
                    cDMG = Nothing
                End With
            ' Same three elements in the same slots, read from the 2010D loop under the first
            ' 2000D entry of the first 2000C entry.
            Case eCurrentLoop.e2010D
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cDMG2120E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.DMG
                    .SetValue(cDMG2120E.DateTimePeriodFormatQualifier, 1)
                    .SetValue(cDMG2120E.BirthDate, 2)
                    '9-3-2008
                    '11511 rray must contain a value for genderissue.
                    .SetValue(cDMG2120E.Gender, 3)
                    cDMG2120E = Nothing
                End With
        End Select
        ' miIndx is a class field, not a local, so this loop overwrites its value for any caller.
        ' Only slots 2 and 3 are tested, so a DMG carrying only the qualifier in slot 1 produces
        ' no line. With birth date empty and gender "F", the segment is emitted when miIndx
        ' reaches 3.
        For miIndx = 2 To 3
            If Len(Trim(scArrPtr(miIndx))) > 0 Then
                '----------------------------------------------------------------------------------
                '   Create a response string
                '----------------------------------------------------------------------------------
                CreateResponseString(scArrPtr, "DMG")
                ' Stops after the first hit, so the segment is emitted once even when both birth
                ' date and gender are filled.
                Exit For
            End If
        Next miIndx

' Reached on the normal path and after the error handler alike. It clears the array and then calls
' mcMisc.ReRaiseError in both cases.
LoadDMGSegment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        ' Called on every exit through the cleanup label, success included, so whatever it does
        ' with a recorded error happens here.
        mcMisc.ReRaiseError()
        Exit Sub
LoadDMGSegment_Error:
        ' Passes the current Err object, the runtime class name and the method name to
        ' mcMisc.MMErrorMsg, then jumps back into the shared cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadDMGSegment")
        GoTo LoadDMGSegment_CleanUp

    End Sub

    ''' <summary>
    ''' Reads the HSD segment of the current 2000E entry or of the current 2000F entry under it, and
    ''' records a visit count when a "VS" qualifier is found. It emits an HSD line only when some
    ''' element holds data as defined by the mixed text and numeric test below.
    ''' </summary>
    Private Sub LoadHSDSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)

        ' The upper bound of 8 gives nine slots; the elements fill slots 1 to 8 in the order of
        ' the HSD properties read below.
        Dim scArrPtr(8) As String
        Dim cHSD As HSD
        Dim cHSD2110E As HSD

        On Error GoTo LoadHSDSegment_Error


        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' mi2000E picks the 2000E entry, so the caller must set it first. Any failure
                ' fetching that item sends control to LoadHSDSegment_Error.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cHSD = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).HSD
                    ' Slot order matters: the qualifier checks below read slots 1, 2, 5 and 6, and
                    ' the data scan treats slots 2, 4 and 6 as numbers.
                    .SetValue(cHSD.QuantityQualifier, 1)
                    .SetValue(cHSD.Quantity, 2)
                    .SetValue(cHSD.UnitOrBasisForMeasurementCode, 3)
                    .SetValue(cHSD.SampleSelectionModulus, 4)
                    .SetValue(cHSD.TimePeriodQualifier, 5)
                    .SetValue(cHSD.NumberOfPeriods, 6)
                    .SetValue(cHSD.ShipDeliveryOrCalendarPatternCode, 7)
                    .SetValue(cHSD.ShipDeliveryPatternTimeCode, 8)
                    cHSD = Nothing
                End With
                '----------------------------------------------------------------------------------
                '   Capture the quantity qualifier
                '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000F
                ' Reads the 2000F entry at mi2000F inside the 2000E entry at mi2000E, so both
                ' fields must point at the current items.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cHSD2110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HSD
                    .SetValue(cHSD2110E.QuantityQualifier, 1)
                    .SetValue(cHSD2110E.Quantity, 2)
                    .SetValue(cHSD2110E.UnitOrBasisForMeasurementCode, 3)
                    .SetValue(cHSD2110E.SampleSelectionModulus, 4)
                    .SetValue(cHSD2110E.TimePeriodQualifier, 5)
                    .SetValue(cHSD2110E.NumberOfPeriods, 6)
                    .SetValue(cHSD2110E.ShipDeliveryOrCalendarPatternCode, 7)
                    .SetValue(cHSD2110E.ShipDeliveryPatternTimeCode, 8)
                    cHSD2110E = Nothing
                End With
        End Select
        ' The visit count comes from the first qualifier and value pair whose qualifier is "VS":
        ' slots 1 and 2 are tried first, then slots 5 and 6. For example, QuantityQualifier "VS"
        ' with Quantity "12" sets msQuantityQualifier to "VS" and msNbrVisits to "12". When
        ' neither qualifier is "VS", both fields keep what they held before this call.
        If scArrPtr(1) = "VS" Then
            ' With Option Strict Off, the nonzero length returned by Len counts as True. So
            ' msNbrVisits is replaced only when the count slot is non-empty, while the qualifier
            ' is recorded even when it is empty.
            msQuantityQualifier = "VS"
            '----------------------------------------------------------------------------------
            '   The quantity is the number of visists
            '----------------------------------------------------------------------------------
            If Len(scArrPtr(2)) Then msNbrVisits = scArrPtr(2)
        ElseIf scArrPtr(5) = "VS" Then
            ' Reached only when slot 1 is not "VS"; here the count is taken from slot 6 under the
            ' same non-empty rule.
            msQuantityQualifier = "VS"
            If Len(scArrPtr(6)) Then msNbrVisits = scArrPtr(6)
        End If
        ' Slots 1, 3, 5, 7 and 8 count as data when they hold non-blank text. Slots 2, 4 and 6
        ' count only when Val returns a value above zero. An HSD whose only content is a quantity
        ' of "0", or a number slot holding text that Val reads as 0, is therefore not emitted.
        For miIndx = 1 To 8
            Select Case miIndx
                Case 1, 3, 5, 7, 8
                    '----------------------------------------------------------------------------------
                    '   Check for data
                    '----------------------------------------------------------------------------------
                    If Len(Trim(scArrPtr(miIndx))) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "HSD")
                        ' The whole array is handed over once, on the first slot found with data,
                        ' and the scan stops.
                        Exit For
                    End If
                ' Val reads the leading numeric part of the string, so "2.5" gives 2.5 and
                ' non-numeric text gives 0. A negative value such as "-3" also fails this test.
                Case Else
                    '----------------------------------------------------------------------------------
                    '   Check for data
                    '----------------------------------------------------------------------------------
                    If Val(scArrPtr(miIndx)) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "HSD")
                        Exit For
                    End If
            End Select
        Next miIndx

' Same cleanup as the other Load methods: the array is cleared, then mcMisc.ReRaiseError runs on
' both the success and error paths.
LoadHSDSegment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadHSDSegment_Error:
        ' Logs with the method name "LoadHSDSegment" before falling through to the cleanup label.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHSDSegment")
        GoTo LoadHSDSegment_CleanUp

    End Sub

    ''' <summary>
    ''' Reads the UM segment of the current 2000E or 2000F entry and folds the facility location
    ''' composite into one slot. It emits a UM line when any slot holds non-blank text.
    ''' </summary>
    Private Sub LoadUMSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' The upper bound of 10 gives eleven slots, but only slots 1 to 4 are filled. Slots 5 to
        ' 10 stay Nothing and fail the text test in the scan.
        Dim scArrPtr(10) As String
        Dim cUM As UM
        Dim cC023 As C023
        Dim cUM2110E As UM
        Dim cC0232110E As C023

        On Error GoTo LoadUMSegment_Error


        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cUM = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).UM
                    .SetValue(cUM.RequestCategoryCode, 1)
                    .SetValue(cUM.CertificationTypeCode, 2)
                    .SetValue(cUM.ServiceTypeCode, 3)
                    ' HealthCareServiceLocationInformation is a C023 composite; its parts are
                    ' joined into a single slot rather than spread over several.
                    cC023 = cUM.HealthCareServiceLocationInformation
                    ' Slot 4 is filled only when a facility code is present. It holds
                    ' GetUB92FacilityType applied to that code, a colon, then the qualifier, so a
                    ' code X with qualifier Q becomes the converted X followed by ":Q". With no
                    ' facility code, slot 4 stays Nothing even if a qualifier exists.
                    If Len(cC023.FacilityCodeValue) > 0 Then
                        .SetValue(GetUB92FacilityType(cC023.FacilityCodeValue) & ":" & cC023.FacilityCodeQualifier, 4)
                    End If
                    cC023 = Nothing
                    cUM = Nothing
                End With
                '----------------------------------------------------------------------------------
                '   Capture the quantity qualifier
                '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000F
                ' Same steps as the 2000E branch, for the 2000F entry at mi2000F under the 2000E
                ' entry at mi2000E.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cUM2110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).UM
                    .SetValue(cUM2110E.RequestCategoryCode, 1)
                    .SetValue(cUM2110E.CertificationTypeCode, 2)
                    .SetValue(cUM2110E.ServiceTypeCode, 3)
                    cC0232110E = cUM2110E.HealthCareServiceLocationInformation
                    If Len(cC0232110E.FacilityCodeValue) > 0 Then
                        .SetValue(GetUB92FacilityType(cC0232110E.FacilityCodeValue) & ":" & cC0232110E.FacilityCodeQualifier, 4)
                    End If
                    cC0232110E = Nothing
                    cUM2110E = Nothing
                End With
        End Select
        ' Every slot gets the non-blank text test; UM has no numeric slots, so no Val check is
        ' used.
        For miIndx = 1 To 10
            If Len(Trim(scArrPtr(miIndx))) > 0 Then
                '----------------------------------------------------------------------------------
                '   Create a response string
                '----------------------------------------------------------------------------------
                CreateResponseString(scArrPtr, "UM")
                Exit For
            End If
        Next miIndx

' Clears the array and calls mcMisc.ReRaiseError on both the normal path and after an error.
LoadUMSegment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadUMSegment_Error:
        ' Logs with the method name "LoadUMSegment" before the cleanup runs.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadUMSegment")
        GoTo LoadUMSegment_CleanUp

    End Sub

    ''' <summary>
    ''' Reads the HCR segment of the current 2000E or 2000F entry and stores the action code and
    ''' reference in class fields when a reference is present. It emits an HCR line when any of the
    ''' four elements holds data.
    ''' </summary>
    Private Sub LoadHCRSegment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' The upper bound of 4 gives five slots; the elements fill slots 1 to 4 and slot 0 is
        ' never written.
        Dim scArrPtr(4) As String
        Dim cHCR As HCR
        Dim cHCR2110E As HCR

        On Error GoTo LoadHCRSegment_Error


        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' Entry chosen by mi2000E; slot 1 is the action code and slot 2 the reference
                ' identification, which the block below relies on.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cHCR = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).HCR
                    .SetValue(cHCR.ActionCode, 1)
                    .SetValue(cHCR.ReferenceIdentification, 2)
                    .SetValue(cHCR.RejectReasonCode, 3)
                    .SetValue(cHCR.YesNoConditionOrResponseCode, 4)
                    cHCR = Nothing
                End With
            Case eCurrentLoop.e2000F
                ' 2000F variant: same slot layout, read from the entry at mi2000F inside the entry
                ' at mi2000E.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cHCR2110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).HCR
                    .SetValue(cHCR2110E.ActionCode, 1)
                    .SetValue(cHCR2110E.ReferenceIdentification, 2)
                    .SetValue(cHCR2110E.RejectReasonCode, 3)
                    .SetValue(cHCR2110E.YesNoConditionOrResponseCode, 4)
                    cHCR2110E = Nothing
                End With
        End Select
        ' msActionCode and msCertificationNbr are updated together, and only when slot 2 is
        ' non-empty. An HCR with an action code but no reference leaves both fields at their
        ' earlier values. For example, ActionCode "A1" with ReferenceIdentification "123" sets
        ' them to "A1" and "123".
        If Len(scArrPtr(2)) Then
            msActionCode = scArrPtr(1)
            msCertificationNbr = scArrPtr(2)
        End If
        ' All four slots get the text test, so an action code alone is enough to emit the line
        ' even though it was not stored above.
        For miIndx = 1 To 4
            If Len(Trim(scArrPtr(miIndx))) > 0 Then
                '----------------------------------------------------------------------------------
                '   Create a response string
                '----------------------------------------------------------------------------------
                CreateResponseString(scArrPtr, "HCR")
                Exit For
            End If
        Next miIndx

' Same cleanup pattern: the array is cleared and mcMisc.ReRaiseError runs whether or not an error
' occurred.
LoadHCRSegment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadHCRSegment_Error:
        ' Logs with the method name "LoadHCRSegment" before returning to the cleanup label.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadHCRSegment")
        GoTo LoadHCRSegment_CleanUp

    End Sub

    ''' <summary>
    ''' Copies the four CL1 elements of the current 2000E or 2000F entry and emits a CL1 line when
    ''' any of them is non-blank. Unlike HSD and HCR, it stores nothing in class fields.
    ''' </summary>
    Private Sub LoadCL1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' The upper bound of 4 gives five slots; the elements fill slots 1 to 4.
        Dim scArrPtr(4) As String
        Dim cCL1 As CL1
        Dim cCL12110E As CL1

        On Error GoTo LoadCL1Segment_Error


        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' Reads from the 2000E entry at mi2000E under the first 2000C entry of the first
                ' batch item.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCL1 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CL1
                    .SetValue(cCL1.AdmissionTypeCode, 1)
                    .SetValue(cCL1.AdmissionSourceCode, 2)
                    .SetValue(cCL1.PatientStatusCode, 3)
                    .SetValue(cCL1.NursingHomeResidentialStatusCode, 4)
                    cCL1 = Nothing
                End With
            ' Reads from the 2000F entry at mi2000F inside the 2000E entry at mi2000E, so both
            ' indexes must be current.
            Case eCurrentLoop.e2000F ' CL1 2110E
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCL12110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CL1
                    .SetValue(cCL12110E.AdmissionTypeCode, 1)
                    .SetValue(cCL12110E.AdmissionSourceCode, 2)
                    .SetValue(cCL12110E.PatientStatusCode, 3)
                    .SetValue(cCL12110E.NursingHomeResidentialStatusCode, 4)
                    cCL12110E = Nothing
                End With
        End Select
        ' Every CL1 slot gets the non-blank text test, so a single filled code is enough to emit
        ' the segment.
        For miIndx = 1 To 4
            If Len(Trim(scArrPtr(miIndx))) > 0 Then
                '----------------------------------------------------------------------------------
                '   Create a response string
                '----------------------------------------------------------------------------------
                CreateResponseString(scArrPtr, "CL1")
                Exit For
            End If
        Next miIndx

' Clears the array and calls mcMisc.ReRaiseError on both the normal and error paths.
LoadCL1Segment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadCL1Segment_Error:
        ' Logs with the method name "LoadCL1Segment", then runs the cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCL1Segment")
        GoTo LoadCL1Segment_CleanUp
    End Sub

    ''' <summary>
    ''' Copies the ten CR1 elements of the current 2000E or 2000F entry. It emits a CR1 line when a
    ''' numeric slot is above zero or a text slot is non-blank.
    ''' </summary>
    Private Sub LoadCR1Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' The upper bound of 10 gives eleven slots; the elements fill slots 1 to 10 in the order
        ' read below.
        Dim scArrPtr(10) As String
        Dim cCR1 As CR1
        Dim cCR12110E As CR1

        On Error GoTo LoadCR1Segment_Error

        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' Weight lands in slot 2 and Quantity in slot 6, the two slots that the scan tests
                ' as numbers.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR1 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR1
                    .SetValue(cCR1.UnitOrBasisForMeasurementCode1, 1)
                    .SetValue(cCR1.Weight, 2)
                    .SetValue(cCR1.AmbulanceTransportCode, 3)
                    .SetValue(cCR1.AmbulanceTransportReasonCode, 4)
                    .SetValue(cCR1.UnitOrBasisForMeasurementCode2, 5)
                    .SetValue(cCR1.Quantity, 6)
                    .SetValue(cCR1.AddressInformation1, 7)
                    .SetValue(cCR1.AddressInformation2, 8)
                    .SetValue(cCR1.Description1, 9)
                    .SetValue(cCR1.Description2, 10)
                    cCR1 = Nothing
                End With
            Case eCurrentLoop.e2000F 'CR1 2110E
                ' The 2000F branch must keep the same slot order as the 2000E branch, because the
                ' scan picks its numeric slots by position.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR12110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR1
                    .SetValue(cCR12110E.UnitOrBasisForMeasurementCode1, 1)
                    .SetValue(cCR12110E.Weight, 2)
                    .SetValue(cCR12110E.AmbulanceTransportCode, 3)
                    .SetValue(cCR12110E.AmbulanceTransportReasonCode, 4)
                    .SetValue(cCR12110E.UnitOrBasisForMeasurementCode2, 5)
                    .SetValue(cCR12110E.Quantity, 6)
                    .SetValue(cCR12110E.AddressInformation1, 7)
                    .SetValue(cCR12110E.AddressInformation2, 8)
                    .SetValue(cCR12110E.Description1, 9)
                    .SetValue(cCR12110E.Description2, 10)
                    cCR12110E = Nothing
                End With
        End Select
        ' Weight in slot 2 and Quantity in slot 6 count only when Val returns more than zero;
        ' every other slot needs non-blank text. A CR1 with Weight "0" and nothing else emits
        ' nothing, while Weight "150" emits when miIndx reaches 2.
        For miIndx = 1 To 10
            Select Case miIndx
                Case 2, 6
                    If Val(scArrPtr(miIndx)) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "CR1")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(scArrPtr(miIndx))) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "CR1")
                        Exit For
                    End If
            End Select
        Next miIndx

' Clears the array and calls mcMisc.ReRaiseError on both paths, as in the other Load methods.
LoadCR1Segment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadCR1Segment_Error:
        ' Logs with the method name "LoadCR1Segment" before the cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR1Segment")
        GoTo LoadCR1Segment_CleanUp
    End Sub

    ''' <summary>
    ''' Copies the twelve CR2 elements of the current 2000E or 2000F entry. It emits a CR2 line when
    ''' a count or quantity is above zero or any other slot is non-blank.
    ''' </summary>
    Private Sub LoadCR2Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' The upper bound of 12 gives thirteen slots; the elements fill slots 1 to 12.
        Dim scArrPtr(12) As String
        Dim cCR2 As CR2
        Dim cCR22110E As CR2

        On Error GoTo LoadCR2Segment_Error


        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' Count goes to slot 1 and the three quantities to slots 2, 6 and 7, the positions
                ' the scan tests numerically.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR2 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR2
                    .SetValue(cCR2.Count, 1)
                    .SetValue(cCR2.Quantity1, 2)
                    .SetValue(cCR2.SubluxationLevelCode1, 3)
                    .SetValue(cCR2.SubluxationLevelCode2, 4)
                    .SetValue(cCR2.UnitOrBasisForMeasurementCode, 5)
                    .SetValue(cCR2.Quantity2, 6)
                    .SetValue(cCR2.Quantity3, 7)
                    .SetValue(cCR2.NatureOfConditionCode, 8)
                    .SetValue(cCR2.YesNoConditionOrResponseCode1, 9)
                    .SetValue(cCR2.Description1, 10)
                    .SetValue(cCR2.Description2, 11)
                    .SetValue(cCR2.YesNoConditionOrResponseCode2, 12)
                    cCR2 = Nothing
                End With
            Case eCurrentLoop.e2000F ' CR2 2110E
                ' The slot order must match the 2000E branch so that the numeric slots in the scan
                ' line up with the count and quantity values.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR22110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR2
                    .SetValue(cCR22110E.Count, 1)
                    .SetValue(cCR22110E.Quantity1, 2)
                    .SetValue(cCR22110E.SubluxationLevelCode1, 3)
                    .SetValue(cCR22110E.SubluxationLevelCode2, 4)
                    .SetValue(cCR22110E.UnitOrBasisForMeasurementCode, 5)
                    .SetValue(cCR22110E.Quantity2, 6)
                    .SetValue(cCR22110E.Quantity3, 7)
                    .SetValue(cCR22110E.NatureOfConditionCode, 8)
                    .SetValue(cCR22110E.YesNoConditionOrResponseCode1, 9)
                    .SetValue(cCR22110E.Description1, 10)
                    .SetValue(cCR22110E.Description2, 11)
                    .SetValue(cCR22110E.YesNoConditionOrResponseCode2, 12)
                    cCR22110E = Nothing
                End With
        End Select
        ' Slots 1, 2, 6 and 7 need a Val above zero; the codes, yes/no values and descriptions
        ' need only non-blank text. A count of "-1" or "0" does not count as data by itself.
        For miIndx = 1 To 12
            Select Case miIndx
                Case 1, 2, 6, 7
                    If Val(scArrPtr(miIndx)) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "CR2")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(scArrPtr(miIndx))) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "CR2")
                        Exit For
                    End If
            End Select
        Next miIndx

' Clears the array and calls mcMisc.ReRaiseError on both the normal and error paths.
LoadCR2Segment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadCR2Segment_Error:
        ' Logs with the method name "LoadCR2Segment", then runs the cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR2Segment")
        GoTo LoadCR2Segment_CleanUp
    End Sub

    ''' <summary>
    ''' Copies the eighteen CR5 elements of the current 2000E or 2000F entry. It emits a CR5 line
    ''' when any quantity is above zero or any other slot is non-blank.
    ''' </summary>
    Private Sub LoadCR5Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)

        ' The upper bound of 18 gives nineteen slots. Quantity1 to Quantity7 land at slots 2, 6,
        ' 7, 8, 10, 11 and 16, which the scan lists as numeric.
        Dim scArrPtr(18) As String
        Dim cCR5 As CR5
        Dim cCR52110E As CR5

        On Error GoTo LoadCR5Segment_Error

        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' Reads from the 2000E entry at mi2000E. Slot 8 holds Quantity4 and slot 9
                ' Description2; the numeric list below depends on that order.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR5 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR5
                    .SetValue(cCR5.CertificationTypeCode, 1)
                    .SetValue(cCR5.Quantity1, 2)
                    .SetValue(cCR5.OxygenEquipmentTypeCode1, 3)
                    .SetValue(cCR5.OxygenEquipmentTypeCode2, 4)
                    .SetValue(cCR5.Description1, 5)
                    .SetValue(cCR5.Quantity2, 6)
                    .SetValue(cCR5.Quantity3, 7)
                    '4/29/10 - Fixed issue of Quantity numbers
                    .SetValue(cCR5.Quantity4, 8)
                    .SetValue(cCR5.Description2, 9)
                    .SetValue(cCR5.Quantity5, 10)
                    .SetValue(cCR5.Quantity6, 11)
                    .SetValue(cCR5.OxygenTestConditionCode, 12)
                    .SetValue(cCR5.OxygenTestFindingsCode1, 13)
                    .SetValue(cCR5.OxygenTestFindingsCode2, 14)
                    .SetValue(cCR5.OxygenTestFindingsCode3, 15)
                    .SetValue(cCR5.Quantity7, 16)
                    .SetValue(cCR5.OxygenDeliverySystemCode, 17)
                    .SetValue(cCR5.OxygenEquipmentTypeCode3, 18)
                    cCR5 = Nothing
                End With
            Case eCurrentLoop.e2000F 'CR5 - 5010
                ' The 2000F branch writes the same properties to the same slots as the 2000E
                ' branch, so both share one scan.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR52110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR5
                    .SetValue(cCR52110E.CertificationTypeCode, 1)
                    .SetValue(cCR52110E.Quantity1, 2)
                    .SetValue(cCR52110E.OxygenEquipmentTypeCode1, 3)
                    .SetValue(cCR52110E.OxygenEquipmentTypeCode2, 4)
                    .SetValue(cCR52110E.Description1, 5)
                    .SetValue(cCR52110E.Quantity2, 6)
                    .SetValue(cCR52110E.Quantity3, 7)
                    .SetValue(cCR52110E.Quantity4, 8)
                    .SetValue(cCR52110E.Description2, 9)
                    .SetValue(cCR52110E.Quantity5, 10)
                    .SetValue(cCR52110E.Quantity6, 11)
                    .SetValue(cCR52110E.OxygenTestConditionCode, 12)
                    .SetValue(cCR52110E.OxygenTestFindingsCode1, 13)
                    .SetValue(cCR52110E.OxygenTestFindingsCode2, 14)
                    .SetValue(cCR52110E.OxygenTestFindingsCode3, 15)
                    .SetValue(cCR52110E.Quantity7, 16)
                    .SetValue(cCR52110E.OxygenDeliverySystemCode, 17)
                    .SetValue(cCR52110E.OxygenEquipmentTypeCode3, 18)
                    cCR52110E = Nothing
                End With
        End Select
        For miIndx = 1 To 18
            Select Case miIndx
                ' These are exactly the seven Quantity slots, tested with Val > 0. If the slot
                ' order above changes, this list must change with it, or a quantity would get the
                ' text test and a "0" would count as data.
                Case 2, 6, 7, 8, 10, 11, 16
                    If Val(scArrPtr(miIndx)) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "CR5")
                        Exit For
                    End If
                Case Else
                    If Len(Trim(scArrPtr(miIndx))) > 0 Then
                        '----------------------------------------------------------------------------------
                        '   Create a response string
                        '----------------------------------------------------------------------------------
                        CreateResponseString(scArrPtr, "CR5")
                        Exit For
                    End If
            End Select
        Next miIndx

' Clears the array and calls mcMisc.ReRaiseError on both paths, as the other Load methods do.
LoadCR5Segment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadCR5Segment_Error:
        ' Logs with the method name "LoadCR5Segment" before the cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR5Segment")
        GoTo LoadCR5Segment_CleanUp
    End Sub

    ''' <summary>
    ''' Copies the twenty-one CR6 elements of the current 2000E or 2000F entry and emits a CR6 line
    ''' when any slot holds non-blank text.
    ''' </summary>
    Private Sub LoadCR6Segment(Optional ByRef cLoop As eCurrentLoop = eCurrentLoop.NoLoop)
        ' The upper bound of 21 gives twenty-two slots; the elements fill slots 1 to 21 in the
        ' property order below.
        Dim scArrPtr(21) As String
        Dim cCR6 As CR6
        Dim cCR62110E As CR6

        On Error GoTo LoadCR6Segment_Error

        '----------------------------------------------------------------------------------
        '   2000E
        '----------------------------------------------------------------------------------
        Select Case cLoop
            '----------------------------------------------------------------------------------
            '   Continue loading segments
            '----------------------------------------------------------------------------------
            Case eCurrentLoop.e2000E
                ' Reads from the 2000E entry at mi2000E; both date and time period qualifier pairs
                ' sit in adjacent slots, 3 and 4, then 15 and 16.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR6 = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).CR6
                    .SetValue(cCR6.PrognosisCode, 1)
                    .SetValue(cCR6.Date1, 2)
                    .SetValue(cCR6.DateTimePeriodFormatQualifier1, 3)
                    'Added per PM 29598
                    .SetValue(cCR6.DateTimePeriod1, 4)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR6.Date2, 5)
                    .SetValue(cCR6.YesNoConditionOrResponseCode1, 6)
                    .SetValue(cCR6.YesNoConditionOrResponseCode2, 7)
                    .SetValue(cCR6.CertificationTypeCode, 8)  '- New element in 5010
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR6.Date3, 9)
                    .SetValue(cCR6.ProductServiceIdQualifier, 10)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR6.MedicalCodeValue, 11)
                    .SetValue(cCR6.Date4, 12)
                    .SetValue(cCR6.Date5, 13)
                    .SetValue(cCR6.Date6, 14)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR6.DateTimePeriodFormatQualifier2, 15)
                    .SetValue(cCR6.DateTimePeriod2, 16)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR6.PatientLocationCode, 17)
                    .SetValue(cCR6.Date7, 18)
                    .SetValue(cCR6.Date8, 19)
                    .SetValue(cCR6.Date9, 20)
                    .SetValue(cCR6.Date10, 21)
                    cCR6 = Nothing
                End With
            Case eCurrentLoop.e2000F 'CR6 2110E
                ' Same slot layout as the 2000E branch, read from the entry at mi2000F inside the
                ' entry at mi2000E.
                With scArrPtr
                    '----------------------------------------------------------------------------------
                    '   Load subscriber information
                    '----------------------------------------------------------------------------------
                    cCR62110E = CType(mcRTCResp.NewReferralResponseBatch.Item(1).Transaction, ReferralTransaction).Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(mi2000E).Loop_2000F.Item(mi2000F).CR6
                    .SetValue(cCR62110E.PrognosisCode, 1)
                    .SetValue(cCR62110E.Date1, 2)
                    .SetValue(cCR62110E.DateTimePeriodFormatQualifier1, 3)
                    'Added per PM 29598
                    .SetValue(cCR62110E.DateTimePeriod1, 4)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR62110E.Date2, 5)
                    .SetValue(cCR62110E.YesNoConditionOrResponseCode1, 6)
                    .SetValue(cCR62110E.YesNoConditionOrResponseCode2, 7)
                    .SetValue(cCR62110E.CertificationTypeCode, 8)   'New required as of 5010
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR62110E.Date3, 9)
                    .SetValue(cCR62110E.ProductServiceIdQualifier, 10)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR62110E.MedicalCodeValue, 11)
                    .SetValue(cCR62110E.Date4, 12)
                    .SetValue(cCR62110E.Date5, 13)
                    .SetValue(cCR62110E.Date6, 14)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR62110E.DateTimePeriodFormatQualifier2, 15)
                    .SetValue(cCR62110E.DateTimePeriod2, 16)
                    '----------------------------------------------------------------------------------
                    .SetValue(cCR62110E.PatientLocationCode, 17)
                    .SetValue(cCR62110E.Date7, 18)
                    .SetValue(cCR62110E.Date8, 19)
                    .SetValue(cCR62110E.Date9, 20)
                    .SetValue(cCR62110E.Date10, 21)
                    cCR62110E = Nothing
                End With
        End Select
        ' All 21 slots get the non-blank text test with no numeric check, unlike CR1, CR2 and CR5.
        ' A CR6 holding only one date or one code is still emitted.
        For miIndx = 1 To 21
            If Len(Trim(scArrPtr(miIndx))) > 0 Then
                '----------------------------------------------------------------------------------
                '   Create a response string
                '----------------------------------------------------------------------------------
                CreateResponseString(scArrPtr, "CR6")
                Exit For
            End If
        Next miIndx

' Clears the array and calls mcMisc.ReRaiseError whether the method succeeded or failed.
LoadCR6Segment_CleanUp:
        '----------------------------------------------------------------------------------
        '   Clean up variables
        '----------------------------------------------------------------------------------
        Array.Clear(scArrPtr, 0, scArrPtr.Length)
        mcMisc.ReRaiseError()
        Exit Sub
LoadCR6Segment_Error:
        ' Logs with the method name "LoadCR6Segment", then runs the shared cleanup.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCR6Segment")
        GoTo LoadCR6Segment_CleanUp
    End Sub
End Class
