' Parses single ASC X12 segments (SV3, HCR, REF, N3, N4, PER, PRV, INS, HI, CL1, CR1) into fields
' of the current referral. Each method removes the "~" terminator, splits on "*" into elements,
' and ignores element 0, the segment ID; composite elements are split again on ":". SV3, HCR, N3,
' N4, HI, CL1 and CR1 always write into the entry at position Count of mcolViewReferral, so the
' caller must add that entry before passing in the segment. REF, PER and PRV first read
' miHierarchicalLevelMode to pick between class-level requester or contact fields and that same
' entry, so the mode must already be set for the current level. INS writes only class fields.
Imports GalraNo
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.BbpSupport
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.App
Imports System.Runtime.InteropServices
Partial Public Class MITAREXReferralXML5010
    Inherits NGEPMBase

#Region "Declarations"

#End Region

#Region " ASC X12 Record Decomposition"

#Region "SV3 - Service Line"


    ''' <summary>
    ''' Fills the SV3 fields of the current segment. Element 1 is a composite product identifier.
    ''' Elements 2 to 6 are stored as raw strings. Elements past 6 are ignored, and missing ones
    ''' leave the property unchanged.
    ''' </summary>
    Private Function TakeApartSV3Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************
        ' * Description:  Takes the SV3 record and copies the elements to the variables
        ' * Parameters:   In ->  - sRecord              - all SV3 data
        ' * Returns:      'True' if everything went well...'False' in case of error
        ' ******************************************************************************************

        Dim asSplitString() As String
        Dim asSplitSV3() As String
        Dim jj As Short
        Dim ll As Short
        Dim oSegment As MITAREXEntitySegments = Nothing

        On Error GoTo ErrorHandler
        ' "~" is only removed here, not used as a split point. A record such as "SV3*AB:123*50~"
        ' becomes {"SV3", "AB:123", "50"}.
        asSplitSV3 = Split(Replace(sRecord, "~", vbNullString), "*")
        ' CType raises an error if the entry at position Count is not a MITAREXEntitySegments, so
        ' nothing is written in that case.
        oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)

        For jj = 0 To UBound(asSplitSV3)
            Select Case jj
                Case 1
                    ' Splits the composite on ":". For "AB:123:M1", part 0 is the qualifier, part
                    ' 1 the product and part 2 the first modifier. Parts beyond 7 are ignored.
                    asSplitString = Split(asSplitSV3(jj), ":")
                    For ll = 0 To UBound(asSplitString)
                        Select Case ll
                            Case 0
                                ' The qualifier is stored as the result of GetProductIdType, not
                                ' as the raw code. The other parts are stored unchanged.
                                oSegment.SV3_ProductQualifier = GetProductIdType(asSplitString(ll))
                            Case 1
                                oSegment.SV3_Product = asSplitString(ll)
                            Case 2
                                oSegment.SV3_Product_Modifier1 = asSplitString(ll)
                            Case 3
                                oSegment.SV3_Product_Modifier2 = asSplitString(ll)
                            Case 4
                                oSegment.SV3_Product_Modifier3 = asSplitString(ll)
                            Case 5
                                oSegment.SV3_Product_Modifier4 = asSplitString(ll)
                            Case 6
                                oSegment.SV3_Description = asSplitString(ll)
                            Case 7
                                oSegment.SV3_ProductID = asSplitString(ll)
                        End Select
                    Next ll

                Case 2
                    oSegment.SV3_Monetary_Amt = asSplitSV3(jj)
                Case 3
                    oSegment.SV3_Facility_Code = asSplitSV3(jj)
                Case 4
                    oSegment.SV3_Cavity_Designation = asSplitSV3(jj)
                Case 5
                    oSegment.SV3_Prosthesis_Inlay_Code = asSplitSV3(jj)
                Case 6
                    oSegment.SV3_Quantity = asSplitSV3(jj)
            End Select
        Next jj

        ' SV3_Found is set only after every element has been copied, so an error part-way leaves
        ' it at its previous value.
        oSegment.SV3_Found = True

        TakeApartSV3Record = True
' Success and error both reach this label, so ReRaiseError runs on both paths. On error, the
' return value stays at its default of False.
ErrorHandler:
        mcMisc.ReRaiseError()
    End Function

#End Region

#Region "HCR - Service Line"


    ''' <summary>
    ''' Fills the HCR fields of the current segment from elements 1 to 4. Any other elements are
    ''' ignored.
    ''' </summary>
    Private Function TakeApartHCRRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************
        ' * Description:  Takes the HCR record and copies the elements to the variables
        ' * Parameters:   In ->  - sRecord              - all HCR data
        ' ******************************************************************************************

        Dim asSplitHcr() As String
        Dim jj As Short
        Dim oSegment As Object = Nothing

        On Error GoTo ReturnError
        asSplitHcr = Split(Replace(sRecord, "~", vbNullString), "*")
        ' oSegment is declared As Object, so the HCR_ properties below are resolved at run time. A
        ' missing property raises an error that goes to ReturnError.
        oSegment = mcolViewReferral.Item(mcolViewReferral.Count)
        With oSegment
            ' HCR_Found is set before the loop, so it is already True even if copying an element
            ' fails afterwards.
            .HCR_Found = True
            For jj = 0 To UBound(asSplitHcr)
                Select Case jj
                    Case 1
                        .HCR_ActionCode = asSplitHcr(jj)
                    Case 2
                        .HCR_ReferenceIdentifier = asSplitHcr(jj)
                    Case 3
                        .HCR_RejectReasonCode = asSplitHcr(jj)
                    Case 4
                        .HCR_ResponseCode = asSplitHcr(jj)
                End Select
            Next jj
        End With

        TakeApartHCRRecord = True

' The success path falls through here as well, so ReRaiseError is called and the segment reference
' is cleared before Exit Function.
ErrorHandler:
        mcMisc.ReRaiseError()
        oSegment = Nothing

        Exit Function
ReturnError:
        TakeApartHCRRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartHCRRecord")
        GoTo ErrorHandler
    End Function

#End Region

#Region "REF - Service Line"


    ''' <summary>
    ''' Reads up to four REF elements into locals and then stores them according to
    ''' miHierarchicalLevelMode. Modes other than 2, 3, 4, 6 and 7 store nothing, but the method
    ''' still returns True.
    ''' </summary>
    Private Function TakeApartREFRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************
        ' * Description:  Takes the REF record and copies the elements to the variables
        ' * Parameters:   In ->  - sRecord              - all REF data
        ' * Returns:      'True' if successful
        ' ******************************************************************************************

        Dim asSplitRef() As String
        Dim jj As Short
        Dim oSegment As MITAREXEntitySegments
        Dim oRefService As MITAREXRefService = Nothing
        Dim sRefId As String = String.Empty
        Dim sRefQualifier As String = String.Empty
        Dim sRefDescription As String = String.Empty
        Dim sRefIdentifier As String = String.Empty

        oSegment = Nothing
        On Error GoTo ReturnError

        asSplitRef = Split(Replace(sRecord, "~", vbNullString), "*")
        ' The loop starts at 1 because element 0 is the segment ID. Elements not present leave
        ' their local at String.Empty.
        For jj = 1 To UBound(asSplitRef)
            Select Case jj
                Case 1
                    sRefQualifier = asSplitRef(jj)
                Case 2
                    sRefId = asSplitRef(jj)
                Case 3
                    sRefDescription = asSplitRef(jj)
                Case 4
                    sRefIdentifier = asSplitRef(jj)
            End Select
        Next

        Select Case miHierarchicalLevelMode
            Case 2
                ' Each array is grown so that its upper bound equals miRequesterRefIdx, and the
                ' existing entries are kept. With an index of 0, each array gets one slot, the
                ' values go into slot 0, and the index becomes 1 for the next requester REF.
                ReDim Preserve msRequesterRefQual(miRequesterRefIdx)
                ReDim Preserve msRequesterRefValue(miRequesterRefIdx)
                ReDim Preserve msRequesterRefDesc(miRequesterRefIdx)
                ReDim Preserve msRequesterRefId(miRequesterRefIdx)
                msRequesterRefQual(miRequesterRefIdx) = sRefQualifier
                msRequesterRefValue(miRequesterRefIdx) = sRefId
                msRequesterRefDesc(miRequesterRefIdx) = sRefDescription
                msRequesterRefId(miRequesterRefIdx) = sRefIdentifier
                miRequesterRefIdx = miRequesterRefIdx + 1
            Case 3

                ' Modes 3 and 4 store every REF on the current segment in the same way, whatever
                ' the qualifier.
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                With oSegment
                    .REF_Found = True
                    .ReferenceQualifier = sRefQualifier
                    .ReferenceIdentification = sRefId
                    .ReferenceDescription = sRefDescription
                    .ReferenceIdentifier = sRefIdentifier
                    ' The four reference properties are assigned before CurrentRef and REF_Count
                    ' are incremented. Each REF segment adds one to both.
                    .CurrentRef += 1
                    .REF_Count += 1
                End With
            Case 4

                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                With oSegment
                    .REF_Found = True
                    .ReferenceQualifier = sRefQualifier
                    .ReferenceIdentification = sRefId
                    .ReferenceDescription = sRefDescription
                    .ReferenceIdentifier = sRefIdentifier
                    .CurrentRef += 1
                    .REF_Count += 1
                End With
            Case 6
                'take apart referral reference
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                ' For modes 6 and 7, an "NT" or "BB" qualifier stores only the identification into
                ' its own property. In that case REF_Found, CurrentRef and REF_Count are left
                ' untouched.
                Select Case sRefQualifier
                    Case Is = "NT"
                        oSegment.REF_AdministrativeRefNbr = sRefId
                    Case Is = "BB"
                        oSegment.REF_PreviousReviewAuthNbr = sRefId
                    ' Any other qualifier is stored as a general reference, exactly as in modes 3
                    ' and 4.
                    Case Else
                        With oSegment
                            .REF_Found = True
                            .ReferenceQualifier = sRefQualifier
                            .ReferenceIdentification = sRefId
                            .ReferenceDescription = sRefDescription
                            .ReferenceIdentifier = sRefIdentifier
                            .CurrentRef += 1
                            .REF_Count += 1
                        End With
                End Select

            Case 7
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                Select Case sRefQualifier
                    Case Is = "NT"
                        oSegment.REF_AdministrativeRefNbr = sRefId
                    Case Is = "BB"
                        oSegment.REF_PreviousReviewAuthNbr = sRefId
                    Case Else
                        With oSegment
                            .REF_Found = True
                            .ReferenceQualifier = sRefQualifier
                            .ReferenceIdentification = sRefId
                            .ReferenceDescription = sRefDescription
                            .ReferenceIdentifier = sRefIdentifier
                            .CurrentRef += 1
                            .REF_Count += 1
                        End With

                End Select
        End Select

        TakeApartREFRecord = True
