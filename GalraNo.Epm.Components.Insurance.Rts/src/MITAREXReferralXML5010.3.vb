' Builds the patient-event part of a referral response as XML by walking the segments in
' mcolViewReferral and writing one LOOP record for each segment whose HierarchicalLevel is 7. A
' segment at Level 0 supplies request-level loops: trace numbers, AAA rejections, UM and HCR
' details, reference numbers, dates, diagnoses, service delivery, clinical details, paperwork and
' messages. A segment at any other level is written as a named entity with its address,
' references, contact, rejections and provider data. Coded values are usually written next to
' readable text from modEligRef lookups, and several fields are joined into one display string
' before being written. The caller's XMLFile is filled in place, and the Boolean result becomes
' True only after every segment has been written.
Imports GalraNo.Epm.Base

Partial Public Class MITAREXReferralXML5010
    Inherits GalraNo.Epm.Base.NGEPMBase

    ''' <summary>
    ''' objXML is filled in place. The result is True only if the loop over mcolViewReferral
    ''' finishes, because any runtime error jumps to ErrorHandler before the final assignment runs.
    ''' </summary>
    Private Function GetPatientEventXML(ByRef lError As Int32, ByRef objXML As XMLFile) As Boolean

        ' Bound in turn to each item of mcolViewReferral. The With block below reads every field
        ' through it, and some lines also name it in full.
        Dim oEntitySegment As MITAREXEntitySegments
        ' One index is shared by every counted loop (TRN, AAA, HI, PWK, REF). Each For restarts it
        ' at 0, so a count of 0 skips that loop and writes nothing for it.
        Dim i As Int16
        Dim sTEMP1 As String = String.Empty
        ' Scratch string for the composed display values. Each block assigns it fresh before
        ' appending, so text from one loop does not carry into the next.
        Dim sTemp As String
        ' With unstructured error handling, a failure in any lookup or XML call jumps straight to
        ' ErrorHandler, and the rest of the document is not written.
        On Error GoTo ErrorHandler

        ' The result starts as False so that every exit through the error path reports failure.
        GetPatientEventXML = False

        ' The root is created once, before the loop. If the collection is empty or holds no
        ' level-7 segment, the output is just this root and the function still returns True.
        Call objXML.CreateRoot("PATIENT_EVENT_INFORMATION")
        For Each oEntitySegment In mcolViewReferral
            ' Only segments at hierarchical level 7 are written. Segments at all other levels are
            ' skipped without output.
            If oEntitySegment.HierarchicalLevel = 7 Then
                ' Each qualifying segment opens its own LOOP record. The CreateRecordChild and
                ' CreateRecordGrandchild calls that follow are issued in order after it, so their
                ' placement depends on this call coming first.
                Call objXML.CreateRecord("LOOP", " ", 0)

                With oEntitySegment
                    ' Level 0 marks the request-level segment and is written with the fixed
                    ' ENTITY_TYPE "INFO". Any other level goes to the Else branch and is written
                    ' as a named entity.
                    If .Level = 0 Then
                        Call objXML.CreateRecordChild("ENTITY_TYPE", "INFO")
                        ' Writes one TRN_LOOP per trace entry, indexed 0 to TraceCount-1. For
                        ' example, TraceCount 2 writes two TRN_LOOP children, each holding four
                        ' trace values from the same index.
                        For i = 0 To (.TraceCount - 1)
                            Call objXML.CreateRecordChild("TRN_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(i))
                            Call objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(i))
                            Call objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(i))
                            Call objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(i))
                        Next


                        ' Writes one AAA_LOOP per rejection entry. Each raw code is written next
                        ' to its text from the modEligRef lookup, so readers get both the code and
                        ' its meaning.
                        For i = 0 To (.AAA_Count - 1)
                            Call objXML.CreateRecordChild("AAA_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("Valid_Request_Indicator", oEntitySegment.ValidRequestIndicator(i))
                            Call objXML.CreateRecordGrandchild("Rejection_Definition_ID", oEntitySegment.RejectReasonCode(i))
                            Call objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", modEligRef.GetRejectionCode(oEntitySegment.RejectReasonCode(i)))
                            Call objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", oEntitySegment.SuggestedFollowUpActionCode(i))
                            Call objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", modEligRef.GetSuggestActionCode(oEntitySegment.SuggestedFollowUpActionCode(i)))
                        Next
                        ' UM_LOOP is written only when the UM flag is set. Location_Code and
                        ' Level_Service_Code are written raw, while the other three codes also get
                        ' a lookup definition.
                        If oEntitySegment.UM_Found = True Then
                            Call objXML.CreateRecordChild("UM_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("Category_Code", oEntitySegment.UM_RequestCategoryCode)
                            Call objXML.CreateRecordGrandchild("Category_Code_Def", modEligRef.GetRequestCategoryCode(oEntitySegment.UM_RequestCategoryCode))
                            Call objXML.CreateRecordGrandchild("Certificate_Code", oEntitySegment.UM_CertificationTypeCode)
                            Call objXML.CreateRecordGrandchild("Certificate_Code_Def", modEligRef.GetCertificationTypeCode(oEntitySegment.UM_CertificationTypeCode))
                            Call objXML.CreateRecordGrandchild("Service_Code", oEntitySegment.UM_ServiceTypeCode)
                            Call objXML.CreateRecordGrandchild("Service_Code_Def", modEligRef.GetServiceType(oEntitySegment.UM_ServiceTypeCode))
                            Call objXML.CreateRecordGrandchild("Location_Code", oEntitySegment.UM_ServiceLocation)
                            Call objXML.CreateRecordGrandchild("Level_Service_Code", oEntitySegment.UM_LevelOfServiceCode)
                        End If

                        ' HCR_LOOP pairs the action code and the rejection reason code with lookup
                        ' text. The reference identifier and the response code are written as
                        ' stored.
                        If oEntitySegment.HCR_Found = True Then
                            Call objXML.CreateRecordChild("HCR_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("ACTION_CODE", oEntitySegment.HCR_ActionCode)
                            Call objXML.CreateRecordGrandchild("ACTION_CODE_DEF", modEligRef.GetCertificationActionCode(oEntitySegment.HCR_ActionCode))
                            Call objXML.CreateRecordGrandchild("REFERENCE_IDENTIFICATION", oEntitySegment.HCR_ReferenceIdentifier)
                            Call objXML.CreateRecordGrandchild("REJECTION_REASON_CODE", oEntitySegment.HCR_RejectReasonCode)
                            Call objXML.CreateRecordGrandchild("REJECTION_REASON_CODE_DEF", modEligRef.GetRejectReasonCode(oEntitySegment.HCR_RejectReasonCode))
                            Call objXML.CreateRecordGrandchild("SECOND_SURGICAL_OPINION_REQUIRED", oEntitySegment.HCR_ResponseCode)
                        End If

                        ' Or on two Len results is a bitwise Or of integers, and any nonzero
                        ' result counts as True. For example, lengths 0 and 6 give 6, so REF1_LOOP
                        ' is opened and only the non-empty field is written inside it.
                        If Len(.REF_PreviousReviewAuthNbr) Or Len(.REF_AdministrativeRefNbr) Then
                            Call objXML.CreateRecordChild("REF1_LOOP", " ")
                            If Len(.REF_PreviousReviewAuthNbr) > 0 Then
                                Call objXML.CreateRecordGrandchild("REF_PREVIOUS_AUTH_NRB", .REF_PreviousReviewAuthNbr)
                            End If
                            If Len(.REF_AdministrativeRefNbr) > 0 Then
                                Call objXML.CreateRecordGrandchild("REF_ADMIN_REF_NBR", .REF_AdministrativeRefNbr)
                            End If
                        End If
                        ' When the DTP flag is set, all ten date fields are written, including the
                        ' empty ones. The flag alone decides whether the loop appears.
                        If .DTP_Found Then
                            Call objXML.CreateRecordChild("DTP_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("ACCIDENT_DATE", .AccidentDate)
                            Call objXML.CreateRecordGrandchild("LAST_MENSTRUAL_DATE", .LastMenstrualDate)
                            Call objXML.CreateRecordGrandchild("ESTIMATED_DOB", .EstimatedBirthDate)
                            Call objXML.CreateRecordGrandchild("ONSET_OF_ILLNESS_DATE", .OnsetOfIllnessDate)
                            Call objXML.CreateRecordGrandchild("EVENT", .EventDate)
                            Call objXML.CreateRecordGrandchild("ADMISSION", .AdmissionDate)
                            Call objXML.CreateRecordGrandchild("DISCHARGE", .DischargeDate)
                            Call objXML.CreateRecordGrandchild("CERTIFICATION_ISSUE", .CertificationIssueDate)
                            Call objXML.CreateRecordGrandchild("CERTIFICATION_EXPIRATION", .CertificationExpirationDate)
                            Call objXML.CreateRecordGrandchild("CERTIFICATION_EFFECTIVE", .CertificationEffectiveDate)
                        End If




                        ' Writes one HI_Loop per diagnosis code. Each loop holds a single
                        ' DIAGNOSIS value, in index order.
                        For i = 0 To (.HI_Count - 1)
                            Call objXML.CreateRecordChild("HI_Loop", " ")
                            Call objXML.CreateRecordGrandchild("DIAGNOSIS", .HI_DiagnosisCode(i))
                        Next
                        If .HSD_Found = True Then
                            Call objXML.CreateRecordChild("HSD_Loop", " ")
                            ' Builds a single sentence-like value from the HSD pieces. For
                            ' example, quantity 3 with selection modulus 1 gives "3 <qualifier
                            ' text> per every 1 <unit text>". The remaining-periods,
                            ' calendar-pattern and time-pattern parts are appended only when their
                            ' fields are non-empty.
                            sTemp = .HSD_Quantity & " " & modEligRef.GetQuantityQualifierCode(.HSD_QuantityQualifier)

                            ' The "per every" clause is added if either the basis or the modulus
                            ' has text. If only one has text, the other is left blank inside the
                            ' phrase.
                            If Len(.HSD_BasisForMeasurement) Or Len(.HSD_SelectionModulus) Then
                                sTemp = sTemp & " per every " & .HSD_SelectionModulus & " " & modEligRef.GetUnitMeasurementCode(.HSD_BasisForMeasurement)
                            End If
                            If Len(.HSD_NumberOfPeriods) Then
                                sTemp = sTemp & " - remaining/not used " & .HSD_NumberOfPeriods & " " & _
                                    modEligRef.GetTimePeriod(.HSD_TimePeriodQualifier)
                            End If
                            If Len(.HSD_CalenderPatternCode) Then
                                sTemp = sTemp & " - " & modEligRef.GetCalendarPatternCode(.HSD_CalenderPatternCode)
                            End If
                            If Len(.HSD_TimePatternCode) Then
                                sTemp = sTemp & " - " & modEligRef.GetPatternTimeCode(.HSD_TimePatternCode)
                            End If

                            ' The parentheses make VB pass a copy of sTemp's value rather than the
                            ' variable itself, so the callee cannot change sTemp.
                            Call objXML.CreateRecordGrandchild("Services_Delivery", (sTemp))
                        End If

                        If .CL1_Found Then
                            Call objXML.CreateRecordChild("CL1_LOOP", " ")
                            ' CL1_LOOP holds only lookup text for the admission type, the
                            ' admission source and the patient status. The raw codes are not
                            ' written.
                            Call objXML.CreateRecordGrandchild("ADMISSION_TYPE", modEligRef.GetTypeOfAdmission(.CL1_AdmissionTypeCode))
                            Call objXML.CreateRecordGrandchild("ADMISSION_SOURCE", modEligRef.GetSourceOfAdmission(.CL1_AdmissionSouceCode))
                            Call objXML.CreateRecordGrandchild("PATIENT_STATUS", modEligRef.GetPatientStatus(.CL1_PatientStatusCode))
                        End If

                        If .CR1_Found Then
                            Call objXML.CreateRecordChild("CR1_LOOP", " ")
                            ' The ambulance text starts with the transport code. The quantity and
                            ' the unit code are appended only when the quantity has text; for
                            ' example, code "X" with quantity "12" and unit "DH" gives "X 12 DH".
                            sTemp = .CR1_AmbulanceTransportCode
                            If Len(.CR1_Quantity) Then
                                sTemp = sTemp & " " & .CR1_Quantity & _
                                        " " & .CR1_UnitForMeasurementCode2

                            End If
                            Call objXML.CreateRecordGrandchild("AMBULANCE_TRANSPORT", sTemp)
                        End If

                        If .CR2_Found Then
                            Call objXML.CreateRecordChild("CR2_LOOP", " ")
                            ' sTemp is cleared here because the count/quantity prefix is optional
                            ' and the earlier value must not leak in. For example, count "2",
                            ' quantity "12" and levels "C1" and "C2" give "2 OF 12 LEVEL: C1/C2".
                            ' With no count, the value is " LEVEL: C1/C2", with a leading space.
                            sTemp = String.Empty
                            If Len(.CR2_Count) > 0 And Len(.CR2_Quantity1) > 0 Then
                                sTemp = .CR2_Count & " OF " & .CR2_Quantity1
                            End If

                            If Len(.CR2_SublaxationLevelCode1) Then
                                sTemp = sTemp & " LEVEL: " & _
                                        .CR2_SublaxationLevelCode1

                            End If

                            If Len(.CR2_SublaxationLevelCode2) Then
                                sTemp = sTemp & "/" & .CR2_SublaxationLevelCode2
                            End If

                            Call objXML.CreateRecordGrandchild("SPINAL_TREATMENT", sTemp)
                        End If
                        ' In CR5_LOOP the three equipment types, the description and the delivery
                        ' code are always written. Each flow-rate value is written only when its
                        ' quantity field has text, with a fixed unit suffix added.
                        If .CR5_Found Then
                            Call objXML.CreateRecordChild("CR5_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("EQUIPMENT_TYPE_1", modEligRef.GetOxygenEquipmentTypeCode(.CR5_OxygenEquipCode1))
                            Call objXML.CreateRecordGrandchild("EQUIPMENT_TYPE_2", modEligRef.GetOxygenEquipmentTypeCode(.CR5_OxygenEquipCode2))
                            If Len(.CR5_Quantity2) Then
                                Call objXML.CreateRecordGrandchild("FLOW_RATE1", .CR5_Quantity2 & " Ltr/Min")
                            End If
                            If Len(.CR5_Quantity3) Then
                                Call objXML.CreateRecordGrandchild("FLOW_RATE2", .CR5_Quantity3 & " Times/Day")
                            End If
                            If Len(.CR5_Quantity4) Then
                                Call objXML.CreateRecordGrandchild("FLOW_RATE3", .CR5_Quantity4 & " Hrs/Period")
                            End If

                            Call objXML.CreateRecordGrandchild("DESCRIPTION", .CR5_Description2)
                            If Len(.CR5_Quantity7) Then
                                Call objXML.CreateRecordGrandchild("FLOW_RATE4", .CR5_Quantity7 & "Hrs/Period")
                            End If

                            Call objXML.CreateRecordGrandchild("DELIVERY_CODE", modEligRef.GetOxygenDeliverySystemCode(.CR5_OxygenDeliverySysCode))
                            Call objXML.CreateRecordGrandchild("EQUIPMENT_TYPE_3", modEligRef.GetOxygenEquipmentTypeCode(.CR5_OxygenEquipCode3))

                        End If

                        If .CR6_Found Then
                            Call objXML.CreateRecordChild("CR6_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("PROGNOSIS", modEligRef.GetPrognosisCode(.CR6_PrognosisCode))
                            ' The "Date: " prefix is always written, so an empty CR6_Date1 still
                            ' produces "Date: ". The period text is appended after " - " only when
                            ' it is present.
                            sTemp = "Date: " & .CR6_Date1
                            If Len(.CR6_DateTimePeriod1) Then
                                sTemp = sTemp & " - " & .CR6_DateTimePeriod1
                            End If
                            Call objXML.CreateRecordGrandchild("DATE", (sTemp))
                            ' MEDICARE_IND is written as the raw response code, while the
                            ' prognosis and the certification type are written as lookup text.
                            Call objXML.CreateRecordGrandchild("MEDICARE_IND", .CR6_ConditionResponseCode2)
                            Call objXML.CreateRecordGrandchild("CERTIFICATION", modEligRef.GetCertificationTypeCode(.CR6_CertificateTypeCode))
                        End If

                        For i = 0 To (.PWK_Count - 1)
                            Call objXML.CreateRecordChild("PWK_LOOP", " ")
                            ' Each paperwork entry reads "<report type> via <transmission code>",
                            ' with "  ID:" and "   DESC:" parts added only when those fields have
                            ' text. For example, an entry with an ID of 123 and no description
                            ' ends in "  ID:123".
                            sTemp = (.PWK_ReportTypeCode(i) & " via " & .PWK_ReportTransmissionCode(i))
                            If Len(.PWK_IdentificationCode(i)) Then
                                sTemp = sTemp & "  ID:" & (.PWK_IdentificationCode(i))
                            End If
                            If Len(.PWK_Description(i)) Then
                                sTemp = sTemp & "   DESC:" & (.PWK_Description(i))
                            End If
                            Call objXML.CreateRecordGrandchild("PAPERWORK", sTemp)
                        Next

                        ' MSG_LOOP is written only when the segment holds a non-empty message.
                        If Len(.Message) > 0 Then
                            Call objXML.CreateRecordChild("MSG_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("Messages", .Message)
                        End If
                    Else


                        ' For an entity segment, the type is written as lookup text for EntityType
                        ' rather than the fixed "INFO".
                        Call objXML.CreateRecordChild("ENTITY_TYPE", modEligRef.GetEntityType(.EntityType))
                        ' MakeFullName takes the last, middle and first name in that order. The
                        ' separate name parts are also written below, so the full name and its
                        ' parts both appear.
                        sTEMP1 = modEligRef.MakeFullName(.Name, .MiddleName, .FirstName)
                        Call objXML.CreateRecordChild("NM1_LOOP", " ")
                        Call objXML.CreateRecordGrandchild("FULL_NAME", sTEMP1)
                        Call objXML.CreateRecordGrandchild("LAST_NAME", .Name)
                        Call objXML.CreateRecordGrandchild("FIRST_NAME", .FirstName)
                        Call objXML.CreateRecordGrandchild("MIDDLE_NAME", .MiddleName)
                        Call objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
                        Call objXML.CreateRecordGrandchild("ID_DEFINITION", .IdentificationCodeDefinition)
                        Call objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)

                        ' N3_LOOP depends only on Address1. If Address1 has text, ADDRESS2 is
                        ' written even when it is empty, and if Address1 is empty no address loop
                        ' appears at all.
                        If Len(.Address1) Then
                            Call objXML.CreateRecordChild("N3_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("ADDRESS1", .Address1)
                            Call objXML.CreateRecordGrandchild("ADDRESS2", .Address2)
                        End If

                        ' N4_LOOP is gated on City alone, so a state or ZIP without a city is not
                        ' written.
                        If Len(.City) Then
                            Call objXML.CreateRecordChild("N4_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("CITY", .City)
                            Call objXML.CreateRecordGrandchild("STATE", .State)
                            Call objXML.CreateRecordGrandchild("ZIP", .Zip)
                        End If


                        For i = 0 To (.REF_Count - 1)
                            ' The reference properties below are read without an index. Setting
                            ' CurrentRef first is what changes the values they return on each
                            ' pass, so this assignment must stay ahead of those reads.
                            .CurrentRef = i
                            Call objXML.CreateRecordChild("REF_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("QUALIFIER", oEntitySegment.ReferenceQualifier)
                            Call objXML.CreateRecordGrandchild("IDENTIFICATION", oEntitySegment.ReferenceIdentification)
                            Call objXML.CreateRecordGrandchild("DESCRIPTION", oEntitySegment.ReferenceDescription)

                            ' DISPLAY joins the lookup text for the qualifier with the
                            ' identification, for example "<qualifier text>: 12345". "   DESC: "
                            ' and the description are added only when a description exists.
                            sTemp = modEligRef.GetAdditionalIdentificationType(.ReferenceQualifier) & ": " & .ReferenceIdentification
                            If Len(.ReferenceDescription) Then
                                sTemp = sTemp & "   DESC: " & .ReferenceDescription
                            End If
                            Call objXML.CreateRecordGrandchild("DISPLAY", (sTemp))
                        Next
                        ' PER_LOOP writes all three contact qualifier and number pairs whenever
                        ' the flag is set. Each qualifier gets lookup text, even if that slot is
                        ' empty.
                        If .PER_Found Then
                            Call objXML.CreateRecordChild("PER_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("Contact_Name", .ContactName)
                            Call objXML.CreateRecordGrandchild("Contact_Qualifier1", .ContactQualifier1)
                            Call objXML.CreateRecordGrandchild("Contact_Qualifier1_Value", modEligRef.GetComunicationNumberType(.ContactQualifier1))
                            Call objXML.CreateRecordGrandchild("Contact_Number1", .ContactNumber1)
                            Call objXML.CreateRecordGrandchild("Contact_Qualifier2", .ContactQualifier2)
                            Call objXML.CreateRecordGrandchild("Contact_Qualifier2_Value", modEligRef.GetComunicationNumberType(.ContactQualifier2))
                            Call objXML.CreateRecordGrandchild("Contact_Number2", .ContactNumber2)
                            Call objXML.CreateRecordGrandchild("Contact_Qualifier3", .ContactQualifier3)
                            Call objXML.CreateRecordGrandchild("Contact_Qualifier3_Value", modEligRef.GetComunicationNumberType(.ContactQualifier3))
                            Call objXML.CreateRecordGrandchild("Contact_Number3", .ContactNumber3)
                            Call objXML.CreateRecordGrandchild("Contact_Reference", .ContactReference)
                        End If

                        ' These are the same AAA rejection fields written for the Level 0 segment,
                        ' repeated here so entity-level rejections appear under the entity's LOOP.
                        For i = 0 To (.AAA_Count - 1)
                            Call objXML.CreateRecordChild("AAA_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("Valid_Request_Indicator", oEntitySegment.ValidRequestIndicator(i))
                            Call objXML.CreateRecordGrandchild("Rejection_Definition_ID", oEntitySegment.RejectReasonCode(i))
                            Call objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", modEligRef.GetRejectionCode(oEntitySegment.RejectReasonCode(i)))
                            Call objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", oEntitySegment.SuggestedFollowUpActionCode(i))
                            Call objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", modEligRef.GetSuggestActionCode(oEntitySegment.SuggestedFollowUpActionCode(i)))
                        Next
                        ' PRV_LOOP writes the provider code and the ID qualifier, each with lookup
                        ' text, followed by the raw provider identifier.
                        If .PRV_Found Then
                            Call objXML.CreateRecordChild("PRV_LOOP", " ")
                            Call objXML.CreateRecordGrandchild("PRV_CODE", oEntitySegment.ProviderCode)
                            Call objXML.CreateRecordGrandchild("PRV_CODE_DEF", modEligRef.GetProviderCode(oEntitySegment.ProviderCode))
                            Call objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER", oEntitySegment.ProviderIdentificationQualifier)
                            Call objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER_DEF", modEligRef.GetProviderIDCode(oEntitySegment.ProviderIdentificationQualifier))
                            Call objXML.CreateRecordGrandchild("PRV_ID", oEntitySegment.ProviderIdentification)
                        End If
                    End If

                End With

            End If

        Next

        ' Reached only after every segment has been processed without error, so True means the
        ' whole section was written.
        GetPatientEventXML = True

EXITP:
        ' Both the success path and the error path pass through here. A normal run falls through
        ' from the True assignment, and ErrorHandler jumps back after reporting.
        Call mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' The error is reported with the class name and the method name. Control then returns to
        ' EXITP, and the function result keeps the False set at entry.
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "GetPatientEventXML")
        GoTo EXITP

    End Function

End Class
