' Writes a referral's service-level detail into an XML document under a "Services_Level" root,
' taking its data from the entity segments in mcolViewReferral. Only segments whose
' HierarchicalLevel is 6 produce output, and each one becomes its own LOOP record. A segment with
' Level 0 emits service loops: trace, AAA, UM, HCR, REF, DTP, HI, HSD, SV1/SV2/SV3, TOO, PWK and
' message. Any other Level emits entity loops: name, address, reference, contact, AAA and
' provider. Raw codes are usually written next to a definition obtained from a Get* lookup, and
' runtime errors go to a handler that logs them and returns False. Option Strict Off lets the
' Integer results of Len serve directly as If conditions, as the code does throughout.
Option Strict Off
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Base
Imports GalraNo.RT.Client
Partial Public Class MITAREXReferralXML5010
    Inherits NGEPMBase

    ''' <summary>
    ''' Builds the whole Services_Level section into objXML and returns True once every segment has
    ''' been written. The root is created here, so objXML must be ready to accept a new root when
    ''' this is called.
    ''' </summary>
    Private Function GetServiceDetailXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean

        Dim entSeg As MITAREXEntitySegments
        Dim i As Integer
        Dim strName As String
        ' One scratch buffer shared by the HSD, SV1, SV2, SV3, PWK and REF display strings. Each
        ' section assigns it fresh before appending to it, so no text carries over from one
        ' section or segment to the next.
        Dim strAmt As String = String.Empty

        ' Any runtime error from here on jumps to ErrorHandler, which makes the function return
        ' False instead of raising to the caller.
        On Error GoTo ErrorHandler
        ' The root is created once, before the loop. Every LOOP record written below belongs under
        ' this single root.
        objXML.CreateRoot("Services_Level")

        ' Records are written in the collection's enumeration order, so the XML follows the same
        ' order as mcolViewReferral.
        For Each entSeg In Me.mcolViewReferral
            ' Segments at any other hierarchical level are skipped completely and leave no LOOP
            ' record behind.
            If entSeg.HierarchicalLevel = 6 Then
                ' The Child and Grandchild calls for this segment all come after this record is
                ' created, and each Grandchild call follows the Child call it belongs to. Changing
                ' the order of these calls would change how the nodes nest.
                objXML.CreateRecord("LOOP", " ", 0)
                With entSeg
                    ' Level 0 marks the main service segment. Every other Level falls to the Else
                    ' branch, which writes entity data (name, address, contacts) instead.
                    If .Level = 0 Then 'Main Service
                        ' When TraceCount is 0 the loop body never runs and no TRN_LOOP is
                        ' written. The index is converted with CShort because the trace accessors
                        ' take a Short argument.
                        For i = 0 To .TraceCount - 1
                            objXML.CreateRecordChild("TRN_LOOP", " ")
                            objXML.CreateRecordGrandchild("TRACE_TYPE", .TraceTypeCode(CShort(i)))
                            objXML.CreateRecordGrandchild("TRACE_ID", .TraceRefIdentification1(CShort(i)))
                            objXML.CreateRecordGrandchild("TRACE_COMPANY", .TraceOrigCompany(CShort(i)))
                            objXML.CreateRecordGrandchild("TRACE_ID2", .TraceRefIdentification2(CShort(i)))
                        Next


                        ' Writes one AAA_LOOP per rejection entry. Inside the With block, entSeg
                        ' and the leading-dot form refer to the same segment.
                        For i = 0 To .AAA_Count - 1

                            '# Add AAA Loop, and Sub Nodes Rejection Defined ID, Rejection Def
                            objXML.CreateRecordChild("AAA_LOOP", " ")
                            objXML.CreateRecordGrandchild("Valid_Request_Indicator", entSeg.ValidRequestIndicator(i))
                            objXML.CreateRecordGrandchild("Rejection_Definition_ID", entSeg.RejectReasonCode(i))
                            ' Each code is written twice: the raw value, then its definition from
                            ' a lookup, in a separate "_Def" node.
                            objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
                            objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", entSeg.SuggestedFollowUpActionCode(i))
                            objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
                        Next
                        ' The UM block is written only when UM_Found is set. The location and
                        ' level-of-service codes are written raw, with no definition lookup.
                        If .UM_Found Then
                            objXML.CreateRecordChild("UM_LOOP", " ")
                            objXML.CreateRecordGrandchild("Category_Code", .UM_RequestCategoryCode)
                            objXML.CreateRecordGrandchild("Category_Code_Def", GetRequestCategoryCode(.UM_RequestCategoryCode))
                            objXML.CreateRecordGrandchild("Certificate_Code", .UM_CertificationTypeCode)
                            objXML.CreateRecordGrandchild("Certificate_Code_Def", GetCertificationTypeCode(.UM_CertificationTypeCode))
                            objXML.CreateRecordGrandchild("Service_Code", .UM_ServiceTypeCode)
                            objXML.CreateRecordGrandchild("Service_Code_Def", GetServiceType(.UM_ServiceTypeCode))
                            objXML.CreateRecordGrandchild("Location_Code", .UM_ServiceLocation)
                            objXML.CreateRecordGrandchild("Level_Service_Code", .UM_LevelOfServiceCode)
                        End If

                        'HCR
                        If .HCR_Found Then

                            objXML.CreateRecordChild("HCR_LOOP", " ")
                            objXML.CreateRecordGrandchild("ACTION_CODE", .HCR_ActionCode)
                            objXML.CreateRecordGrandchild("ACTION_CODE_DEF", GetCertificationActionCode(.HCR_ActionCode))
                            objXML.CreateRecordGrandchild("REFERENCE_IDENTIFICATION", .HCR_ReferenceIdentifier)
                            objXML.CreateRecordGrandchild("REJECTION_REASON_CODE", .HCR_RejectReasonCode)
                            objXML.CreateRecordGrandchild("REJECTION_REASON_CODE_DEF", GetRejectReasonCode(.HCR_RejectReasonCode))
                            objXML.CreateRecordGrandchild("SECOND_SURGICAL_OPINION_REQUIRED", .HCR_ResponseCode)

                        End If
                        'REF
                        ' look for prior Auth
                        If Len(.REF_PreviousReviewAuthNbr) Or Len(.REF_AdministrativeRefNbr) Then

                            objXML.CreateRecordChild("REF1_LOOP", " ")

                            If Len(.REF_PreviousReviewAuthNbr) > 0 Then
                                objXML.CreateRecordGrandchild("REF_PREVIOUS_AUTH_NRB", .REF_PreviousReviewAuthNbr)
                            End If

                            If Len(.REF_AdministrativeRefNbr) > 0 Then
                                objXML.CreateRecordGrandchild("REF_ADMIN_REF_NBR", .REF_AdministrativeRefNbr)
                            End If
                        End If
                        'DTP
                        If .DTP_Found Then
                            objXML.CreateRecordChild("DTP_LOOP", " ")
                            objXML.CreateRecordGrandchild("SERVICE", .ServiceDate)
                            objXML.CreateRecordGrandchild("DISCHARGE", .DischargeDate)
                            objXML.CreateRecordGrandchild("CERTIFICATION_ISSUE", .CertificationIssueDate)
                            objXML.CreateRecordGrandchild("CERTIFICATION_EXPIRATION", .CertificationExpirationDate)
                            objXML.CreateRecordGrandchild("CERTIFICATION_EFFECTIVE", .CertificationEffectiveDate)
                        End If
                        'HI
                        For i = 0 To .HI_Count - 1
                            objXML.CreateRecordChild("HI_LOOP", " ")
                            objXML.CreateRecordGrandchild("DIAGNOSIS", .HI_DiagnosisCode(i))
                        Next
                        'HSD           "365 Days - Remaining/Not Used 365 Days"
                        If .HSD_Found Then
                            objXML.CreateRecordChild("HSD_LOOP", " ")
                            ' The HSD summary starts with the quantity and the qualifier's text.
                            ' For example, quantity "10" produces "10 " followed by the looked-up
                            ' qualifier description.
                            strAmt = .HSD_Quantity & " " & GetQuantityQualifierCode(.HSD_QuantityQualifier)

                            ' Runs if either the basis or the modulus is present. If only the
                            ' basis is set, the modulus is empty and the text reads "per every"
                            ' followed by two spaces.
                            If Len(.HSD_BasisForMeasurement) Or Len(.HSD_SelectionModulus) Then
                                strAmt = strAmt & " per every " & .HSD_SelectionModulus & " " & GetUnitMeasurementCode(.HSD_BasisForMeasurement)
                            End If
                            '- remaining/not used
                            If Len(.HSD_NumberOfPeriods) Then
                                strAmt = strAmt & " - remaining/not used " & .HSD_NumberOfPeriods & " " & GetTimePeriod(.HSD_TimePeriodQualifier)
                            End If

                            'HSD16 OPTIONAL: CALENDAR PATTERN CODE
                            If Len(.HSD_CalenderPatternCode) Then
                                strAmt = strAmt & " - " & GetCalendarPatternCode(.HSD_CalenderPatternCode)
                            End If
                            'HSD17 OPTIONAL: TIME PERIOD PARTTERN CODE
                            If Len(.HSD_TimePatternCode) Then
                                strAmt = strAmt & " - " & GetPatternTimeCode(.HSD_TimePatternCode)
                            End If

                            ' The whole HSD description goes into a single Services_Delivery node
                            ' and is never split into separate fields.
                            objXML.CreateRecordGrandchild("Services_Delivery", strAmt)

                        End If 'HSD SV1
                        '"		<SV1_PROCEDURE"			        HCPC_Code " Description " Units 
                        If .SV1_Found Then
                            objXML.CreateRecordChild("SV1_LOOP", " ")
                            ' SV1 text always starts with "qualifier:product". For example,
                            ' qualifier "Q" and product "P" give "Q:P", and each later field is
                            ' appended only if it is non-empty.
                            strAmt = CStr(.SV1_ProductQualifier & ":" & .SV1_Product)
                            If Len(.SV1_ProductID) Then strAmt = strAmt & " - " & .SV1_ProductID
                            ' The first modifier adds the " Mods: " label and any later modifier
                            ' adds only a colon. A modifier after an empty one still gets just a
                            ' colon, with no label.
                            If Len(.SV1_Product_Modifier1) Then strAmt = strAmt & " Mods: " & .SV1_Product_Modifier1
                            If Len(.SV1_Product_Modifier2) Then strAmt = strAmt & ":" & .SV1_Product_Modifier2
                            If Len(.SV1_Product_Modifier3) Then strAmt = strAmt & ":" & .SV1_Product_Modifier3
                            If Len(.SV1_Product_Modifier4) Then strAmt = strAmt & ":" & .SV1_Product_Modifier4
                            If Len(.SV1_Description) Then strAmt = strAmt & " DESC:" & .SV1_Description
                            If Len(.SV1_Monetary_Amt) Then strAmt = strAmt & " AMT:" & .SV1_Monetary_Amt
                            If Len(.SV1_Quantity) Then strAmt = strAmt & " " & .SV1_Quantity
                            If Len(.SV1_Unit) Then strAmt = strAmt & "/" & .SV1_Unit
                            If Len(.SV1_ConditionCode) Then strAmt = strAmt & " EPSDT Involvement:" & .SV1_ConditionCode

                            objXML.CreateRecordGrandchild("SV1_PROCEDURE", strAmt.ToString())
                        End If
                        '"		<SV2_PROCEDURE"			        HCPC_Code " Description " Units 
                        If .SV2_Found Then
                            objXML.CreateRecordChild("SV2_LOOP", " ")
                            ' SV2 starts with "Rev Code:" plus the product only when a product
                            ' exists. Otherwise the buffer is cleared here, so text left over from
                            ' SV1 cannot leak into this string.
                            If Len(.SV2_Product) Then strAmt = "Rev Code:" & .SV2_Product Else strAmt = String.Empty
                            ' The product is appended a second time after the qualifier. For
                            ' example, product "X" and qualifier "Q" give "Rev Code:X Q:X". With
                            ' no product, the leading space is trimmed off, leaving "Q:".
                            strAmt = Trim(strAmt & " " & .SV2_ProductQualifier & ":" & .SV2_Product)
                            If Len(.SV2_ProductID) Then strAmt = strAmt & " - " & .SV2_ProductID
                            If Len(.SV2_Product_Modifier1) Then strAmt = strAmt & " Mods: " & .SV2_Product_Modifier1
                            If Len(.SV2_Product_Modifier2) Then strAmt = strAmt & ":" & .SV2_Product_Modifier2
                            If Len(.SV2_Product_Modifier3) Then strAmt = strAmt & ":" & .SV2_Product_Modifier3
                            If Len(.SV2_Product_Modifier4) Then strAmt = strAmt & ":" & .SV2_Product_Modifier4
                            If Len(.SV2_Description) Then strAmt = strAmt & " DESC:" & .SV2_Description
                            If Len(.SV2_Monetary_Amt) Then strAmt = strAmt & " AMT:" & .SV2_Monetary_Amt
                            If Len(.SV2_Quantity) Then strAmt = strAmt & " " & .SV2_Quantity
                            If Len(.SV2_Unit) Then strAmt = strAmt & "/" & .SV2_Unit

                            ' A unit rate appears only in the SV2 text. SV1 and SV3 have no Rate
                            ' field.
                            If Len(.SV2_UnitRate) Then strAmt = strAmt & " Rate:" & .SV2_UnitRate
                            objXML.CreateRecordGrandchild("SV2_PROCEDURE", strAmt.ToString())
                        End If
                        '"		<SV3_PROCEDURE"			        ADA Code " Description " Units 
                        If .SV3_Found Then
                            objXML.CreateRecordChild("SV3_LOOP", " ")
                            ' SV3 follows the SV1 pattern, but its labels have a space after the
                            ' colon and it adds dental cavity and inlay fields.
                            strAmt = CStr(.SV3_ProductQualifier & ":" & .SV3_Product)
                            If Len(.SV3_ProductID) Then strAmt = strAmt & " - " & .SV3_ProductID
                            If Len(.SV3_Product_Modifier1) Then strAmt = strAmt & " Mods: " & .SV3_Product_Modifier1
                            If Len(.SV3_Product_Modifier2) Then strAmt = strAmt & ":" & .SV3_Product_Modifier2
                            If Len(.SV3_Product_Modifier3) Then strAmt = strAmt & ":" & .SV3_Product_Modifier3
                            If Len(.SV3_Product_Modifier4) Then strAmt = strAmt & ":" & .SV3_Product_Modifier4
                            If Len(.SV3_Description) Then strAmt = strAmt & " DESC: " & .SV3_Description
                            If Len(.SV3_Monetary_Amt) Then strAmt = strAmt & " AMT: " & .SV3_Monetary_Amt
                            If Len(.SV3_Cavity_Designation) Then strAmt = strAmt & " Cavity Area: " & .SV3_Cavity_Designation
                            If Len(.SV3_Prosthesis_Inlay_Code) Then strAmt = strAmt & " Inlay Code: " & .SV3_Prosthesis_Inlay_Code
                            If Len(.SV3_Quantity) Then strAmt = strAmt & " Quantity: " & .SV3_Quantity

                            objXML.CreateRecordGrandchild("SV3_PROCEDURE", strAmt.ToString())
                        End If 'SV3

                        'TOO Tooth, Oral Cavity Designation
                        If .TOO_Found Then
                            ' When TOO_Found is set, the tooth code and all five surfaces go
                            ' through their lookups and are written, including any empty surfaces.
                            objXML.CreateRecordChild("TOO_LOOP", " ")
                            objXML.CreateRecordGrandchild("Tooth_Code", GetToothCode(.TOO_IndustryCode))
                            objXML.CreateRecordGrandchild("Tooth_Surface1", GetToothSurfaceCode(.TOO_Surface1))
                            objXML.CreateRecordGrandchild("Tooth_Surface2", GetToothSurfaceCode(.TOO_Surface2))
                            objXML.CreateRecordGrandchild("Tooth_Surface3", GetToothSurfaceCode(.TOO_Surface3))
                            objXML.CreateRecordGrandchild("Tooth_Surface4", GetToothSurfaceCode(.TOO_Surface4))
                            objXML.CreateRecordGrandchild("Tooth_Surface5", GetToothSurfaceCode(.TOO_Surface5))
                        End If

                        'PWK 
                        For i = 0 To .PWK_Count - 1
                            objXML.CreateRecordChild("PWK_LOOP", " ")
                            ' Each paperwork line reads "report type via transmission". The ID and
                            ' description are appended only when present, so report "A",
                            ' transmission "B" and ID "7" give "A via B  ID:7".
                            strAmt = .PWK_ReportTypeCode(i) & " via " & .PWK_ReportTransmissionCode(i)
                            If Len(.PWK_IdentificationCode(i)) Then strAmt = strAmt & "  ID:" & .PWK_IdentificationCode(i)
                            If Len(.PWK_Description(i)) Then strAmt = strAmt & "   DESC:" & .PWK_Description(i)
                            objXML.CreateRecordGrandchild("PAPERWORK", strAmt)
                        Next

                        ' Service-level messages are written only when the Message text is
                        ' non-empty.
                        If Len(.Message) > 0 Then
                            ' Messages at Service Level
                            objXML.CreateRecordChild("MSG_LOOP", " ")
                            objXML.CreateRecordGrandchild("Messages", .Message)
                        End If

                    Else ' Other service cases
                        ' ENTITY_TYPE is written as a child node carrying the looked-up entity
                        ' type value directly, not inside a grandchild. NM1_LOOP follows it.
                        If Len(.EntityType) Then
                            objXML.CreateRecordChild("ENTITY_TYPE", GetEntityType(.EntityType))
                            objXML.CreateRecordChild("NM1_LOOP", " ")
                            ' MakeFullName receives its arguments in the order last name, middle
                            ' name, first name. The separate name parts are also written below.
                            strName = MakeFullName(.Name, .MiddleName, .FirstName)
                            objXML.CreateRecordGrandchild("FULL_NAME", strName)
                            objXML.CreateRecordGrandchild("LAST_NAME", .Name)
                            objXML.CreateRecordGrandchild("FIRST_NAME", .FirstName)
                            objXML.CreateRecordGrandchild("MIDDLE_NAME", .MiddleName)
                            objXML.CreateRecordGrandchild("ID_QUALIFIER", .IdentificationCodeQualifier)
                            objXML.CreateRecordGrandchild("ID_DEFINITION", .IdentificationCodeDefinition)
                            objXML.CreateRecordGrandchild("ID_CODE", .IdentificationCode)

                        End If
                        'N3
                        If Len(.Address1) Then
                            objXML.CreateRecordChild("N3_LOOP", " ")
                            objXML.CreateRecordGrandchild("ADDRESS1", .Address1)
                            objXML.CreateRecordGrandchild("ADDRESS2", .Address2)
                        End If
                        'N4
                        If Len(.City) Then
                            objXML.CreateRecordChild("N4_LOOP", " ")
                            objXML.CreateRecordGrandchild("CITY", .City)
                            objXML.CreateRecordGrandchild("STATE", .State)
                            objXML.CreateRecordGrandchild("ZIP", .Zip)
                        End If

                        'REF
                        For i = 0 To .REF_Count - 1
                            ' ReferenceQualifier, ReferenceIdentification and ReferenceDescription
                            ' take no index and are read right after this assignment. CurrentRef
                            ' must therefore be set first on each pass, or every pass would show
                            ' the same entry instead of entry i.
                            .CurrentRef = CShort(i)
                            objXML.CreateRecordChild("REF_LOOP", " ")
                            objXML.CreateRecordGrandchild("QUALIFIER", .ReferenceQualifier)
                            objXML.CreateRecordGrandchild("IDENTIFICATION", .ReferenceIdentification)
                            objXML.CreateRecordGrandchild("DESCRIPTION", .ReferenceDescription)
                            ' DISPLAY combines the qualifier's looked-up type with the identifier,
                            ' for example "<type text>: 123". The description is appended only if
                            ' present.
                            strAmt = GetAdditionalIdentificationType(.ReferenceQualifier) & ": " & .ReferenceIdentification
                            If Len(.ReferenceDescription) Then strAmt = strAmt & "   DESC: " & .ReferenceDescription
                            objXML.CreateRecordGrandchild("DISPLAY", strAmt)
                        Next
                        'PER
                        If .PER_Found Then
                            objXML.CreateRecordChild("PER_LOOP", " ")
                            objXML.CreateRecordGrandchild("Contact_Name", .ContactName)
                            objXML.CreateRecordGrandchild("Contact_Qualifier1", .ContactQualifier1)
                            objXML.CreateRecordGrandchild("Contact_Qualifier1_Value", GetComunicationNumberType(.ContactQualifier1))
                            objXML.CreateRecordGrandchild("Contact_Number1", .ContactNumber1)
                            objXML.CreateRecordGrandchild("Contact_Qualifier2", .ContactQualifier2)
                            objXML.CreateRecordGrandchild("Contact_Qualifier2_Value", GetComunicationNumberType(.ContactQualifier2))
                            objXML.CreateRecordGrandchild("Contact_Number2", .ContactNumber2)
                            objXML.CreateRecordGrandchild("Contact_Qualifier3", .ContactQualifier3)
                            objXML.CreateRecordGrandchild("Contact_Qualifier3_Value", GetComunicationNumberType(.ContactQualifier3))
                            objXML.CreateRecordGrandchild("Contact_Number3", .ContactNumber3)
                            objXML.CreateRecordGrandchild("Contact_Reference", .ContactReference)
                        End If


                        ' AAA
                        For i = 0 To .AAA_Count - 1

                            '# Add AAA Loop, and Sub Nodes Rejection Defined ID, Rejection Def
                            objXML.CreateRecordChild("AAA_LOOP", " ")
                            objXML.CreateRecordGrandchild("Valid_Request_Indicator", entSeg.ValidRequestIndicator(i))
                            objXML.CreateRecordGrandchild("Rejection_Definition_ID", entSeg.RejectReasonCode(i))
                            objXML.CreateRecordGrandchild("Rejection_Definition_ID_Def", GetRejectionCode(.RejectReasonCode(i)))
                            objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code", entSeg.SuggestedFollowUpActionCode(i))
                            objXML.CreateRecordGrandchild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(.SuggestedFollowUpActionCode(i)))
                        Next i

                        'PRV
                        If .PRV_Found Then
                            objXML.CreateRecordChild("PRV_LOOP", " ")
                            objXML.CreateRecordGrandchild("PRV_CODE", .ProviderCode)
                            objXML.CreateRecordGrandchild("PRV_CODE_DEF", GetProviderCode(.ProviderCode))
                            objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER", .ProviderIdentificationQualifier)
                            objXML.CreateRecordGrandchild("PRV_ID_QUALIFIER_DEF", GetProviderIDCode(.ProviderIdentificationQualifier))
                            objXML.CreateRecordGrandchild("PRV_ID", .ProviderIdentification)
                        End If
                    End If

                End With
            End If
        Next
        ' The result becomes True only after every segment has been processed. An error partway
        ' through leaves it False, and the records already created stay in objXML.
        GetServiceDetailXML = True

' The success path falls through to this label and the error path jumps to it, so ReRaiseError
' runs on both before the function exits.
ExitHandler:
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' The result is marked as failed before the error details are logged with the class name
        ' and the method name.
        GetServiceDetailXML = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetServiceDetailXML")
        ' Control returns to ExitHandler so that the failure path also ends through the shared
        ' exit code.
        GoTo ExitHandler
    End Function

End Class