ErrorHandler:
        mcMisc.ReRaiseError()
        Exit Function
ReturnError:
        TakeApartREFRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartREFRecord")
        GoTo ErrorHandler
    End Function

#End Region

#Region "N3 - Address Line"


    ''' <summary>
    ''' Copies N3 elements 1 and 2 into Address1 and Address2 of the current segment, whatever
    ''' miHierarchicalLevelMode is. A missing element2 sets Address2 to String.Empty.
    ''' </summary>
    Private Function TakeApartN3Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean

        Dim asN3() As String
        Dim oSegment As MITAREXEntitySegments
        Dim jj As Short
        Dim sAddress1 As String = String.Empty
        Dim sAddress2 As String = String.Empty

        On Error GoTo ReturnError
        ' The result is set to True before parsing. An error then goes to ReturnError, which sets
        ' it to False.
        TakeApartN3Record = True
        ' sRecord is passed ByRef, so removing "~" here also changes the caller's string.
        sRecord = Replace(sRecord, "~", "")
        asN3 = Split(sRecord, "*")
        For jj = 0 To UBound(asN3)
            Select Case jj
                Case 1
                    sAddress1 = asN3(jj)
                Case 2
                    sAddress2 = asN3(jj)
            End Select
        Next jj

        oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
        With oSegment
            .Address1 = sAddress1
            .Address2 = sAddress2
        End With
