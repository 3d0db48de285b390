' Fills the server object's response fields from a real-time response XML document whose root
' element is RESPONSES. Sections are read in a fixed order: rejection details, transaction and
' inactive status, payer, requester, subscriber, dependent, referral reference, benefit dates and
' copayment rows. Which element paths and names are read depends on meTypeInquiry and, for some
' sections, on mbIs5010Transaction, so both must be set before the call. Single values go into
' string fields shared with the rest of the partial class, and repeating groups go into parallel
' arrays that grow by one slot per entry. miErrorCount and mbTransRejected record rejections, and
' any runtime error is logged with the name of the section in progress while the function returns
' False.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports GalraNo.Epm.Base.NGEPMBase
Imports GalraNo.Epm.Components.Tasks.Action.MITAREXAction
Imports GalraNo.Epm.Base.NGEPMBase.printInsuranceInfoConstants
Imports GalraNo.Epm.Base.NGEPMBase.blockFlags
Imports GalraNo.Epm.Components.Images.MITAREXImages
Imports GalraNo.RT.TransactionsObject.NGBBEventTransactions
Imports System.Text
Imports GalraNo.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport.NGRTServer
Imports System.Runtime.InteropServices

Partial Public Class NGEPMCRTTServer
    Inherits GalraNo.Epm.Base.NGEPMBase


