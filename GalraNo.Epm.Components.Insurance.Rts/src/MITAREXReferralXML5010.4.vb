' Turns the class's mcolViewReferral collection of MITAREXEntitySegments into a nested XML view
' through an XMLFile. Each entry becomes a LEVEL record made of child groups, and each group
' carries grandchild fields. The entry's hierarchicalLevel picks one of four layouts: subscriber,
' dependent, review certification or service certification. The last two split again on the
' entry's Level into an event layout or a named-entity layout. Coded values are usually written
' twice, once raw and once in a *_Def field through a description lookup such as GetRejectionCode
' or GetServiceType. Option Strict Off lets integer Len results and the bitwise Or of two lengths
' act directly as If conditions, and every exit goes through one label so errors are reported in
' one place.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc


Partial Public Class MITAREXReferralXML5010
  Inherits NGEPMBase

#Region " Functions " 'Placeholder REQUIRED BY ENTERPRISE TEMPLATE
  ''' <summary>
  ''' Writes the whole collection under a VIEW_REFERRAL_LOOP root and returns True only after every
  ''' entry has been processed. It returns False when mcolViewReferral is Nothing or when any
  ''' runtime error is caught. objXML must be a live XMLFile: calling CreateRoot on Nothing raises
  ''' an exception, which the handler below catches, so the call returns False.
  ''' </summary>
  Private Function GetViewReferralXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
    ' Points at the current collection item and is the subject of each With block below, so every
    ' unqualified .Member in a branch reads from this one entry.
    Dim objViewReferral As MITAREXEntitySegments
    ' i indexes the zero-based per-entry arrays and the REF cursor, and j walks the collection
    ' from 1 to Count. Both are Short, so a count above 32767 overflows; the error handler catches
    ' that and the result stays False.
    Dim i, j As Short
    ' Shared scratch text for the level label, the full name and each composed summary (HSD, CR1,
    ' CR2, CR6, SV1, SV2, SV3). Each composite begins with a fresh assignment before anything is
    ' appended, so no text carries over from an earlier group.
    Dim sTempString As String = System.String.Empty
    ' Used only for the REF DISPLAY field. It is reassigned at the start of every REF iteration,
    ' so the description suffix of one reference never leaks into the next.
    Dim sDisplay As String = System.String.Empty
    ' From here on, any runtime error, including one raised inside a lookup function or an XMLFile
    ' call, jumps to L1. Groups written before the failure are not removed.
    On Error GoTo L1
    ' The result starts False and is set True only after the loop, so any early exit through L0
    ' reports failure to the caller.
    GetViewReferralXML = False


    ' A missing collection takes the early exit: no root and no records are written, and the
    ' function returns False through L0.
    If mcolViewReferral Is Nothing Then
      GoTo L0
    End If


    'DTP_LOOP Event Dates, Certification Dates (date ranges)
    'HSD_LOOP Services Delivery Pattern (Not 270)
    'HI_LOOP Diagnosis Codes
    'PRV_LOOP Provider(Onlys code and identifier)

    objXML.CreateRoot("VIEW_REFERRAL_LOOP")

    ' Entries are written in collection order, and each matched entry opens its own LEVEL record,
    ' so the record order in the XML follows the collection order.
    For j = 1 To mcolViewReferral.Count
      ' The entry is taken by position. Only its hierarchicalLevel string, and in two branches its
      ' Level, decide how it is written.
      objViewReferral = mcolViewReferral.Item(j)

      ' hierarchicalLevel is compared as text with CStr of each EpmLevels member, so it must hold
      ' exactly that string form. An entry matching none of the four cases has no Case Else, so
      ' nothing at all is written for it and the loop moves on.
      Select Case objViewReferral.hierarchicalLevel
        ' Subscriber layout, in order: LEVEL_NAME SUBSCRIBER, NM1, an optional DMG group, N3, N4,
        ' TRN, AAA and finally REF.
        Case CStr(EpmLevels.Subscriber)
          With objViewReferral

            sTempString = "SUBSCRIBER"
            ' Every group below is written as a child call with a single-space value, immediately
            ' followed by its grandchild calls. The grouping in the output depends on keeping each
            ' group's calls together and in this order.
            objXML.CreateRecord("LEVEL", " ", 0)
            objXML.CreateRecordChild("LEVEL_NAME", sTempString)

            objXML.CreateRecordChild("NM1_LOOP", " ")
            ' MakeFullName always receives last, middle, first in that order. Every branch builds
            ' FULL_NAME with the same argument order, so all levels format names alike.
            sTempString = MakeFullName(.name, .MiddleName, .firstName)
            objXML.CreateRecordGrandchild("FULL_NAME", sTempString)
            objXML.CreateRecordGrandchild("LAST_NAME", .name)
            objXML.CreateRecordGrandchild("FIRST_NAME", .firstName)
            objXML.CreateRecordGrandchild("MIDDLE_NAME", .MiddleName)
            ' The identification fields are copied raw with no lookup. ID_QUALIFIER and
            ' ID_DEFINITION are kept side by side, so no *_Def field is built here.
            objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
            objXML.CreateRecordGrandchild("ID_DEFINITION", .IdentificationCodeDefinition)
            objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)

            ' The DMG group appears only when a birth date has text. A subscriber with a gender
            ' but no birth date writes no gender at all.
            If Len(.DateOfBirth) > 0 Then
              objXML.CreateRecordChild("DMG_LOOP", " ")              'DMG
              objXML.CreateRecordGrandchild("DOB", .DateOfBirth)
              objXML.CreateRecordGrandchild("GENDER", .Gender)
            End If

            ' Len returns 0 for an empty or Nothing string, and 0 is False. The N3 group,
            ' including ADDRESS2, is therefore written only when the first address line has text;
            ' an Address2 without an Address1 is dropped.
            If Len(.Address1) Then                         'N3 Address1
              objXML.CreateRecordChild("N3_LOOP", " ")
              objXML.CreateRecordGrandchild("ADDRESS1", .Address1)           'N31 First line of the address
              objXML.CreateRecordGrandchild("ADDRESS2", .Address2)
            End If

            ' The N4 group depends on City alone. State and Zip are written only alongside a
            ' non-empty City, even if they have values themselves.
            If Len(.City) Then                            'N4 City Line
              objXML.CreateRecordChild("N4_LOOP", " ")
              objXML.CreateRecordGrandchild("CITY", .City)                                   'N41 - City
              objXML.CreateRecordGrandchild("STATE", .State)                   'N42 - State
              objXML.CreateRecordGrandchild("ZIP", .Zip)
            End If

            ' Trace groups are written only when TRN_Found is set, one group per trace. The four
            ' trace arrays are read at the same index i, from 0 to TraceCount - 1.
            If .TRN_Found Then                                 'TRN -Trace number loop starts here  Trace Number is received Back
              For i = 0 To .TraceCount - 1
                objXML.CreateRecordChild("TRN_LOOP", " ")              'TRN
                objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(i))      'TRN01 Trace Type Code
                objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(i))   'TRN02 - Trace Id
                objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(i))          'TRN03 Originating company id
                objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(i))     'TRN04 Reference Identificaiton
              Next
            End If

            ' One AAA group per rejection, from 0 to AAA_Count - 1, so a count of zero writes
            ' none. Each code appears raw and beside its lookup text, for example
            ' Rejection_Definition_ID_Def is GetRejectionCode of the same array element.
            For i = 0 To .AAA_Count - 1                                   'AAA - Same logic as eligibilty
              objXML.CreateRecordChild("AAA_LOOP", " ")
              objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
              objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
              objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
              objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
              objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
            Next

            For i = 0 To .REF_Count - 1                     'Reference loop
              ' The Reference properties take no index, so CurrentRef is set to i first. The reads
              ' below must stay after this assignment, or they would return the previous
              ' reference.
              .CurrentRef = i                               ' adding new additional identification
              objXML.CreateRecordChild("REF_LOOP", " ")
              objXML.CreateRecordGrandchild("QUALIFIER", .ReferenceQualifier)           'REF - Qualifier
              objXML.CreateRecordGrandchild("IDENTIFICATION", .ReferenceIdentification)      'REF - Value
              objXML.CreateRecordGrandchild("DESCRIPTION", .ReferenceDescription)
              ' DISPLAY joins the qualifier's lookup text and the value. A lookup text of "Member
              ' ID" with value 123 gives "Member ID: 123"; a description "Plan A" extends it to
              ' "Member ID: 123   DESC: Plan A", with three spaces before DESC.
              sDisplay = GetAdditionalIdentificationType(.ReferenceQualifier) & ": " & .ReferenceIdentification
              If Len(.ReferenceDescription) Then sDisplay = sDisplay & "   DESC: " & .ReferenceDescription
              objXML.CreateRecordGrandchild("DISPLAY", sDisplay)
            Next

          End With

        ' Dependent layout: the same groups as the subscriber, with two differences in shape. DOB
        ' and GENDER are written as direct children of the level instead of a DMG group, and the
        ' REF groups come before the AAA groups.
        Case CStr(EpmLevels.dependent)
          With objViewReferral

            sTempString = "DEPENDENT"
            objXML.CreateRecord("LEVEL", " ", 0)
            objXML.CreateRecordChild("LEVEL_NAME", sTempString)

            objXML.CreateRecordChild("NM1_LOOP", " ")
            sTempString = MakeFullName(.name, .MiddleName, .firstName)
            objXML.CreateRecordGrandchild("FULL_NAME", sTempString)
            objXML.CreateRecordGrandchild("LAST_NAME", .name)
            objXML.CreateRecordGrandchild("FIRST_NAME", .firstName)
            objXML.CreateRecordGrandchild("MIDDLE_NAME", .MiddleName)
            objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
            objXML.CreateRecordGrandchild("ID_DEFINITION", .IdentificationCodeDefinition)
            objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)

            ' There is no length test here, so both values are written as children of the LEVEL
            ' record even when blank. A consumer must look for them outside any group.
            objXML.CreateRecordChild("DOB", .DateOfBirth)        'DMG
            objXML.CreateRecordChild("GENDER", .Gender)

            If Len(.Address1) Then                         'N3 Address1
              objXML.CreateRecordChild("N3_LOOP", " ")
              objXML.CreateRecordGrandchild("ADDRESS1", .Address1)           'N31 First line of the address
              objXML.CreateRecordGrandchild("ADDRESS2", .Address2)
            End If

            If Len(.City) Then                            'N4 City Line
              objXML.CreateRecordChild("N4_LOOP", " ")
              objXML.CreateRecordGrandchild("CITY", .City)                                   'N41 - City
              objXML.CreateRecordGrandchild("STATE", .State)                   'N42 - State
              objXML.CreateRecordGrandchild("ZIP", .Zip)
            End If

            ' Traces follow the same rule as for the subscriber: they are gated by TRN_Found and
            ' written one group per index.
            If .TRN_Found Then                                 'TRN -Trace number loop starts here  Trace Number is received Back
              For i = 0 To .TraceCount - 1
                objXML.CreateRecordChild("TRN_LOOP", " ")              'TRN
                objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(i))      'TRN01 Trace Type Code
                objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(i))   'TRN02 - Trace Id
                objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(i))          'TRN03 Originating company id
                objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(i))     'TRN04 Reference Identificaiton
              Next
            End If

            For i = 0 To .REF_Count - 1                     'Reference loop
              .CurrentRef = i                               ' adding new additional identification
              objXML.CreateRecordChild("REF_LOOP", " ")
              objXML.CreateRecordGrandchild("QUALIFIER", .ReferenceQualifier)           'REF - Qualifier
              objXML.CreateRecordGrandchild("IDENTIFICATION", .ReferenceIdentification)      'REF - Value
              objXML.CreateRecordGrandchild("DESCRIPTION", .ReferenceDescription)
              sDisplay = GetAdditionalIdentificationType(.ReferenceQualifier) & ": " & .ReferenceIdentification
              If Len(.ReferenceDescription) Then sDisplay = sDisplay & "   DESC: " & .ReferenceDescription
              objXML.CreateRecordGrandchild("DISPLAY", sDisplay)
            Next

            'AAA - Error Loop
            For i = 0 To .AAA_Count - 1                                   'AAA - Same logic as eligibilty
              ' For a dependent, the rejection groups are written after the references.
              objXML.CreateRecordChild("AAA_LOOP", " ")
              objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
              objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
              objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
              objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
              objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
            Next

          End With

        ' Review-certification entries use Level to choose a layout. Level 0 is the patient event
        ' with trace, rejection, review, date, diagnosis and clinical groups. Any other Level is
        ' written as a named entity with ENTITY_TYPE, name, address, references, contact,
        ' rejections and provider data.
        Case CStr(EpmLevels.ReviewCertInfo)
          ' The label is set before the Level test, but only the Level 0 path writes it. The
          ' entity path reuses sTempString for a full name.
          sTempString = "PATIENT EVENT"

          With objViewReferral
            ' Only a Level equal to 0 selects the event layout. Every other value, not just 1,
            ' takes the entity layout.
            If .Level = 0 Then

              objXML.CreateRecord("LEVEL", " ", 0)
              objXML.CreateRecordChild("LEVEL_NAME", sTempString)
              ' This trace loop is not gated by TRN_Found, so every trace counted in TraceCount is
              ' written. A count of zero writes none because the loop range is empty.
              For i = 0 To .TraceCount - 1
                objXML.CreateRecordChild("TRN_LOOP", " ")              'TRN
                objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(i))      'TRN01 Trace Type Code
                objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(i))   'TRN02 - Trace Id
                objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(i))          'TRN03 Originating company id
                objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(i))     'TRN04 Reference Identificaiton
              Next

              For i = 0 To .AAA_Count - 1                                   'AAA - Same logic as eligibilty
                objXML.CreateRecordChild("AAA_LOOP", " ")
                objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
              Next
              ' The UM group pairs UM01 to UM03 with their description lookups. The location and
              ' level-of-service codes are written raw.
              If .UM_Found Then                                             'UM - Looop starts here
                objXML.CreateRecordChild("UM_LOOP", " ")
                objXML.CreateRecordGrandchild("Category_Code", .UM_RequestCategoryCode)            'UM01
                objXML.CreateRecordGrandchild("Category_Code_Def", GetRequestCategoryCode(.UM_RequestCategoryCode))   'Description of the UM01
                objXML.CreateRecordGrandchild("Certificate_Code", .UM_CertificationTypeCode)         'UM02
                objXML.CreateRecordGrandchild("Certificate_Code_Def", GetCertificationTypeCode(.UM_CertificationTypeCode))   'Description of the UM02
                objXML.CreateRecordGrandchild("Service_Code", .UM_ServiceTypeCode)                 'UM03
                objXML.CreateRecordGrandchild("Service_Code_Def", GetServiceType(.UM_ServiceTypeCode))          'Description of the UM03
                objXML.CreateRecordGrandchild("Location_Code", .UM_ServiceLocation)                 'UM04
                objXML.CreateRecordGrandchild("Level_Service_Code", .UM_LevelOfServiceCode)                  'UM10
              End If

              ' The HCR action code and reject reason code each get a description lookup. The
              ' reference and the second-opinion response code are written as received.
              If .HCR_Found Then                                          'HCR - Looop starts here
                objXML.CreateRecordChild("HCR_LOOP", " ")
                objXML.CreateRecordGrandchild("ACTION_CODE", .HCR_ActionCode)           'HCR01
                objXML.CreateRecordGrandchild("ACTION_CODE_DEF", GetCertificationActionCode(.HCR_ActionCode))     'Description of the HCR01
                objXML.CreateRecordGrandchild("REFERENCE_IDENTIFICATION", .HCR_ReferenceIdentifier)  'HCR02
                objXML.CreateRecordGrandchild("REJECTION_REASON_CODE", .HCR_RejectReasonCode)      'HCR03
                objXML.CreateRecordGrandchild("REJECTION_REASON_CODE_DEF", GetRejectReasonCode(.HCR_RejectReasonCode)) 'Description of the HCR03
                objXML.CreateRecordGrandchild("SECOND_SURGICAL_OPINION_REQUIRED", .HCR_ResponseCode)         'HCR05
              End If


              ' Len(a) Or Len(b) is a bitwise Or of the two lengths and is nonzero when either has
              ' text. With lengths 0 and 7 it gives 7, so REF1_LOOP opens and only the non-empty
              ' field is written beneath it.
              If Len(.REF_PreviousReviewAuthNbr) Or Len(.REF_AdministrativeRefNbr) Then
                objXML.CreateRecordChild("REF1_LOOP", " ")
                If Len(.REF_PreviousReviewAuthNbr) > 0 Then
                  objXML.CreateRecordGrandchild("REF_PREVIOUS_AUTH_NRB", .REF_PreviousReviewAuthNbr)
                End If
                If Len(.REF_AdministrativeRefNbr) > 0 Then
                  objXML.CreateRecordGrandchild("REF_ADMIN_REF_NBR", .REF_AdministrativeRefNbr)
                End If
              End If

              ' Whenever DTP_Found is set, all seven date fields are written, including blank
              ' ones. Every present DTP group therefore has the same set of fields.
              If .DTP_Found Then                                                  'DTP - Looop starts here
                objXML.CreateRecordChild("DTP_LOOP", " ")
                objXML.CreateRecordGrandchild("Event", .EventDate)                                'DTP004
                objXML.CreateRecordGrandchild("Admission", .AdmissionDate)                             'DTP005
                objXML.CreateRecordGrandchild("Discharge", .DischargeDate)                           'DTP006
                objXML.CreateRecordGrandchild("Certification_Issue", .CertificationIssueDate)              'DTP007
                objXML.CreateRecordGrandchild("Certification_Expiration", .CertificationExpirationDate)     'DTP008
                objXML.CreateRecordGrandchild("Certification_Effective", .CertificationEffectiveDate)    'DTP009
                objXML.CreateRecordGrandchild("Services_Review_Request", .ServicesReviewRequestDate)      'DTP0310
              End If

              ' One diagnosis group per code, from 0 to HI_Count - 1. The child element is spelled
              ' HI_Loop in mixed case, unlike the other group names.
              For i = 0 To .HI_Count - 1
                objXML.CreateRecordChild("HI_Loop", " ")                                  'HI - Loop starts here
                objXML.CreateRecordGrandchild("DIAGNOSIS", .HI_DiagnosisCode(i))                   'HI01
              Next

              If .HSD_Found Then                                                   'HSD - Loop starts here
                objXML.CreateRecordChild("HSD_LOOP", " ")                                 'HSD
                ' Services_Delivery is one sentence built piece by piece. With quantity 2,
                ' qualifier text "Visits", modulus 1, basis text "Week", 3 periods and period text
                ' "Months", it reads "2 Visits per every 1 Week - remaining/not used 3 Months".
                ' Calendar and time pattern texts are appended after " - " when their codes have
                ' text.
                sTempString = .HSD_Quantity & " " & GetQuantityQualifierCode(.HSD_QuantityQualifier)
                ' The "per every" clause is added when either the basis or the modulus has text.
                ' If only one is set, the other part is blank inside the clause.
                If Len(.HSD_BasisForMeasurement) Or Len(.HSD_SelectionModulus) Then
                  sTempString = sTempString & " per every " & .HSD_SelectionModulus & " " & GetUnitMeasurementCode(.HSD_BasisForMeasurement)
                End If
                If Len(.HSD_NumberOfPeriods) Then
                  sTempString = sTempString & " - remaining/not used " & .HSD_NumberOfPeriods & " " & GetTimePeriod(.HSD_TimePeriodQualifier)
                End If
                If Len(.HSD_CalenderPatternCode) Then
                  sTempString = sTempString & " - " & GetCalendarPatternCode(.HSD_CalenderPatternCode)
                End If
                If Len(.HSD_TimePatternCode) Then
                  sTempString = sTempString & " - " & GetPatternTimeCode(.HSD_TimePatternCode)
                End If
                objXML.CreateRecordGrandchild("Services_Delivery", sTempString)
              End If

              ' For CL1, only the lookup texts are written. The raw admission type, source and
              ' status codes do not appear in the output.
              If .CL1_Found Then                                                'CL1 - Loop starts here
                objXML.CreateRecordChild("CL1_LOOP", " ")
                objXML.CreateRecordGrandchild("ADMISSION_TYPE", GetTypeOfAdmission(.CL1_AdmissionTypeCode))    'CL101
                objXML.CreateRecordGrandchild("ADMISSION_SOURCE", GetSourceOfAdmission(.CL1_AdmissionSouceCode))  'CL102
                objXML.CreateRecordGrandchild("PATIENT_STATUS", GetPatientStatus(.CL1_PatientStatusCode))     'CL103
              End If

              If .CR1_Found Then                                               'CR1 - Loop starts here
                'ambulance transportation information
                objXML.CreateRecordChild("CR1_LOOP", " ")
                ' AMBULANCE_TRANSPORT is the transport code alone, unless a quantity exists. Code
                ' X, quantity 12 and unit U give "X 12 U", and the unit is added only together
                ' with the quantity.
                sTempString = .CR1_AmbulanceTransportCode
                If Len(.CR1_Quantity) Then sTempString = sTempString & " " & .CR1_Quantity & " " & .CR1_UnitForMeasurementCode2
                objXML.CreateRecordGrandchild("AMBULANCE_TRANSPORT", sTempString)
              End If

              If .CR2_Found Then                                             'CR2 - Loop Starts here
                objXML.CreateRecordChild("CR2_LOOP", " ")
                sTempString = System.String.Empty
                ' The count-of-total part needs both values: 3 and 12 give "3 OF 12". If either is
                ' blank, the text starts with " LEVEL: " instead. The second level code is
                ' appended after a slash even when the first one is blank.
                If Len(.CR2_Count) > 0 And Len(.CR2_Quantity1) > 0 Then sTempString = .CR2_Count & " OF " & .CR2_Quantity1
                If Len(.CR2_SublaxationLevelCode1) Then sTempString = sTempString & " LEVEL: " & .CR2_SublaxationLevelCode1
                If Len(.CR2_SublaxationLevelCode2) Then sTempString = sTempString & "/" & .CR2_SublaxationLevelCode2
                objXML.CreateRecordGrandchild("SPINAL_TREATMENT", sTempString)
              End If

              If .CR5_Found Then                                                  'CR5 - Loop starts here
                'Home oxygen Therapy - Oxygen Equipment
                objXML.CreateRecordChild("CR5_LOOP", " ")
                ' Equipment codes and the delivery system code always go through their lookups.
                ' Each flow field appears only when its quantity has text and carries a fixed unit
                ' suffix.
                objXML.CreateRecordGrandchild("EQUIPMENT_TYPE_1", GetOxygenEquipmentTypeCode(.CR5_OxygenEquipCode1)) 'CR501
                objXML.CreateRecordGrandchild("EQUIPMENT_TYPE_2", GetOxygenEquipmentTypeCode(.CR5_OxygenEquipCode2)) 'CR503
                ' CR5_Quantity2 of 2 gives FLOW_RATE1 "2 Ltr/Min". FLOW_RATE4 below has no space
                ' before its unit, so 8 gives "8Hrs/Period".
                If Len(.CR5_Quantity2) Then objXML.CreateRecordGrandchild("FLOW_RATE1", .CR5_Quantity2 & " Ltr/Min")   'CR505
                If Len(.CR5_Quantity3) Then objXML.CreateRecordGrandchild("FLOW_RATE2", .CR5_Quantity3 & " Times/Day") 'CR506
                If Len(.CR5_Quantity4) Then objXML.CreateRecordGrandchild("FLOW_RATE3", .CR5_Quantity4 & " Hrs/Period")  'CR507
                objXML.CreateRecordGrandchild("DESCRIPTION", .CR5_Description2)                                       'CR508
                If Len(.CR5_Quantity7) Then objXML.CreateRecordGrandchild("FLOW_RATE4", .CR5_Quantity7 & "Hrs/Period") 'CR511

                ' The delivery system and the third equipment type are written after FLOW_RATE4,
                ' so the field order in this group does not follow the element numbering in the
                ' trailing comments.
                objXML.CreateRecordGrandchild("DELIVERY_CODE", GetOxygenDeliverySystemCode(.CR5_OxygenDeliverySysCode)) 'CR510
                objXML.CreateRecordGrandchild("EQUIPMENT_TYPE_3", GetOxygenEquipmentTypeCode(.CR5_OxygenEquipCode3))  'CR5012
              End If

              If .CR6_Found Then                                              'CR6 - Loop starts here
                objXML.CreateRecordChild("CR6_LOOP", " ")
                objXML.CreateRecordGrandchild("PROGNOSIS", GetPrognosisCode(.CR6_PrognosisCode))  'CR601
                ' DATE always starts with "Date: " and CR6_Date1, even when the date is blank. It
                ' gains " - " and the period only when CR6_DateTimePeriod1 has text.
                sTempString = "Date: " & .CR6_Date1
                If Len(.CR6_DateTimePeriod1) Then sTempString = sTempString & " - " & .CR6_DateTimePeriod1  'DTM02
                objXML.CreateRecordGrandchild("DATE", sTempString)                                                'DTM
                objXML.CreateRecordGrandchild("MEDICARE_IND", .CR6_ConditionResponseCode2)   'CR604
                objXML.CreateRecordGrandchild("CERTIFICATION", GetCertificationTypeCode(.CR6_CertificateTypeCode))  'CR605
              End If

              ' MSG_LOOP is written only for a non-empty Message and holds it as a single field.
              If Len(.Message) > 0 Then
                objXML.CreateRecordChild("MSG_LOOP", " ")
                objXML.CreateRecordGrandchild("Messages", .Message)
              End If

            Else

              ' The entity path labels the record with ENTITY_TYPE instead of LEVEL_NAME. Its
              ' group order is NM1, N3, N4, REF, PER, AAA, PRV.
              objXML.CreateRecord("LEVEL", " ", 0)
              objXML.CreateRecordChild("ENTITY_TYPE", .EntityType)
              sTempString = MakeFullName(.name, .firstName, .MiddleName)
              objXML.CreateRecordChild("NM1_LOOP", " ")
              sTempString = MakeFullName(.name, .MiddleName, .firstName)
              objXML.CreateRecordGrandchild("FULL_NAME", sTempString)
              objXML.CreateRecordGrandchild("LAST_NAME", .name)
              objXML.CreateRecordGrandchild("FIRST_NAME", .firstName)
              objXML.CreateRecordGrandchild("MIDDLE_NAME", .MiddleName)
              objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
              objXML.CreateRecordGrandchild("ID_DEFINITION", .IdentificationCodeDefinition)
              objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)


              If Len(.Address1) Then                         'N3 Address1
                objXML.CreateRecordChild("N3_LOOP", " ")
                objXML.CreateRecordGrandchild("ADDRESS1", .Address1)           'N31 First line of the address
                objXML.CreateRecordGrandchild("ADDRESS2", .Address2)
              End If

              If Len(.City) Then                            'N4 City Line
                objXML.CreateRecordChild("N4_LOOP", " ")
                objXML.CreateRecordGrandchild("CITY", .City)                                   'N41 - City
                objXML.CreateRecordGrandchild("STATE", .State)                   'N42 - State
                objXML.CreateRecordGrandchild("ZIP", .Zip)
              End If

              ' This uses the same cursor pattern as the subscriber: CurrentRef must be set before
              ' each read of the Reference properties.
              For i = 0 To .REF_Count - 1                     'Reference loop
                .CurrentRef = i                               ' adding new additional identification
                objXML.CreateRecordChild("REF_LOOP", " ")
                objXML.CreateRecordGrandchild("QUALIFIER", .ReferenceQualifier)           'REF - Qualifier
                objXML.CreateRecordGrandchild("IDENTIFICATION", .ReferenceIdentification)      'REF - Value
                objXML.CreateRecordGrandchild("DESCRIPTION", .ReferenceDescription)
                sDisplay = GetAdditionalIdentificationType(.ReferenceQualifier) & ": " & .ReferenceIdentification
                If Len(.ReferenceDescription) Then sDisplay = sDisplay & "   DESC: " & .ReferenceDescription
                objXML.CreateRecordGrandchild("DISPLAY", sDisplay)
              Next

              ' When PER_Found is set, all three qualifier and number pairs are written, each
              ' qualifier with its GetComunicationNumberType lookup. Empty slots still produce
              ' empty fields.
              If .PER_Found Then                                                     'PER - Loop starts here
                objXML.CreateRecordChild("PER_LOOP", " ")
                objXML.CreateRecordGrandchild("Contact_Name", .ContactName)                    'PER02 - Name
                objXML.CreateRecordGrandchild("Contact_Qualifier1", .ContactQualifier1)              'PER03 - Number Type 1

                objXML.CreateRecordGrandchild("Contact_Qualifier1_Value", GetComunicationNumberType(.ContactQualifier1))       'PER03 - Number Type Desc 1
                objXML.CreateRecordGrandchild("Contact_Number1", .ContactNumber1)            'PER04 - Number 1
                objXML.CreateRecordGrandchild("Contact_Qualifier2", .ContactQualifier2)              'PER05 - Number Type 2

                objXML.CreateRecordGrandchild("Contact_Qualifier2_Value", GetComunicationNumberType(.ContactQualifier2))      'PER05 - Number Type Desc 2
                objXML.CreateRecordGrandchild("Contact_Number2", .ContactNumber2)                'PER06 - Number 2

                objXML.CreateRecordGrandchild("Contact_Qualifier3", .ContactQualifier3)              'PER07 - Number Type 3
                objXML.CreateRecordGrandchild("Contact_Qualifier3_Value", GetComunicationNumberType(.ContactQualifier3)) 'PER07 - Number Type Desc 3
                objXML.CreateRecordGrandchild("Contact_Number3", .ContactNumber3)              'PER08 - Number 3

                objXML.CreateRecordGrandchild("Contact_Reference", .ContactReference)
              End If

              ' The rejections of an entity are written after its contact group and before its
              ' provider group.
              For i = 0 To .AAA_Count - 1                  'AAA - Service Information and Reject Reason Codes
                objXML.CreateRecordChild("AAA_LOOP", " ")
                objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
              Next

              ' The provider code and the identifier qualifier each get a description lookup next
              ' to the raw value. The identifier itself is written raw.
              If .PRV_Found Then
                objXML.CreateRecordChild("PRV_LOOP", " ")                          'PRV - Provider Information
                objXML.CreateRecordGrandchild("PRV_CODE", .ProviderCode)
                objXML.CreateRecordGrandchild("PRV_CODE_DEF", GetProviderCode(.ProviderCode))                   'PRV02 - Code Desc.
                objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER", .ProviderIdentificationQualifier)                        'PRV03 - Qualifier for the Provider ID.
                objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER_DEF", GetProviderIDCode(.ProviderIdentificationQualifier))           'PRV03 -  Qualifier for the Provider ID Desc.
                objXML.CreateRecordGrandchild("PRV_ID", .ProviderIdentification)                 'PRV04 - Identifier code for the Provider
              End If

            End If

          End With

        ' Service-certification entries mirror the review case. Level 0 is the service, labelled
        ' SERVICE, with SV1, SV2, SV3 and tooth groups in place of the diagnosis and clinical
        ' groups. Any other Level is written with the same entity layout as the review branch.
        Case CStr(EpmLevels.ServicesCertInfo)
          sTempString = "SERVICE"

          With objViewReferral
            If .Level = 0 Then

              objXML.CreateRecord("LEVEL", " ", 0)
              objXML.CreateRecordChild("LEVEL_NAME", sTempString)
              'TRN -Trace number loop starts here  Trace Number is received back
              If .TraceCount > 0 Then
                ' Traces here are gated by TraceCount rather than TRN_Found. A loop from 0 to -1
                ' already runs zero times, so a zero count gives the same result as the ungated
                ' review loop.
                For i = 0 To .TraceCount - 1
                  objXML.CreateRecordChild("TRN_LOOP", " ")              'TRN
                  objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(i))      'TRN01 Trace Type Code
                  objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(i))   'TRN02 - Trace Id
                  objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(i))          'TRN03 Originating company id
                  objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(i))     'TRN04 Reference Identificaiton
                Next
              End If

              For i = 0 To .AAA_Count - 1                                   'AAA - Same logic as eligibilty
                objXML.CreateRecordChild("AAA_LOOP", " ")
                objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
              Next

              ' The UM group matches the review branch: UM01 to UM03 with lookups, and location
              ' and level of service written raw.
              If .UM_Found Then                                         'UM - Looop starts here
                objXML.CreateRecordChild("UM_LOOP", " ")
                objXML.CreateRecordGrandchild("Category_Code", .UM_RequestCategoryCode)            'UM01
                objXML.CreateRecordGrandchild("Category_Code_Def", GetRequestCategoryCode(.UM_RequestCategoryCode))   'Description of the UM01
                objXML.CreateRecordGrandchild("Certificate_Code", .UM_CertificationTypeCode)         'UM02
                objXML.CreateRecordGrandchild("Certificate_Code_Def", GetCertificationTypeCode(.UM_CertificationTypeCode))   'Description of the UM02
                objXML.CreateRecordGrandchild("Service_Code", .UM_ServiceTypeCode)                 'UM03
                objXML.CreateRecordGrandchild("Service_Code_Def", GetServiceType(.UM_ServiceTypeCode))          'Description of the UM03
                objXML.CreateRecordGrandchild("Location_Code", .UM_ServiceLocation)                 'UM04
                objXML.CreateRecordGrandchild("Level_Service_Code", .UM_LevelOfServiceCode)                  'UM10
              End If

              If .HCR_Found Then
                objXML.CreateRecordChild("HCR_LOOP", " ")                            'HCR - Looop starts here
                objXML.CreateRecordGrandchild("ACTION_CODE", .HCR_ActionCode)           'HCR01
                objXML.CreateRecordGrandchild("ACTION_CODE_DEF", GetCertificationActionCode(.HCR_ActionCode))     'Description of the HCR01
                objXML.CreateRecordGrandchild("REFERENCE_IDENTIFICATION", .HCR_ReferenceIdentifier)  'HCR02
                objXML.CreateRecordGrandchild("REJECTION_REASON_CODE", .HCR_RejectReasonCode)      'HCR03
                objXML.CreateRecordGrandchild("REJECTION_REASON_CODE_DEF", GetRejectReasonCode(.HCR_RejectReasonCode)) 'Description of the HCR03
                objXML.CreateRecordGrandchild("SECOND_SURGICAL_OPINION_REQUIRED", .HCR_ResponseCode)         'HCR05
              End If

              ' REF1 uses the same bitwise-Or test as the review branch. The group opens when
              ' either number has text, and only the non-empty numbers are written.
              If Len(.REF_PreviousReviewAuthNbr) Or Len(.REF_AdministrativeRefNbr) Then
                objXML.CreateRecordChild("REF1_LOOP", " ")
                If Len(.REF_PreviousReviewAuthNbr) > 0 Then
                  objXML.CreateRecordGrandchild("REF_PREVIOUS_AUTH_NRB", .REF_PreviousReviewAuthNbr)
                End If

                If Len(.REF_AdministrativeRefNbr) > 0 Then
                  objXML.CreateRecordGrandchild("REF_ADMIN_REF_NBR", .REF_AdministrativeRefNbr)
                End If
              End If

              If .DTP_Found Then                                          'DTP - Looop starts here
                objXML.CreateRecordChild("DTP_LOOP", " ")
                objXML.CreateRecordGrandchild("Event", .EventDate)                                'DTP004
                objXML.CreateRecordGrandchild("Admission", .AdmissionDate)                             'DTP005
                objXML.CreateRecordGrandchild("Discharge", .DischargeDate)                           'DTP006
                objXML.CreateRecordGrandchild("Certification_Issue", .CertificationIssueDate)              'DTP007
                objXML.CreateRecordGrandchild("Certification_Expiration", .CertificationExpirationDate)     'DTP008
                objXML.CreateRecordGrandchild("Certification_Effective", .CertificationEffectiveDate)    'DTP009
                objXML.CreateRecordGrandchild("Services_Review_Request", .ServicesReviewRequestDate)      'DTP0310
              End If

              ' The delivery sentence is built exactly as in the review branch, so a change to one
              ' copy needs the same change in the other.
              If .HSD_Found Then
                objXML.CreateRecordChild("HSD_LOOP", " ")                             'HSD - Loop starts here
                sTempString = .HSD_Quantity & " " & GetQuantityQualifierCode(.HSD_QuantityQualifier)
                If Len(.HSD_BasisForMeasurement) Or Len(.HSD_SelectionModulus) Then
                  sTempString = sTempString & " per every " & .HSD_SelectionModulus & " " & GetUnitMeasurementCode(.HSD_BasisForMeasurement)
                End If
                If Len(.HSD_NumberOfPeriods) Then
                  sTempString = sTempString & " - remaining/not used " & .HSD_NumberOfPeriods & " " & GetTimePeriod(.HSD_TimePeriodQualifier)
                End If
                If Len(.HSD_CalenderPatternCode) Then
                  sTempString = sTempString & " - " & GetCalendarPatternCode(.HSD_CalenderPatternCode)
                End If
                If Len(.HSD_TimePatternCode) Then
                  sTempString = sTempString & " - " & GetPatternTimeCode(.HSD_TimePatternCode)
                End If
                objXML.CreateRecordGrandchild("Services_Delivery", sTempString)
              End If

              'SV1 - Professional information & Procedure code
              If .SV1_Found Then
                objXML.CreateRecordChild("SV1_LOOP", " ")
                ' SV1_PROCEDURE concatenates every present part. Qualifier Q, product P, modifiers
                ' M1 and M2, amount 100, quantity 2 and unit U give "Q:P Mods: M1:M2 AMT:100 2/U".
                sTempString = .SV1_ProductQualifier & ":" & .SV1_Product


                If Len(.SV1_ProductID) Then
                  sTempString = sTempString & " - " & .SV1_ProductID
                End If

                If Len(.SV1_Product_Modifier1) Then
                  sTempString = sTempString & " Mods: " & .SV1_Product_Modifier1
                End If
                ' Modifiers 2 to 4 are appended with ":" whether or not modifier 1 was present.
                ' The "Mods:" label appears only when modifier 1 has text.
                If Len(.SV1_Product_Modifier2) Then
                  sTempString = sTempString & ":" & .SV1_Product_Modifier2
                End If
                If Len(.SV1_Product_Modifier3) Then
                  sTempString = sTempString & ":" & .SV1_Product_Modifier3
                End If
                If Len(.SV1_Product_Modifier4) Then
                  sTempString = sTempString & ":" & .SV1_Product_Modifier4
                End If
                If Len(.SV1_Description) Then sTempString = sTempString & " DESC:" & .SV1_Description
                If Len(.SV1_Monetary_Amt) Then sTempString = sTempString & " AMT:" & .SV1_Monetary_Amt
                If Len(.SV1_Quantity) Then sTempString = sTempString & " " & .SV1_Quantity
                ' The unit is appended after a slash even when no quantity was written before it.
                If Len(.SV1_Unit) Then sTempString = sTempString & "/" & .SV1_Unit
                ' The condition code is labelled as EPSDT involvement and is always the last part
                ' of the SV1 text.
                If Len(.SV1_ConditionCode) Then sTempString = sTempString & " EPSDT Involvement:" & .SV1_ConditionCode
                objXML.CreateRecordGrandchild("SV1_PROCEDURE", sTempString.ToString)
              End If

              If .SV2_Found Then
                objXML.CreateRecordChild("SV2_LOOP", " ")
                sTempString = System.String.Empty
                If Len(.SV2_Product) Then
                  sTempString = "Rev Code:" & .SV2_Product
                End If
                ' With product P and qualifier Q, the text is "Rev Code:P Q:P". With no product,
                ' it is Trim(" Q:"), which gives "Q:", because Trim removes the leading space left
                ' by the empty prefix.
                sTempString = Trim(sTempString & " " & .SV2_ProductQualifier & ":" & .SV2_Product)
                If Len(.SV2_ProductID) > 0 Then sTempString = sTempString & " - " & .SV2_ProductID
                If Len(.SV2_Product_Modifier1) > 0 Then sTempString = sTempString & " Mods: " & .SV2_Product_Modifier1

                ' SV2 modifiers follow the same rules as SV1: the label comes with modifier 1
                ' only, and the later modifiers use ":".
                If Len(.SV2_Product_Modifier2) > 0 Then sTempString = sTempString & ":" & .SV2_Product_Modifier2
                If Len(.SV2_Product_Modifier3) > 0 Then sTempString = sTempString & ":" & .SV2_Product_Modifier3
                If Len(.SV2_Product_Modifier4) > 0 Then sTempString = sTempString & ":" & .SV2_Product_Modifier4

                If Len(.SV2_Description) Then sTempString = sTempString & " DESC:" & .SV2_Description
                If Len(.SV2_Monetary_Amt) Then sTempString = sTempString & " AMT:" & .SV2_Monetary_Amt
                If Len(.SV2_Quantity) Then sTempString = sTempString & " " & .SV2_Quantity
                If Len(.SV2_Unit) Then sTempString = sTempString & "/" & .SV2_Unit
                ' SV2 differs from SV1 by ending with " Rate:" and the unit rate instead of a
                ' condition code.
                If Len(.SV2_UnitRate) Then sTempString = sTempString & " Rate:" & .SV2_UnitRate
                objXML.CreateRecordGrandchild("SV2_PROCEDURE", sTempString.ToString)
              End If

              If .SV3_Found Then
                'Dental Information - Procedure Code
                objXML.CreateRecordChild("SV3_LOOP", " ")
                ' Dental labels use a space after each colon ("DESC: ", "AMT: "), unlike SV1 and
                ' SV2. They add cavity, inlay and quantity parts, and the modifier rules match
                ' SV1.
                sTempString = .SV3_ProductQualifier & ":" & .SV3_Product

                If Len(.SV3_ProductID) Then
                  sTempString = sTempString & " - " & .SV3_ProductID
                End If
                If Len(.SV3_Product_Modifier1) Then
                  sTempString = sTempString & " Mods: " & .SV3_Product_Modifier1
                End If
                If Len(.SV3_Product_Modifier2) Then
                  sTempString = sTempString & ":" & .SV3_Product_Modifier2
                End If
                If Len(.SV3_Product_Modifier3) Then
                  sTempString = sTempString & ":" & .SV3_Product_Modifier3
                End If
                If Len(.SV3_Product_Modifier4) Then
                  sTempString = sTempString & ":" & .SV3_Product_Modifier4
                End If

                If Len(.SV3_Description) Then sTempString = sTempString & " DESC: " & .SV3_Description
                If Len(.SV3_Monetary_Amt) Then sTempString = sTempString & " AMT: " & .SV3_Monetary_Amt
                If Len(.SV3_Cavity_Designation) Then sTempString = sTempString & " Cavity Area: " & .SV3_Cavity_Designation
                If Len(.SV3_Prosthesis_Inlay_Code) Then sTempString = sTempString & " Inlay Code: " & .SV3_Prosthesis_Inlay_Code
                If Len(.SV3_Quantity) Then sTempString = sTempString & " Quantity: " & .SV3_Quantity
                objXML.CreateRecordGrandchild("SV3_PROCEDURE", sTempString.ToString)
              End If

              'Tooth Information
              If .TOO_Found Then
                objXML.CreateRecordChild("TOO_LOOP", " ")
                ' The tooth code and all five surface slots always go through their lookups. All
                ' six fields appear even when fewer surfaces were given.
                objXML.CreateRecordGrandchild("Tooth_Code", GetToothCode(.TOO_IndustryCode))                            'TOO - Loop Starts here
                objXML.CreateRecordGrandchild("Tooth_Surface1", GetToothSurfaceCode(.TOO_Surface1))
                objXML.CreateRecordGrandchild("Tooth_Surface2", GetToothSurfaceCode(.TOO_Surface2))
                objXML.CreateRecordGrandchild("Tooth_Surface3", GetToothSurfaceCode(.TOO_Surface3))
                objXML.CreateRecordGrandchild("Tooth_Surface4", GetToothSurfaceCode(.TOO_Surface4))
                objXML.CreateRecordGrandchild("Tooth_Surface5", GetToothSurfaceCode(.TOO_Surface5))
              End If


              ' The service message group follows the same rule as the review event: it is written
              ' only when Message has text.
              If Len(.Message) > 0 Then
                objXML.CreateRecordChild("MSG_LOOP", " ")
                objXML.CreateRecordGrandchild("Messages", .Message)
              End If

            Else

              ' This entity layout is line for line the review entity layout: ENTITY_TYPE, NM1,
              ' N3, N4, REF, PER, AAA, PRV.
              objXML.CreateRecord("LEVEL", " ", 0)
              objXML.CreateRecordChild("ENTITY_TYPE", .EntityType)
              sTempString = MakeFullName(.FirstName, .MiddleName, .Name)

              objXML.CreateRecordChild("NM1_LOOP", " ")
              sTempString = MakeFullName(.name, .MiddleName, .firstName)
              objXML.CreateRecordGrandchild("FULL_NAME", sTempString)
              objXML.CreateRecordGrandchild("LAST_NAME", .name)
              objXML.CreateRecordGrandchild("FIRST_NAME", .firstName)
              objXML.CreateRecordGrandchild("MIDDLE_NAME", .MiddleName)
              objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
              objXML.CreateRecordGrandchild("ID_DEFINITION", .IdentificationCodeDefinition)
              objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)

              If Len(.Address1) Then                         'N3 Address1
                objXML.CreateRecordChild("N3_LOOP", " ")
                objXML.CreateRecordGrandchild("ADDRESS1", .Address1)           'N31 First line of the address
                objXML.CreateRecordGrandchild("ADDRESS2", .Address2)
              End If

              If Len(.City) Then                            'N4 City Line
                objXML.CreateRecordChild("N4_LOOP", " ")
                objXML.CreateRecordGrandchild("CITY", .City)                                   'N41 - City
                objXML.CreateRecordGrandchild("STATE", .State)                   'N42 - State
                objXML.CreateRecordGrandchild("ZIP", .Zip)
              End If

              ' This is the same REF cursor pattern again: set CurrentRef first, then read the
              ' qualifier, value and description for that index.
              For i = 0 To .REF_Count - 1                     'Reference loop
                .CurrentRef = i                               ' adding new additional identification
                objXML.CreateRecordChild("REF_LOOP", " ")
                objXML.CreateRecordGrandchild("QUALIFIER", .ReferenceQualifier)           'REF - Qualifier
                objXML.CreateRecordGrandchild("IDENTIFICATION", .ReferenceIdentification)      'REF - Value
                objXML.CreateRecordGrandchild("DESCRIPTION", .ReferenceDescription)
                sDisplay = GetAdditionalIdentificationType(.ReferenceQualifier) & ": " & .ReferenceIdentification
                If Len(.ReferenceDescription) Then sDisplay = sDisplay & "   DESC: " & .ReferenceDescription
                objXML.CreateRecordGrandchild("DISPLAY", sDisplay)
              Next

              ' Contact fields are written unconditionally within the group, with a lookup beside
              ' each of the three qualifiers.
              If .PER_Found Then                                                     'PER - Loop starts here
                objXML.CreateRecordChild("PER_LOOP", " ")
                objXML.CreateRecordGrandchild("Contact_Name", .ContactName)                    'PER02 - Name
                objXML.CreateRecordGrandchild("Contact_Qualifier1", .ContactQualifier1)              'PER03 - Number Type 1

                objXML.CreateRecordGrandchild("Contact_Qualifier1_Value", GetComunicationNumberType(.ContactQualifier1))       'PER03 - Number Type Desc 1
                objXML.CreateRecordGrandchild("Contact_Number1", .ContactNumber1)            'PER04 - Number 1
                objXML.CreateRecordGrandchild("Contact_Qualifier2", .ContactQualifier2)              'PER05 - Number Type 2

                objXML.CreateRecordGrandchild("Contact_Qualifier2_Value", GetComunicationNumberType(.ContactQualifier2))      'PER05 - Number Type Desc 2
                objXML.CreateRecordGrandchild("Contact_Number2", .ContactNumber2)                'PER06 - Number 2

                objXML.CreateRecordGrandchild("Contact_Qualifier3", .ContactQualifier3)              'PER07 - Number Type 3
                objXML.CreateRecordGrandchild("Contact_Qualifier3_Value", GetComunicationNumberType(.ContactQualifier3)) 'PER07 - Number Type Desc 3
                objXML.CreateRecordGrandchild("Contact_Number3", .ContactNumber3)              'PER08 - Number 3

                objXML.CreateRecordGrandchild("Contact_Reference", .ContactReference)
              End If


              ' The rejection groups for a service entity sit between its contact and provider
              ' groups, as they do for the review entity.
              For i = 0 To .AAA_Count - 1                                    'AAA - Reject reason
                objXML.CreateRecordChild("AAA_LOOP", " ")
                objXML.CreateRecordGrandchild("Valid_Request_Indicator", .ValidRequestIndicator(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID", .RejectReasonCode(i))
                objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", .SuggestedFollowUpActionCode(i))
                objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
              Next

              ' Provider data appears only when PRV_Found is set, with lookups for the code and
              ' the identifier qualifier.
              If .PRV_Found Then
                objXML.CreateRecordChild("PRV_LOOP", " ")                          'PRV - Provider Information
                objXML.CreateRecordGrandchild("PRV_CODE", .ProviderCode)
                objXML.CreateRecordGrandchild("PRV_CODE_DEF", GetProviderCode(.ProviderCode))                   'PRV02 - Code Desc.
                objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER", .ProviderIdentificationQualifier)                        'PRV03 - Qualifier for the Provider ID.
                objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER_DEF", GetProviderIDCode(.ProviderIdentificationQualifier))           'PRV03 -  Qualifier for the Provider ID Desc.
                objXML.CreateRecordGrandchild("PRV_ID", .ProviderIdentification)                 'PRV04 - Identifier code for the Provider
              End If
            End If

          End With

      End Select


    Next

    ' Reached only when every entry was processed without error. Control then falls through into
    ' L0 rather than exiting here.
    GetViewReferralXML = True

' L0 is the single exit. The Nothing-collection path, the success path and the error path all pass
' through it and call mcMisc.ReRaiseError before leaving.
L0:
    mcMisc.ReRaiseError()
    Exit Function
L1:
    ' The handler passes the Err object, the runtime type name and the method name to
    ' mcMisc.MMErrorMsg, then jumps to L0. The result stays False, and nothing here removes the
    ' groups already written to objXML.
    mcMisc.MMErrorMsg(Err, TypeName(Me), "GetViewReferralXML")
    GoTo L0
  End Function
#End Region

End Class