ErrorHandler:
        oSegment = Nothing
        mcMisc.ReRaiseError()
        Exit Function
ReturnError:
        TakeApartN3Record = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartN3Record")
        GoTo ErrorHandler
    End Function

#End Region


#Region "N4 - City State Zip Code"


    ''' <summary>
    ''' Copies N4 elements 1 to 4 into City, State, Zip and CountryCode of the current segment,
    ''' whatever the level mode. Missing trailing elements become String.Empty.
    ''' </summary>
    Private Function TakeApartN4Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean

        Dim asN4() As String
        Dim oSegment As MITAREXEntitySegments
        Dim jj As Short
        Dim sCity As String = String.Empty
        Dim sState As String = String.Empty
        Dim sZip As String = String.Empty
        Dim sCountryCode As String = String.Empty

        On Error GoTo ReturnError
        ' The result starts as False and becomes True only after the segment has been written.
        ' ReturnError therefore does not need to set it again.
        TakeApartN4Record = False
        sRecord = Replace(sRecord, "~", "")
        asN4 = Split(sRecord, "*")
        For jj = 0 To UBound(asN4)
            Select Case jj
                Case 1
                    sCity = asN4(jj)
                Case 2
                    sState = asN4(jj)
                Case 3
                    sZip = asN4(jj)
                Case 4
                    sCountryCode = asN4(jj)
            End Select
        Next jj

        oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
        With oSegment
            .City = sCity
            .State = sState
            .Zip = sZip
            .CountryCode = sCountryCode
        End With
        TakeApartN4Record = True