#Region "Private functions and subs."


    '''****************************************************************************
    ''' <summary>
    ''' Reads the real-time response document into the response fields.
    ''' </summary>
    ''' <param name="xmlDoc">The response document.</param>
    ''' <returns>True if the document was read without error.</returns>
    '''****************************************************************************
    Private Function LoadXMLDocument(ByRef xmlDoc As XmlDocument) As Boolean
        ' Child is the loop variable of every top-level section and is set to Nothing after most
        ' of them. xnlChildren likewise holds the node list of whichever section is being read.
        Dim Child As XmlNode
        Dim xnlChildren As XmlNodeList

        ' xnlUTChildren and xndUTChild walk the second level: the sub-elements of a referral loop,
        ' a benefit date entry or a copayment heading.
        Dim xnlUTChildren As XmlNodeList
        Dim xndUTChild As XmlNode

        ' nCounter is the next free index for the benefit-date and copayment arrays. As a Short it
        ' overflows past 32767 entries, which raises an error and goes to the error handler.
        Dim nCounter As Short

        Dim xndStcChild As XmlNode

        ' bFlagA marks that the referral LEVEL now being walked is the one wanted, subscriber or
        ' dependent. Both referral passes reuse it.
        Dim bFlagA As Boolean

        ' SectionDet holds only the label of the section now being read. Each section replaces it
        ' with Clear().Append, and only the error handler reads it, so the logged message names
        ' the last section entered before the failure.
        Dim SectionDet As New StringBuilder(String.Empty)
        ' From here on, any runtime error jumps to ErrorHandler. This includes a null xmlDoc or a
        ' failing XPath selection.
        On Error GoTo ErrorHandler

        'TFS - 9046 :Server stop working
        msReferralReference = String.Empty

        'TFS 12421 if the Transaction is Rejected
        SectionDet.Clear().Append("  Section :- Check if TRANSACTION was rejected ")
        ' The rejection details sit at a different path for each kind of request: REJECT_LOOP for
        ' eligibility inquiries, AAA_LOOP for other 5010 transactions, and directly under
        ' REJECTION_INFORMATION otherwise. All three branches fill the same five fields.
        If meTypeInquiry = TypeInquiry.ngEligibilityInquiry Then
            ' miErrorCount is reset here and then counts every child element found, whether or not
            ' its name matches a case below. For example, a REJECT_LOOP holding
            ' VALID_REQUEST_INDICATOR, REJECTION_DEFINITION_ID and one unrecognised element gives
            ' miErrorCount = 3 with two fields set.
            miErrorCount = 0
            xnlChildren = xmlDoc.SelectNodes("RESPONSES/REJECTION_INFORMATION/REJECT_LOOP/*")
            For Each Child In xnlChildren
                ' Name matching here and in every section except copayment is exact and
                ' case-sensitive, so an element written in another letter case is skipped.
                Select Case Child.Name
                    Case Is = "VALID_REQUEST_INDICATOR"
                        msValidRequestIndicator = Child.InnerText
                    Case Is = "REJECTION_DEFINITION_ID"
                        msRRejectionDefinitionID = Child.InnerText
                    Case Is = "REJECTION_DEFINITION_ID_DEF"
                        msRRejectionDefinitionIDDef = Child.InnerText
                    Case Is = "SUGGESTED_FOLLOW_UP_ACTION_CODE"
                        msRSuggestedFollowUpActionCode = Child.InnerText
                    Case Is = "SUGGESTED_FOLLOW_UP_ACTION_CODE_DEF"
                        msRSuggestedFollowUpActionCodeDef = Child.InnerText
                End Select
                miErrorCount = miErrorCount + 1
                ' This method only ever raises the rejected flag and never clears it. An empty
                ' rejection section leaves the flag as it was.
                mbTransRejected = True
            Next

            Child = Nothing
        Else
            SectionDet.Clear().Append("  Section :- mbIs5010Transaction ")
            If mbIs5010Transaction Then

                ' The AAA_LOOP branch uses the same counting rule as the eligibility branch.
                miErrorCount = 0
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/REJECTION_INFORMATION/AAA_LOOP/*")
                For Each Child In xnlChildren
                    Select Case Child.Name
                        Case Is = "VALID_REQUEST_INDICATOR"
                            msValidRequestIndicator = Child.InnerText
                        Case Is = "REJECTION_DEFINITION_ID"
                            msRRejectionDefinitionID = Child.InnerText
                        Case Is = "REJECTION_DEFINITION_ID_DEF"
                            msRRejectionDefinitionIDDef = Child.InnerText
                        Case Is = "SUGGESTED_FOLLOW_UP_ACTION_CODE"
                            msRSuggestedFollowUpActionCode = Child.InnerText
                        Case Is = "SUGGESTED_FOLLOW_UP_ACTION_CODE_DEF"
                            msRSuggestedFollowUpActionCodeDef = Child.InnerText
                    End Select
                    miErrorCount = miErrorCount + 1
                    mbTransRejected = True
                Next

            Else
                SectionDet.Clear().Append("  Section :-NODE  RESPONSES/REJECTION_INFORMATION/* ")
                miErrorCount = 0
                ' Here the count covers every direct child of REJECTION_INFORMATION, so any
                ' element placed there counts as an error.
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/REJECTION_INFORMATION/*")
                For Each Child In xnlChildren
                    Select Case Child.Name
                        Case Is = "VALID_REQUEST_INDICATOR"
                            msValidRequestIndicator = Child.InnerText
                        Case Is = "REJECTION_DEFINITION_ID"
                            msRRejectionDefinitionID = Child.InnerText
                        Case Is = "REJECTION_DEFINITION_ID_DEF"
                            msRRejectionDefinitionIDDef = Child.InnerText
                        Case Is = "SUGGESTED_FOLLOW_UP_ACTION_CODE"
                            msRSuggestedFollowUpActionCode = Child.InnerText
                        Case Is = "SUGGESTED_FOLLOW_UP_ACTION_CODE_DEF"
                            msRSuggestedFollowUpActionCodeDef = Child.InnerText
                    End Select
                    miErrorCount = miErrorCount + 1
                    mbTransRejected = True
                Next

            End If

            Child = Nothing

            'TFS 12421 End
        End If


        SectionDet.Clear().Append("  Section :-   TRANSACTION INFORMATION")
        ' These paths are relative to the document node, so RESPONSES must be the root element. If
        ' it is not, every SelectNodes call returns an empty list and the section fields keep
        ' their earlier values.
        xnlChildren = xmlDoc.SelectNodes("RESPONSES/TRANSACTION_INFORMATION/*")
        For Each Child In xnlChildren
            Select Case Child.Name
                Case Is = "TRANSACTION_ID"
                    msReferenceID = Child.InnerText
                Case Is = "SERVER_ID"
                    msServerID = Child.InnerText
                Case Is = "TRANSACTION_DATE"
                    msRTransactionDate = Child.InnerText
                Case Is = "TRANSACTION_TIME"
                    msRTransactionTime = Child.InnerText
                Case Is = "TRANSACTION_TRACE_NUMBER"
                    msRTransactionTraceNumber = Child.InnerText
                Case Is = "INACTIVE_CODE"
                    ' INACTIVE_CODE fills msActiveCode here, but the inactive section read next
                    ' writes the same field. When both INACTIVE_CODE and INACTIVE_STATUS exist,
                    ' the INACTIVE_STATUS value is the one kept.
                    msActiveCode = Child.InnerText
            End Select
        Next

        Child = Nothing


        SectionDet.Clear().Append("  Section :-   RESPONSES/INACTIVE_INFORMATION/*")
        xnlChildren = xmlDoc.SelectNodes("RESPONSES/INACTIVE_INFORMATION/*")
        For Each Child In xnlChildren
            Select Case Child.Name
                Case Is = "INACTIVE_STATUS"
                    msActiveCode = Child.InnerText
            End Select
        Next
        Child = Nothing

        ' Payer and requester details are read the same way for every inquiry type. Elements
        ' missing from the response leave their fields unchanged.
        SectionDet.Clear().Append("  Section :-   PAYER INFORMATION")
        xnlChildren = xmlDoc.SelectNodes("RESPONSES/PAYER_INFORMATION/*")
        For Each Child In xnlChildren
            Select Case Child.Name
                Case Is = "PAYER_NAME"
                    msRPayer = Child.InnerText
                Case Is = "PAYER_IDENTIFICATION_QUALIFIER"
                    msRPayerIdQualifier = Child.InnerText
                Case Is = "PAYER_IDENTIFICATION_VALUE"
                    msRPayerIdCode = Child.InnerText
            End Select
        Next

        Child = Nothing

        'VSTS 71279 changes
        SectionDet.Clear().Append("  Section :-   REQUESTER INFORMATION")
        xnlChildren = xmlDoc.SelectNodes("RESPONSES/REQUESTER_INFORMATION/*")
        For Each Child In xnlChildren
            Select Case Child.Name
                Case Is = "REQUESTER_NAME"
                    msRRequesterName = Child.InnerText
                Case Is = "REQUESTER_ID_QUALIFIER"
                    ' Both REQUESTER_ID_QUALIFIER and REQUESTER_IDENTIFICATION_QUALIFIER feed
                    ' msRRequesterIDQualifier, so responses using either name are accepted. If
                    ' both appear, the later one in document order wins.
                    msRRequesterIDQualifier = Child.InnerText
                Case Is = "REQUESTER_IDENTIFICATION_QUALIFIER"
                    msRRequesterIDQualifier = Child.InnerText
                Case Is = "REQUESTER_IDENTIFICATION_VALUE"
                    msRRequesterIdCode = Child.InnerText
            End Select
        Next
        Child = Nothing

        SectionDet.Clear().Append("  Section :-   SUBSCRIBER INFORMATION")
        ' Subscriber fields are read only for the three inquiry types listed. Any other type
        ' leaves them untouched because there is no Case Else.
        Select Case meTypeInquiry
            Case TypeInquiry.ngEligibilityInquiry

                ' Eligibility responses use SUBSCRIBER_-prefixed element names directly under
                ' SUBSCRIBER_INFORMATION.
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/SUBSCRIBER_INFORMATION/*")
                For Each Child In xnlChildren
                    Select Case Child.Name
                        Case Is = "SUBSCRIBER_LAST_NAME"
                            msRSubscriberLastName = Child.InnerText
                        Case Is = "SUBSCRIBER_FIRST_NAME"
                            msRSubscriberFirstName = Child.InnerText
                        Case Is = "SUBSCRIBER_MIDDLE_NAME"
                            msRSubscriberMiddleName = Child.InnerText
                        Case Is = "SUBSCRIBER_ID_QUALIFIER"   'VSTS #70169 change new requirement
                            msRSubscriberIdQualifier = Child.InnerText
                        Case Is = "SUBSCRIBER_ID_CODE"
                            msRSubscriberIdCode = Child.InnerText
                        Case Is = "SUBSCRIBER_TRACE_NUMBER"
                            msRSubscriberTraceNbr = Child.InnerText
                        Case Is = "SUBSCRIBER_DOB"
                            msRSubscriberDOB = Child.InnerText
                        Case Is = "SUBSCRIBER_GENDER"
                            msRSubscriberGender = Child.InnerText
                        Case Is = "SUBSCRIBER_RELATION"
                            msRSubscriberRelationship = Child.InnerText
                        Case Is = "SUBSCRIBER_ADDRESS_1"
                            msRSubscriberAddress1 = Child.InnerText
                        Case Is = "SUBSCRIBER_ADDRESS_2"
                            msRSubscriberAddress2 = Child.InnerText
                        Case Is = "SUBSCRIBER_CITY"
                            msRSubscriberCity = Child.InnerText
                        Case Is = "SUBSCRIBER_STATE"
                            msRSubscriberState = Child.InnerText
                        Case Is = "SUBSCRIBER_ZIP"
                            msRSubscriberZip = Child.InnerText
                    End Select
                Next
            Case TypeInquiry.ngNewReferralInquiry
                SectionDet.Clear().Append("  Section :-  RESPONSES/SUBSCRIBER_INFORMATION/*")
                ' 5010 subscriber info
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/SUBSCRIBER_INFORMATION/*")
                ' The 5010 form uses unprefixed names such as LAST_NAME and has no trace-number
                ' element, so msRSubscriberTraceNbr is not set on this branch. The older form uses
                ' the same prefixed names as eligibility.
                If mbIs5010Transaction Then
                    For Each Child In xnlChildren
                        Select Case Child.Name
                            Case Is = "LAST_NAME"
                                msRSubscriberLastName = Child.InnerText
                            Case Is = "FIRST_NAME"
                                msRSubscriberFirstName = Child.InnerText
                            Case Is = "MIDDLE_NAME"
                                msRSubscriberMiddleName = Child.InnerText
                                'VSTS 71279 changes
                            Case Is = "ID_QUALIFIER"
                                msRSubscriberIdQualifier = Child.InnerText
                            Case Is = "ID_CODE"
                                msRSubscriberIdCode = Child.InnerText
                            Case Is = "DOB"
                                msRSubscriberDOB = Child.InnerText
                                'VSTS 71279 changes
                            Case Is = "GENDER"
                                msRSubscriberGender = Child.InnerText
                            Case Is = "RELATIONSHIP"
                                msRSubscriberRelationship = Child.InnerText
                            Case Is = "ADDRESS1"
                                msRSubscriberAddress1 = Child.InnerText
                            Case Is = "ADDRESS2"
                                msRSubscriberAddress2 = Child.InnerText
                            Case Is = "CITY"
                                msRSubscriberCity = Child.InnerText
                            Case Is = "STATE"
                                msRSubscriberState = Child.InnerText
                            Case Is = "ZIP"
                                msRSubscriberZip = Child.InnerText
                        End Select
                    Next
                Else    'current code
                    For Each Child In xnlChildren
                        Select Case Child.Name
                            Case Is = "SUBSCRIBER_LAST_NAME"
                                msRSubscriberLastName = Child.InnerText
                            Case Is = "SUBSCRIBER_FIRST_NAME"
                                msRSubscriberFirstName = Child.InnerText
                            Case Is = "SUBSCRIBER_MIDDLE_NAME"
                                msRSubscriberMiddleName = Child.InnerText
                                'VSTS 71279 changes
                            Case Is = "SUBSCRIBER_ID_QUALIFIER"
                                msRSubscriberIdQualifier = Child.InnerText
                            Case Is = "SUBSCRIBER_ID_CODE"
                                msRSubscriberIdCode = Child.InnerText
                            Case Is = "SUBSCRIBER_TRACE_NUMBER"
                                msRSubscriberTraceNbr = Child.InnerText
                            Case Is = "SUBSCRIBER_DOB"
                                msRSubscriberDOB = Child.InnerText
                                'VSTS 71279 changes
                            Case Is = "SUBSCRIBER_GENDER"
                                msRSubscriberGender = Child.InnerText
                            Case Is = "SUBSCRIBER_RELATION"
                                msRSubscriberRelationship = Child.InnerText
                            Case Is = "SUBSCRIBER_ADDRESS_1"
                                msRSubscriberAddress1 = Child.InnerText
                            Case Is = "SUBSCRIBER_ADDRESS_2"
                                msRSubscriberAddress2 = Child.InnerText
                            Case Is = "SUBSCRIBER_CITY"
                                msRSubscriberCity = Child.InnerText
                            Case Is = "SUBSCRIBER_STATE"
                                msRSubscriberState = Child.InnerText
                            Case Is = "SUBSCRIBER_ZIP"
                                msRSubscriberZip = Child.InnerText
                        End Select
                    Next
                End If
            ' Referral inquiries read the subscriber from the levelled VIEW_REFERRAL_LOOP
            ' structure rather than from SUBSCRIBER_INFORMATION.
            Case TypeInquiry.ngReferralInquiry
                ' VSTS 63456 Change for 5010
                SectionDet.Clear().Append("  Section :- RESPONSES/VIEW_REFERRAL_LOOP/LEVEL/*")
                bFlagA = False
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/VIEW_REFERRAL_LOOP/LEVEL/*")
                ' The LEVEL children are walked in document order. bFlagA turns on at LEVEL_NAME
                ' "SUBSCRIBER". The next LEVEL_NAME after that ends the pass, so a following level
                ' cannot overwrite the subscriber fields. Loops seen before the subscriber level
                ' are skipped.
                For Each Child In xnlChildren
                    If Not bFlagA AndAlso Child.Name <> "LEVEL_NAME" Then Continue For
                    Select Case Child.Name
                        Case Is = "LEVEL_NAME"
                            SectionDet.Clear().Append("  Section :- Case LEVEL_NAME")
                            ' Only the exact text SUBSCRIBER opens the pass.
                            If Child.InnerText = "SUBSCRIBER" Then
                                bFlagA = True
                            Else
                                If bFlagA Then
                                    Exit For
                                End If
                            End If
                        Case Is = "NM1_LOOP"
                            SectionDet.Clear().Append("  Section :- Case NM1_LOOP")
                            xnlUTChildren = Child.SelectNodes("./*")
                            For Each xndUTChild In xnlUTChildren
                                Select Case xndUTChild.Name
                                    Case Is = "LAST_NAME"
                                        msRSubscriberLastName = xndUTChild.InnerText
                                    Case Is = "FIRST_NAME"
                                        msRSubscriberFirstName = xndUTChild.InnerText
                                    Case Is = "MIDDLE_NAME"
                                        msRSubscriberMiddleName = xndUTChild.InnerText
                                    Case Is = "ID_QUALIFIER"
                                        msRSubscriberIdQualifier = xndUTChild.InnerText
                                    Case Is = "ID_CODE"
                                        msRSubscriberIdCode = xndUTChild.InnerText
                                End Select
                            Next
                        Case Is = "TRN_LOOP"
                            SectionDet.Clear().Append("  Section :- Case TRN_LOOP")
                            xnlUTChildren = Child.SelectNodes("./*")
                            For Each xndUTChild In xnlUTChildren
                                Select Case xndUTChild.Name
                                    Case Is = "TRACE_NUMBER"
                                        msRSubscriberTraceNbr = xndUTChild.InnerText
                                End Select
                            Next
                        Case Is = "DMG_LOOP"
                            SectionDet.Clear().Append("  Section :- Case DMG_LOOP")
                            xnlUTChildren = Child.SelectNodes("./*")
                            For Each xndUTChild In xnlUTChildren
                                Select Case xndUTChild.Name
                                    Case Is = "DOB"
                                        msRSubscriberDOB = xndUTChild.InnerText
                                    Case Is = "GENDER"
                                        msRSubscriberGender = xndUTChild.InnerText
                                    Case Is = "RELATIONSHIP"
                                        msRSubscriberRelationship = xndUTChild.InnerText
                                End Select
                            Next
                        Case Is = "N3_LOOP"
                            SectionDet.Clear().Append("  Section :- Case N3_LOOP")
                            xnlUTChildren = Child.SelectNodes("./*")
                            For Each xndUTChild In xnlUTChildren
                                Select Case xndUTChild.Name
                                    Case Is = "ADDRESS1"
                                        msRSubscriberAddress1 = xndUTChild.InnerText
                                    Case Is = "ADDRESS2"
                                        msRSubscriberAddress2 = xndUTChild.InnerText
                                End Select
                            Next
                        Case Is = "N4_LOOP"
                            'Added a case for the N4_loop for 5010 issue
                            SectionDet.Clear().Append("  Section :- Case N4_LOOP")
                            xnlUTChildren = Child.SelectNodes("./*")
                            For Each xndUTChild In xnlUTChildren
                                Select Case xndUTChild.Name
                                    Case Is = "CITY"
                                        msRSubscriberCity = xndUTChild.InnerText
                                    Case Is = "STATE"
                                        msRSubscriberState = xndUTChild.InnerText
                                    Case Is = "ZIP"
                                        msRSubscriberZip = xndUTChild.InnerText
                                End Select
                            Next
                            ' The loop ends after the first N4_LOOP of the subscriber level, so
                            ' N4_LOOP is treated as the last loop read. An NM1, TRN, DMG or N3
                            ' loop placed after it in that level is ignored.
                            Exit For
                    End Select
                Next
                Child = Nothing
        End Select
        SectionDet.Clear().Append("  Section :- DEPENDENT INFORMATION ")
        ' Dependent details follow the same inquiry-type split as the subscriber section. Other
        ' types again leave the fields unchanged.
        Select Case meTypeInquiry
            Case TypeInquiry.ngEligibilityInquiry
                SectionDet.Clear().Append("  Section :- Case TypeInquiry.ngEligibilityInquiry")
                ' Eligibility dependents use DEPENDENT_-prefixed names directly under
                ' DEPENDENT_INFORMATION.
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/DEPENDENT_INFORMATION/*")
                For Each Child In xnlChildren
                    Select Case Child.Name
                        Case Is = "DEPENDENT_LAST_NAME"
                            msRDependentLastName = Child.InnerText
                        Case Is = "DEPENDENT_FIRST_NAME"
                            msRDependentFirstName = Child.InnerText
                        Case Is = "DEPENDENT_MIDDLE_NAME"
                            msRDependentMiddleName = Child.InnerText
                        Case Is = "DEPENDENT_ID_QUALIFIER"   'VSTS #70169 change new requirement
                            msRDependentIdQualifier = Child.InnerText
                        Case Is = "DEPENDENT_ID_CODE"
                            msRDependentIdCode = Child.InnerText
                        Case Is = "DEPENDENT_TRACE_NUMBER"
                            msRDependentTraceNbr = Child.InnerText
                        Case Is = "DEPENDENT_DOB"
                            msRDependentDOB = Child.InnerText
                        Case Is = "DEPENDENT_GENDER"
                            msRDependentGender = Child.InnerText
                        Case Is = "DEPENDENT_RELATION"
                            msRDependentRelationship = Child.InnerText
                        Case Is = "DEPENDENT_ADDRESS_1"
                            msRDependentAddress1 = Child.InnerText
                        Case Is = "DEPENDENT_ADDRESS_2"
                            msRDependentAddress2 = Child.InnerText
                        Case Is = "DEPENDENT_CITY"
                            msRDependentCity = Child.InnerText
                        Case Is = "DEPENDENT_STATE"
                            msRDependentState = Child.InnerText
                        Case Is = "DEPENDENT_ZIP"
                            msRDependentZip = Child.InnerText
                    End Select
                Next
            Case TypeInquiry.ngNewReferralInquiry
                SectionDet.Clear().Append("  Section :- Case TypeInquiry.ngNewReferralInquiry")
                ' New referral dependents are read with unprefixed names whatever
                ' mbIs5010Transaction holds, unlike the subscriber section. No trace number is
                ' read on this path.
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/DEPENDENT_INFORMATION/*")
                For Each Child In xnlChildren
                    Select Case Child.Name
                        Case Is = "LAST_NAME"
                            msRDependentLastName = Child.InnerText
                        Case Is = "FIRST_NAME"
                            msRDependentFirstName = Child.InnerText
                        Case Is = "MIDDLE_NAME"
                            msRDependentMiddleName = Child.InnerText
                            'VSTS 71279 changes
                        Case Is = "ID_QUALIFIER"
                            msRDependentIdQualifier = Child.InnerText
                        Case Is = "ID_CODE"
                            msRDependentIdCode = Child.InnerText
                        Case Is = "DOB"
                            msRDependentDOB = Child.InnerText
                            'VSTS 71279 changes
                        Case Is = "GENDER"
                            msRDependentGender = Child.InnerText
                        Case Is = "RELATIONSHIP"
                            msRDependentRelationship = Child.InnerText
                        Case Is = "ADDRESS1"
                            msRDependentAddress1 = Child.InnerText
                        Case Is = "ADDRESS2"
                            msRDependentAddress2 = Child.InnerText
                        Case Is = "CITY"
                            msRDependentCity = Child.InnerText
                        Case Is = "STATE"
                            msRDependentState = Child.InnerText
                        Case Is = "ZIP"
                            msRDependentZip = Child.InnerText
                    End Select
                Next
            ' bFlagA is cleared before this pass because the subscriber pass can leave it True.
            ' Without the reset, loops before the DEPENDENT level would be written into the
            ' dependent fields.
            Case TypeInquiry.ngReferralInquiry
                ' VSTS 63456 Change for 5010
                bFlagA = False
                SectionDet.Clear().Append("  Section :- Case ngReferralInquiry")
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/VIEW_REFERRAL_LOOP/LEVEL/*")
                ' Unlike the subscriber pass, each loop case checks bFlagA itself, and N4_LOOP
                ' does not end the walk; only a later LEVEL_NAME does. For levels SUBSCRIBER,
                ' DEPENDENT, OTHER, the loops under DEPENDENT fill the dependent fields and the
                ' walk stops at the LEVEL_NAME of OTHER. With no DEPENDENT level, nothing is
                ' written.
                For Each Child In xnlChildren
                    Select Case Child.Name
                        Case Is = "LEVEL_NAME"
                            SectionDet.Clear().Append("  Section :- Case LEVEL_NAME")
                            If Child.InnerText = "DEPENDENT" Then
                                bFlagA = True
                            Else
                                If bFlagA Then
                                    Exit For
                                End If
                            End If

                        Case Is = "NM1_LOOP"
                            SectionDet.Clear().Append("  Section :- Case NM1_LOOP")
                            If bFlagA Then
                                xnlUTChildren = Child.SelectNodes("./*")
                                For Each xndUTChild In xnlUTChildren
                                    Select Case xndUTChild.Name
                                        Case Is = "LAST_NAME"
                                            msRDependentLastName = xndUTChild.InnerText
                                        Case Is = "FIRST_NAME"
                                            msRDependentFirstName = xndUTChild.InnerText
                                        Case Is = "MIDDLE_NAME"
                                            msRDependentMiddleName = xndUTChild.InnerText
                                        Case Is = "ID_QUALIFIER"
                                            msRDependentIdQualifier = xndUTChild.InnerText
                                        Case Is = "ID_CODE"
                                            msRDependentIdCode = xndUTChild.InnerText
                                    End Select
                                Next
                            End If
                        Case Is = "TRN_LOOP"
                            SectionDet.Clear().Append("  Section :- Case TRN_LOOP")
                            If bFlagA Then
                                xnlUTChildren = Child.SelectNodes("./*")
                                For Each xndUTChild In xnlUTChildren
                                    Select Case xndUTChild.Name
                                        Case Is = "TRACE_NUMBER"
                                            msRDependentTraceNbr = xndUTChild.InnerText
                                    End Select
                                Next
                            End If
                        Case Is = "DMG_LOOP"
                            SectionDet.Clear().Append("  Section :- Case DMG_LOOP")
                            If bFlagA Then
                                xnlUTChildren = Child.SelectNodes("./*")
                                For Each xndUTChild In xnlUTChildren
                                    Select Case xndUTChild.Name
                                        Case Is = "DOB"
                                            msRDependentDOB = xndUTChild.InnerText
                                        Case Is = "GENDER"
                                            msRDependentGender = xndUTChild.InnerText
                                        Case Is = "RELATIONSHIP"
                                            msRDependentRelationship = xndUTChild.InnerText
                                    End Select
                                Next
                            End If
                        Case Is = "N3_LOOP"
                            SectionDet.Clear().Append("  Section :- Case N3_LOOP")
                            If bFlagA Then
                                xnlUTChildren = Child.SelectNodes("./*")
                                For Each xndUTChild In xnlUTChildren
                                    Select Case xndUTChild.Name
                                        Case Is = "ADDRESS1"
                                            msRDependentAddress1 = xndUTChild.InnerText
                                        Case Is = "ADDRESS2"
                                            msRDependentAddress2 = xndUTChild.InnerText
                                    End Select
                                Next
                            End If

                            '' now add support for the n4_loop for the 5010 transaction
                        Case Is = "N4_LOOP"
                            SectionDet.Clear().Append("  Section :- Case N4_LOOP")
                            If bFlagA Then
                                xnlUTChildren = Child.SelectNodes("./*")
                                For Each xndUTChild In xnlUTChildren
                                    Select Case xndUTChild.Name
                                        Case Is = "CITY"
                                            msRDependentCity = xndUTChild.InnerText
                                        Case Is = "STATE"
                                            msRDependentState = xndUTChild.InnerText
                                        Case Is = "ZIP"
                                            msRDependentZip = xndUTChild.InnerText
                                    End Select
                                Next
                            End If
                    End Select
                Next
        End Select

        Child = Nothing
        xndUTChild = Nothing

        'VSTS # 100177
        msReferralReference = String.Empty

        ' The referral reference is looked up only for new referral inquiries. Three locations are
        ' tried in order, stopping at the first REFERENCE_IDENTIFICATION found. For other types
        ' msReferralReference stays empty, as set just above.
        If meTypeInquiry = TypeInquiry.ngNewReferralInquiry Then
            SectionDet.Clear().Append("  Section :- NODE  RESPONSES/SERVICES_LEVEL/LOOP/HCR_LOOP/*")
            xnlChildren = xmlDoc.SelectNodes("RESPONSES/SERVICES_LEVEL/LOOP/HCR_LOOP/*")
            For Each Child In xnlChildren
                If Child.Name = "REFERENCE_IDENTIFICATION" Then
                    msReferralReference = Child.InnerText
                    Exit For
                End If
            Next
            xnlChildren = Nothing
            'Check for the referral reference in this nodes 
            'VSTS 63456
            SectionDet.Clear().Append("  Section :- NODE  RESPONSES/PATIENT_EVENT_INFORMATION/LOOP/HCR_LOOP/*")
            ' A REFERENCE_IDENTIFICATION with empty text also leaves the length at zero, so the
            ' next location is still searched. For example, with no reference under
            ' SERVICES_LEVEL/LOOP and one under PATIENT_EVENT_INFORMATION, the second value is
            ' kept and the third search is skipped.
            If msReferralReference.Length = 0 Then
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/PATIENT_EVENT_INFORMATION/LOOP/HCR_LOOP/*")
                For Each Child In xnlChildren
                    If Child.Name = "REFERENCE_IDENTIFICATION" Then
                        msReferralReference = Child.InnerText
                        Exit For
                    End If
                Next
                xnlChildren = Nothing
            End If

            SectionDet.Clear().Append("  Section :- NODE  RESPONSES/SERVICES_LEVEL/SERVICES/HEALTH_CARE_SERVICES_REVIEW/*")
            If msReferralReference.Length = 0 Then
                xnlChildren = xmlDoc.SelectNodes("RESPONSES/SERVICES_LEVEL/SERVICES/HEALTH_CARE_SERVICES_REVIEW/*")
                For Each Child In xnlChildren
                    If Child.Name = "REFERENCE_IDENTIFICATION" Then
                        msReferralReference = Child.InnerText
                        Exit For
                    End If
                Next
                xnlChildren = Nothing
            End If

            ' A new referral response with no reference in any of the three locations adds one to
            ' miErrorCount. This happens even when no rejection elements were present, so in that
            ' case the count is at least 1.
            If Len(msReferralReference) = 0 Then
                miErrorCount = miErrorCount + 1
            End If
        End If

        SectionDet.Clear().Append("  Section :- NODE  RESPONSES/BENEFIT_DATES/")
        ' Benefit dates go into three parallel arrays indexed by nCounter, with one slot per child
        ' of BENEFIT_DATES.
        nCounter = 0

        xnlChildren = xmlDoc.SelectNodes("RESPONSES/BENEFIT_DATES/*")
        For Each Child In xnlChildren
            xnlUTChildren = Child.SelectNodes("./*")
            ' ReDim Preserve with upper bound nCounter grows each array by one slot and keeps
            ' earlier entries. A sub-element missing from an entry leaves its slot Nothing, so
            ' after each entry the three arrays have the same length.
            ReDim Preserve masRDateQualifier(nCounter)
            ReDim Preserve masRDateFormat(nCounter)
            ReDim Preserve masRDateValue(nCounter)

            For Each xndUTChild In xnlUTChildren
                Select Case xndUTChild.Name
                    Case Is = "DATE_QUALIFIER"
                        masRDateQualifier(nCounter) = xndUTChild.InnerText
                    Case Is = "DATE_FORMAT"
                        masRDateFormat(nCounter) = xndUTChild.InnerText
                    Case Is = "DATE_VALUE"
                        masRDateValue(nCounter) = xndUTChild.InnerText
                End Select
            Next
            xndUTChild = Nothing
            nCounter = nCounter + 1
            ' miDateInfoCount follows the entries as they are added: three BENEFIT_DATES children
            ' fill indices 0 to 2 and leave it at 3. When the section is empty this line never
            ' runs, so the count and the arrays keep whatever they held before.
            miDateInfoCount = nCounter
        Next

        Child = Nothing

        'VSTS # 100177
        msCopayInd = "N"
        ' msCopayInd starts as N just above. It becomes Y as soon as any INFO_HEADING child
        ' exists, even one whose INFO_LOOP holds no recognised element.
        nCounter = 0
        xnlChildren = xmlDoc.SelectNodes("RESPONSES/COPAYMENT_INFORMATION/INFO_HEADING/*")

        For Each Child In xnlChildren
            xnlUTChildren = Child.SelectNodes("./INFO_LOOP/*")
            msCopayInd = "Y"
            ' Fifteen parallel arrays are grown together so they keep the same length, but only
            ' masServiceType and masAmount are written below. The new slots of the other thirteen
            ' are left Nothing.
            ReDim Preserve masBennefitCode(nCounter)
            ReDim Preserve masCoverageLevel(nCounter)
            ReDim Preserve masServiceType(nCounter)
            ReDim Preserve masInsuranceType(nCounter)
            ReDim Preserve masPlanDescription(nCounter)
            ReDim Preserve masTimeQualifier(nCounter)
            ReDim Preserve masAmount(nCounter)
            ReDim Preserve masPercent(nCounter)
            ReDim Preserve masQuantityQualifier(nCounter)
            ReDim Preserve masQuantity(nCounter)
            ReDim Preserve masCertificationInd(nCounter)

            ReDim Preserve masInPlanNetworkInd(nCounter)
            ReDim Preserve masServiceIdQual(nCounter)
            ReDim Preserve masServiceId(nCounter)
            ReDim Preserve masProcedureMods(nCounter)

            For Each xndUTChild In xnlUTChildren
                ' Names are upper-cased before matching, so this section alone accepts any letter
                ' case.
                Select Case xndUTChild.Name.ToUpper
                    Case Is = "SERVICE_TYPE"
                        masServiceType(nCounter) = xndUTChild.InnerText.ToString()
                    Case Is = "MONETARY_AMOUNT"
                        masAmount(nCounter) = xndUTChild.InnerText.ToString()
                End Select
            Next
            xndUTChild = Nothing
            ' No separate count is stored for copayment rows. When at least one heading exists,
            ' the arrays' upper bound plus one equals the number of headings.
            nCounter = nCounter + 1

        Next

        Child = Nothing

        ' True is set only after every section has been read; an error in any section skips this
        ' line.
        LoadXMLDocument = True

' Both the success path and the error path end here, so the references are released and
' mcMisc.ReRaiseError is called either way.
CleanUp:
        xnlUTChildren = Nothing
        xndStcChild = Nothing
        xnlChildren = Nothing
        Child = Nothing
        xndUTChild = Nothing
        mcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        ' Fields filled by sections read before the failure keep their new values, so the response
        ' state can be partly loaded when False is returned.
        LoadXMLDocument = False
        ' The logged message joins the function name with the label of the section in progress,
        ' which tells where the failure happened.
        mcMisc.MMErrorMsg(Err, TypeName(Me), String.Concat("LoadXMLDocument", SectionDet.ToString().ToString()))
        GoTo CleanUp
    End Function


#End Region

End Class