ErrorHandler:
        oSegment = Nothing
        mcMisc.ReRaiseError()
        Exit Function

ReturnError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartN4Record")
        GoTo ErrorHandler
    End Function

#End Region

#Region "PER - Administrative Communications Contact"

    ''' <summary>
    ''' Reads up to nine PER elements, which are up to three qualifier and number pairs plus a
    ''' reference. Only modes 1, 6 and 7 store them, and any other mode discards the values.
    ''' </summary>
    Private Function TakeApartPERRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean

        Dim asPER() As String
        Dim oSegment As MITAREXEntitySegments
        Dim jj As Short
        Dim sContactFunctionCode As String = String.Empty
        Dim sContactName As String = String.Empty
        Dim sContactQualifier1 As String = String.Empty
        Dim sContactNumber1 As String = String.Empty
        Dim sContactQualifier2 As String = String.Empty
        Dim sContactNumber2 As String = String.Empty
        Dim sContactQualifier3 As String = String.Empty
        Dim sContactNumber3 As String = String.Empty
        Dim sContactReference As String = String.Empty

        On Error GoTo ReturnError
        sRecord = Replace(sRecord, "~", "")
        asPER = Split(sRecord, "*")
        For jj = 1 To UBound(asPER)
            Select Case jj
                Case 1
                    sContactFunctionCode = asPER(jj)
                Case 2
                    sContactName = asPER(jj)
                Case 3
                    sContactQualifier1 = asPER(jj)
                Case 4
                    sContactNumber1 = asPER(jj)
                Case 5
                    sContactQualifier2 = asPER(jj)
                Case 6
                    sContactNumber2 = asPER(jj)
                Case 7
                    sContactQualifier3 = asPER(jj)
                Case 8
                    sContactNumber3 = asPER(jj)
                Case 9
                    sContactReference = asPER(jj)
            End Select
        Next jj
        'fill level by level for correct subscriber info
        Select Case miHierarchicalLevelMode
            ' In mode 1 the contact goes into class-level fields rather than into a segment. A
            ' later PER segment in mode 1 overwrites them.
            Case 1
                msContactFunctionCode = sContactFunctionCode
                msContactName = sContactName
                msContactQualifier1 = sContactQualifier1
                msContactNumber1 = sContactNumber1
                msContactQualifier2 = sContactQualifier2
                msContactNumber2 = sContactNumber2
                msContactQualifier3 = sContactQualifier3
                msContactNumber3 = sContactNumber3
                msContactReference = sContactReference
            ' Modes 7 and 6 copy the same values onto the current segment and set PER_Found.
            Case 7
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                With oSegment
                    .PER_Found = True
                    .ContactFunctionCode = sContactFunctionCode
                    .ContactName = sContactName
                    .ContactQualifier1 = sContactQualifier1
                    .ContactNumber1 = sContactNumber1
                    .ContactQualifier2 = sContactQualifier2
                    .ContactNumber2 = sContactNumber2
                    .ContactQualifier3 = sContactQualifier3
                    .ContactNumber3 = sContactNumber3
                    .ContactReference = sContactReference
                End With
            Case 6
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                With oSegment
                    .PER_Found = True
                    .ContactFunctionCode = sContactFunctionCode
                    .ContactName = sContactName
                    .ContactQualifier1 = sContactQualifier1
                    .ContactNumber1 = sContactNumber1
                    .ContactQualifier2 = sContactQualifier2
                    .ContactNumber2 = sContactNumber2
                    .ContactQualifier3 = sContactQualifier3
                    .ContactNumber3 = sContactNumber3
                    .ContactReference = sContactReference
                End With
        End Select

        TakeApartPERRecord = True

' Unlike most methods here, this handler does not call ReRaiseError. After MMErrorMsg the function
' just returns False.
ErrorHandler:
        oSegment = Nothing
        Exit Function

ReturnError:
        TakeApartPERRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartPERRecord")
        GoTo ErrorHandler
    End Function

#End Region

#Region "PRV - Billing/Pay-To/Provider Location"


    ''' <summary>
    ''' Reads the provider code, qualifier and ID from elements 1 to 3. Mode 2 stores them as
    ''' requester fields, modes 6 and 7 store them on the current segment, and other modes discard
    ''' them.
    ''' </summary>
    Private Function TakeApartPRVRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************

        Dim asPRV() As String
        Dim oSegment As MITAREXEntitySegments
        Dim jj As Short
        Dim sProviderCode As String = String.Empty
        Dim sProvQual As String = String.Empty
        Dim sProvId As String = String.Empty


        On Error GoTo ReturnError
        sRecord = Replace(sRecord, "~", "")
        asPRV = Split(sRecord, "*")
        For jj = 0 To UBound(asPRV)
            Select Case jj
                Case 1
                    sProviderCode = asPRV(jj)
                Case 2
                    sProvQual = asPRV(jj)
                Case 3
                    sProvId = asPRV(jj)
            End Select
        Next jj
        Select Case miHierarchicalLevelMode
            ' Each mode 2 PRV overwrites the previous requester values. Unlike REF, these fields
            ' are not arrays.
            Case 2
                msRequesterProviderCode = sProviderCode
                msRequesterProvQual = sProvQual
                msRequesterProvId = sProvId
            Case 7
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                With oSegment
                    .PRV_Found = True
                    .ProviderCode = sProviderCode
                    .ProviderIdentificationQualifier = sProvQual
                    .ProviderIdentification = sProvId
                End With
            Case 6
                oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
                With oSegment
                    .PRV_Found = True
                    .ProviderCode = sProviderCode
                    .ProviderIdentificationQualifier = sProvQual
                    .ProviderIdentification = sProvId
                End With
        End Select
        ' Return True leaves the function straight away. Only the error path passes through the
        ' ErrorHandler label.
        Return True
ErrorHandler:
        Exit Function
ReturnError:
        TakeApartPRVRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartPRVRecord")
        GoTo ErrorHandler
    End Function
#End Region

#Region "INS"


    ''' <summary>
    ''' Takes the relationship code from INS element 2 and stores both the code and its
    ''' GetRelationship text in class fields. No segment is touched, and the level mode is not
    ''' checked.
    ''' </summary>
    Private Function TakeApartINSRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************
        Dim asINS() As String
        Dim jj As Short
        Dim sSubscriberIndicator As String = String.Empty
        Dim sRelationshipCode As String = String.Empty
        Dim sMemberLiabilityInfo As String = String.Empty

        On Error GoTo ReturnError

        sRecord = Replace(sRecord, "~", "")
        asINS = Split(sRecord, "*")
        For jj = 0 To UBound(asINS)
            Select Case jj
                Case 1
                    sSubscriberIndicator = asINS(jj)
                Case 2
                    sRelationshipCode = asINS(jj)
                ' Elements 3 to 16 match a case with no body, so they are skipped on purpose and
                ' the loop continues to element 17.
                Case 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16
                Case 17
                    sMemberLiabilityInfo = asINS(jj)
            End Select
        Next jj
        ' If element 2 is missing, the relationship code is stored as String.Empty and
        ' GetRelationship is still called with it.
        msRelationshipCode = sRelationshipCode
        msRelationshipDefinition = GetRelationship(sRelationshipCode)
        Return True

ErrorHandler:
        Exit Function
ReturnError:
        TakeApartINSRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartINSRecord")
        GoTo ErrorHandler
    End Function
#End Region

#Region "HI - Health Care Diagnosis"


    ''' <summary>
    ''' Turns each HI composite element into one text line, appends it to HI_DiagnosisCode at index
    ''' HI_Count, and increments HI_Count. Counts therefore build up across several HI segments on
    ''' the same segment.
    ''' </summary>
    Private Function TakeApartHIRecord(ByRef sRecord As String, ByRef lError As Integer) As Boolean

        Dim asSplitHi() As String
        Dim asSplitString() As String
        Dim jj As Short
        Dim ll As Short
        Dim oSegment As MITAREXEntitySegments = Nothing
        Dim sDiagnosis As String = String.Empty

        On Error GoTo ReturnError

        oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
        sDiagnosis = String.Empty
        sRecord = Replace(sRecord, "~", vbNullString)
        asSplitHi = Split(sRecord, "*")
        For jj = 1 To UBound(asSplitHi)
            ' Each element from 1 onward is a composite. For "AB:123::20200101" the text becomes
            ' GetCodeListType("AB") & ": 123" & "   Date: 20200101". Part 2 is not used, and empty
            ' parts are skipped.
            asSplitString = Split(asSplitHi(jj), ":")
            For ll = 0 To UBound(asSplitString)
                Select Case ll
                    Case 0
                        If asSplitString(ll).Length > 0 Then
                            sDiagnosis = GetCodeListType(asSplitString(ll))
                        End If
                    Case 1
                        If asSplitString(ll).Length > 0 Then
                            sDiagnosis &= ": " & asSplitString(ll)
                        End If
                    Case 2
                    Case 3
                        If asSplitString(ll).Length > 0 Then
                            sDiagnosis &= "   Date: " & asSplitString(ll)
                        End If
                End Select
            Next ll
            ' One entry is written for every element after the ID, so HI_Count grows by the number
            ' of "*" separators in the record.
            oSegment.HI_DiagnosisCode(oSegment.HI_Count) = sDiagnosis
            oSegment.HI_Count += 1
        Next jj
        TakeApartHIRecord = True

ErrorHandler:
        mcMisc.ReRaiseError()
        Exit Function

ReturnError:
        TakeApartHIRecord = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartHIRecord")
        GoTo ErrorHandler
    End Function

#End Region

#Region "CL1 - Institutional Claim Code"


    ''' <summary>
    ''' Sets CL1_Found and copies elements 1 to 4 onto the current segment as raw strings. The flag
    ''' is set before parsing, so it stays True if a later step fails.
    ''' </summary>
    Private Function TakeApartCL1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************
        Dim asSplitString() As String
        Dim jj As Short
        Dim oSegment As MITAREXEntitySegments

        On Error GoTo ReturnError

        asSplitString = Split(Replace(sRecord, "~", vbNullString), "*")
        oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
        oSegment.CL1_Found = True
        For jj = 0 To UBound(asSplitString)
            Select Case jj
                Case 1
                    oSegment.CL1_AdmissionTypeCode = asSplitString(jj)
                Case 2
                    oSegment.CL1_AdmissionSouceCode = asSplitString(jj)
                Case 3
                    oSegment.CL1_PatientStatusCode = asSplitString(jj)
                Case 4
                    oSegment.CL1_NurseHomeStatusCode = asSplitString(jj)
            End Select
        Next
        TakeApartCL1Record = True

ErrorHandler:
        mcMisc.ReRaiseError()
        Exit Function

ReturnError:
        TakeApartCL1Record = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartCL1Record")
        GoTo ErrorHandler
    End Function

#End Region

#Region "CR1 - Ambulance Transport Information"


    ''' <summary>
    ''' Sets CR1_Found and copies elements 1 to 10 onto the current segment. Elements 3 and 5 are
    ''' translated by helper lookups, element 6 is filtered by its numeric value, and the rest are
    ''' stored as raw strings.
    ''' </summary>
    Private Function TakeApartCR1Record(ByRef sRecord As String, ByRef lError As Integer) As Boolean
        ' ******************************************************************************************
        Dim asSplitString() As String
        Dim jj As Short
        Dim oSegment As MITAREXEntitySegments

        On Error GoTo ReturnError

        asSplitString = Split(Replace(sRecord, "~", vbNullString), "*")
        oSegment = CType(mcolViewReferral.Item(mcolViewReferral.Count), MITAREXEntitySegments)
        oSegment.CR1_Found = True
        For jj = 0 To UBound(asSplitString)
            Select Case jj
                Case 1
                    oSegment.CR1_UnitForMeasurementCode1 = asSplitString(jj)
                Case 2
                    oSegment.CR1_Weight = asSplitString(jj)
                Case 3
                    ' Element 3 is stored as the result of GetAmbulanceTransportCode, and element
                    ' 5 as the result of GetAmbulanceUnitMeasureCode, instead of the raw codes.
                    oSegment.CR1_AmbulanceTransportCode = GetAmbulanceTransportCode(asSplitString(jj))
                Case 4
                    oSegment.CR1_AmbulanceReasonCode = asSplitString(jj)
                Case 5
                    oSegment.CR1_UnitForMeasurementCode2 = GetAmbulanceUnitMeasureCode(asSplitString(jj))
                Case 6
                    ' Val reads an empty or non-numeric quantity as 0, so it is blanked and the
                    ' later elements are still read. A value of 0 or less is stored as
                    ' String.Empty, while "2" is stored as "2". CInt rounds, so "0.4" counts as 0
                    ' and is blanked.
                    oSegment.CR1_Quantity = IIf(CInt(Val(asSplitString(jj))) > 0, asSplitString(jj), String.Empty)
                Case 7
                    oSegment.CR1_Address1 = asSplitString(jj)
                Case 8
                    oSegment.CR1_Address2 = asSplitString(jj)
                Case 9
                    oSegment.CR1_Description1 = asSplitString(jj)
                Case 10
                    oSegment.CR1_Description2 = asSplitString(jj)
            End Select
        Next
        TakeApartCR1Record = True

ErrorHandler:
        mcMisc.ReRaiseError()
        Exit Function

ReturnError:
        TakeApartCR1Record = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "TakeApartCR1Record")
        GoTo ErrorHandler
    End Function


#End Region

#End Region

End Class
