' Holds the request, response and error state for eligibility, referral and claim status
' transactions. It also fetches per-payer data rules from the RT client. Both constructors store
' the misc, ODBC and significant-events collaborators in instance fields and in gc-prefixed
' fields, then run Class_Initialize_Renamed. CheckEligRefRules returns the rules as an XmlDocument
' and raises its failures interactively. In batch mode it returns Nothing instead. CheckBatchRules
' returns only a success flag and passes the rules text, error code and message back through its
' ByRef arguments. MMGetErrorXMLDocument wraps error text in a RESPONSES/ERROR document.
Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Bbp
Imports GalraNo.Epm.Components.EventSettings

<ProgId("NGEPMCRTTServer_NET.NGEPMCRTTServer")>
Partial Public Class NGEPMCRTTServer
	Inherits GalraNo.Epm.Base.NGEPMBase




#Region "Module Variables: General"

    Dim msSubmitId As String
    Dim msServerID As String
    Dim msTransactionId As String
    Dim msResponseID As String
    Dim msResponseStatus As String
    Dim msImageID As String
    Dim msReferenceID As String
    Dim msRTransactionTraceNumber As String
    Dim msActiveCode As String
    Dim msDependentPersonID As String
	Dim msPracticeID As String
	Dim msInsuredPersonID As String
    Private msEPMUser As String
    Dim msNote As String
    Dim msCertIssueDate As String
    Dim msCertExpireDate As String
    Dim msActionCode As String
    Dim msCertificationNbr As String
    Dim msQuantityQualifier As String
    Dim msNbrVisits As String
    Dim msProcedureCodes As String
    Dim mbInsuranceInactive As Boolean
    Dim msVersion As String
    Dim mgTempGUID As System.Guid
    ''' <summary>
    ''' Set per transaction; the ngCTVersion4010 and ngCTVersion5010 constants below are the two
    ''' version strings this class names.
    ''' </summary>
    Dim mbIs5010Transaction As Boolean

    Private frmStatus As NGEPMBatchStatus

#End Region

#Region "Transaction request"

    Dim msPatientPersonID As String
    Dim msPayerId As String
    Dim msNetworkPayerID As String
    Dim msPayerName As String
    Dim msRendLocName As String
    Dim msPriorTransID As String

    Dim msRelationship As String
    Dim msServiceDate As String
    Dim msProviderName As String
    Dim msProviderFirstName As String
    Dim msReferringProviderName As String
    Dim msSubscriberPersonID As String
    Dim msPlaceOfServiceOverride As String
    Dim mbFailed As Boolean
    Dim msFailed As String
    ''' <summary>
    ''' Declared as String despite its prefix, so any Boolean assigned here is stored as text under
    ''' Option Strict Off.
    ''' </summary>
    Dim mbTemp As String
    Dim msTypeInquiry As String
    Dim mbDemoMode As Boolean
    Dim mbBatchMode As Boolean
    Dim mbTransRejected As Boolean
    Dim msDatabaseID As String
    Dim msClaimRequestID As String
    Dim msClaimID As String
    Dim msSSN As String
    Dim msEncounterNbr As String
    Dim msPatientCtrlNbr As String
    Dim msChgPayerLinkID As String
    Dim msClaimIdNbr As String
    Dim msPatientName As String
    Dim mlSequenceNbr As Integer
    Dim msPatientRefId As String
    Dim msStatus As String
    Dim msAppointmentID As String
    Dim msEncounterID As String
    Dim mbDoNotSendDependent As Boolean
    Dim mbDoNotSendSSN As Boolean

    Dim msCopayInd As String
    Dim msValidRequestIndicator As String

    Dim msRRejectionDefinitionID As String 'Goes to EB table
    Dim msRSuggestedFollowUpActionCode As String 'Goes to EB table
    Dim msRRejectionDefinitionIDDef As String
    Dim msRSuggestedFollowUpActionCodeDef As String
#End Region


#Region "Response Elements"
    Dim msRTransactionID As String 'Goes to EB table
    Dim msRSubmitNumber As String 'Goes to EB table
    Dim msRTransactionDate As String 'Goes to EB table
    Dim msRTransactionTime As String 'Goes to EB table
    ''' <summary>
    ''' In VB.NET every name in a comma list takes the trailing As clause, so all three of these are
    ''' String.
    ''' </summary>
    Dim msRPayer, msRPayerIdQualifier, msRPayerIdDefinition As String
    Dim msRPayerIdCode As String 'Goes to EB table
    Dim msRRequesterName As String 'Goes to EB table
    ''' <summary>
    ''' All three are Object, unlike the other response fields, so no type checking applies to
    ''' values stored here.
    ''' </summary>
    Dim msRRequesterIDQualifier, msRRequesterIDDefinition, msRRequesterIdCode As Object
    Dim msRSubscriberName As String
    Dim msRSubscriberLastName, msRSubscriberFirstName, msRSubscriberMiddleName, msRSubscriberIdQualifier As String
    Dim msRSubscriberIdCode As String 'Goes to EB table
    Dim msRSubscriberDOB As String 'Goes to EB table
    Dim msRSubscriberGender As String 'Goes to EB table
    Dim msRSubscriberRelationship As String
    Dim msRSubscriberAddress1 As String
    Dim msRSubscriberAddress2 As String
    Dim msRSubscriberCity As String
    Dim msRSubscriberState As String
    Dim msRSubscriberZip As String
    Dim msRSubscriberTraceNbr As String 'Goes to RT table

    Dim msRDependentName As String
    Dim msRDependentLastName, msRDependentFirstName, msRDependentMiddleName, msRDependentIdQualifier As String
    Dim msRDependentIdCode As String 'Goes to EB table
    Dim msRDependentMemberID As String 'Goes to EB table
    Dim msRDependentDOB As String 'Goes to EB table
    Dim msRDependentGender As String 'Goes to EB table
    Dim msRDependentRelationship As String
    Dim msRDependentAddress1 As String
    Dim msRDependentAddress2 As String
    Dim msRDependentCity As String
    Dim msRDependentState As String
    Dim msRDependentZip As String
    Dim msRDependentTraceNbr As String 'Goes to RT table

    ''' <summary>
    ''' Declared without bounds, these arrays are Nothing until something ReDims them, so indexing
    ''' them first throws.
    ''' </summary>
    Dim masRDateQualifier() As String 'Goes to EB table
    Dim masRDateFormat() As String
    Dim masRDateValue() As String 'Goes to EB table
    Dim msRExpirationDate As String
    Dim miDateInfoCount As Short

    Dim masBennefitCode() As String 'Goes to EB table
    Dim masCoverageLevel() As String 'Goes to EB table
    Dim masServiceType() As String 'Goes to EB table
    Dim masInsuranceType() As String 'Goes to EB table
    Dim masPlanDescription() As String 'Goes to EB table
    Dim masTimeQualifier() As String 'Goes to EB table
    Dim masAmount() As String 'Goes to EB table
    Dim masPercent() As String 'Goes to EB table
    Dim masQuantityQualifier() As String 'Goes to EB table
    Dim masQuantity() As String 'Goes to EB table
    Dim masCertificationInd() As String 'Goes to EB table
    Dim masInPlanNetworkInd() As String 'Goes to EB table
    Dim masServiceIdQual() As String
    Dim masServiceId() As String
    Dim masProcedureMods() As String
    Dim msReferralReference As String



#End Region

#Region "Error handling"
	Dim msTransID As String
	Dim miErrorCount As Short
	Dim msErrorDesc As String
	Dim msErrorLoc As String
	Dim miRC As Short
#End Region

	Dim msLocalDirectory As String
	Dim msTempDirectory As String
	Dim msBatchID As String
	Dim msTempBatchID As String
	Dim miTransCount As Short

	Dim mbFormIsBatch As Boolean
	'True - on the batch form to stop the batch gracefully.
	Dim mbReallyCancelProcess As Boolean

    Dim msEBTableName As String
    Dim msEBLoopTableName As String

    ''' <summary>
    ''' Transaction type object from the ODBC component.
    ''' </summary>
    Dim mcTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType

    Const ngMessageBoxTitle As String = "Eligibility and Referral Request"
    Const ngMessageBoxEligRefTableError As String = "Error writing Eligibility and Referral Transaction."

    Dim meBatchStatus As BatchStatus
    Dim meTypeInquiry As TypeInquiry
    Dim meTransactionType As TransactionType
    ''' <summary>
    ''' Several single-letter codes share values: "N" serves as new referral, no and condition code
    ''' no, and "R" as resubmit and ready. A comparison against one of them also matches the others,
    ''' so each must only be tested in its own context.
    ''' </summary>
    Const mmCTEligibilityInquiry As String = "E"
    Const mmCTNewReferral As String = "N"
    Const mmCTReferralInquiry As String = "H"
    Const mmCTClaimStatusInquiry As String = "C"
    Const ngCTHealth_Care_Financing_Administration_Common_Procedural_Coding_System_Codes As String = "HC"
    Const ngUtilization_Management_Organization As String = "X3"
    Const ngPayer As String = "PR"
    Const ngCTSubmitter As String = "41"
    Const ngCTVersion4010 As String = "4010"
    Const ngCTVersion5010 As String = "5010"
    Dim meSubmissionStatus As SubmissionStatus
    Const mmCTResubmit As String = "R"
    Const mmCTError As String = "E"
    Const mmCTSuccessful As String = "S"
    Const mmCTIncomplete As String = "I"
    Const ngCTPending As String = "P"
    Const ngCTReady As String = "R"
    Const ngCTInactive As String = "V"
    Const ngCTActive As String = "A"
    Const ngCTComplete As String = "C"
    Const ngCTMixed As String = "M"
    Const ngCTYes As String = "Y"
    Const ngCTNo As String = "N"
    Const ngCTNon_Person_Entity As String = "2"
    Const ngCTPerson_Entity As String = "1"
    Const ngCTEntity_Dependent As String = "03"
    Const ngCTCondition_Code_No As String = "N"
    Const ngCTService_Qualifier As String = "472"
    Const ngCTReferencedTransactionTraceNumbers As String = "2"
    Const ngCTTrace_Type_Code As String = "1"
    Const ngCTPayorClaimNumber As String = "1K"

    Dim msReconReportID As String
    Dim mbReconReportExists As Boolean
    Dim mbReconHasEntry As Boolean
    Dim mbReconReportIsComplete As Boolean

#Region "Constructors"
    ''' <summary>
    ''' The suppression covers the Class_Initialize_Renamed call at the end of the constructor,
    ''' which runs before any derived class constructor body.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                   ByVal oOdbc As GalraNo.Epm.Components.Odbc.NGEPMCDB,
                   ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents)

        ' The base class receives Nothing for all eight arguments, so its constructor cannot see
        ' the collaborators, which are assigned only afterwards.
        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        mcMisc = oMisc
        mcODBC = oOdbc
        mcSigEvents = oSigEvents
        ' The same ODBC and misc instances are also put in gcODBC and gcMisc, so code that reads
        ' those fields uses the objects passed here.
        gcODBC = oOdbc
        gcMisc = oMisc

        ' Runs last so the initialization can rely on the collaborator fields already being set.
        Class_Initialize_Renamed()

    End Sub

    ''' <summary>
    ''' Same as the first constructor, plus an optional BBP support object.
    ''' </summary>
    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                   ByVal oOdbc As GalraNo.Epm.Components.Odbc.NGEPMCDB,
                   ByVal oSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents,
                   oBBPSupport As NGCBBPSupport)

        MyBase.New(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        mcMisc = oMisc
        mcODBC = oOdbc
        mcSigEvents = oSigEvents

        gcODBC = oOdbc
        gcMisc = oMisc
        ' gcBBPSupport is replaced only when an object is supplied; passing Nothing leaves its
        ' current value in place.
        If oBBPSupport IsNot Nothing Then
            gcBBPSupport = oBBPSupport
        End If


        Class_Initialize_Renamed()

    End Sub

#End Region

    ''' <summary>
    ''' Returns a RESPONSES/ERROR document with MESSAGE, ACTION, OBJECT, SUPPORTINFO and SYSTEMERROR
    ''' elements. Note that the parameter order (error, object, action) differs from the element
    ''' order. The ByRef arguments are read but not changed.
    ''' </summary>
    Private Function MMGetErrorXMLDocument(ByRef sError As String,
                                           ByRef sObject As String,
                                           ByRef sAction As String,
                                           ByRef sSystemError As String) As System.Xml.XmlDocument

        Dim oErr As System.Xml.XmlDocument
        Dim oDoc As New System.Xml.XmlDocument
        Dim sSupportInfo As String
        Dim loEx As Exception

        Try

            ' Fixed text containing no markup characters, so unlike the arguments it is inserted
            ' unescaped.
            sSupportInfo = "Please Contact Galrano Support if the corrective action does not fix the problem"


            ' The arguments are escaped as XML text before they are joined into the markup. If
            ' LoadXml still throws, the catch below runs.
            oDoc.LoadXml("<RESPONSES><ERROR><MESSAGE>" & System.Security.SecurityElement.Escape(sError) & "</MESSAGE><ACTION>" & System.Security.SecurityElement.Escape(sAction) & "</ACTION><OBJECT>" & System.Security.SecurityElement.Escape(sObject) & "</OBJECT><SUPPORTINFO>" & sSupportInfo & "</SUPPORTINFO><SYSTEMERROR>" & System.Security.SecurityElement.Escape(sSystemError) & "</SYSTEMERROR></ERROR></RESPONSES>")
            ' oErr is assigned only after LoadXml succeeds.
            oErr = oDoc
            oDoc = Nothing

        Catch loEx

            mcMisc.MMErrorMsg(Err, TypeName(Me), "MMGetErrorXMLDocument")
        End Try

        ' If LoadXml threw, oErr was never assigned and the caller gets Nothing after the error
        ' message has been reported.
        Return oErr
    End Function


    '------------------------------------------------------------------------

    Public Function CheckEligRefRules(ByRef sPayerId As String,
                                      ByRef TransType As TransactionType,
                                      Optional objError As ErrObject = Nothing) As System.Xml.XmlDocument

        ' Fetches the payer's rules for the given transaction type and returns them parsed. Any
        ' failure, including an empty result, reports the error and returns Nothing when not in
        ' batch mode. In batch mode a non-zero code or an empty result silently yields Nothing.
        Dim oRulesDOM As System.Xml.XmlDocument
        Dim sRulesText As String
        Dim sErr As String = String.Empty
        Dim lErr As Integer
        ' Names the current step; the error handler appends it to the location, e.g. a parse
        ' failure reports "CheckEligRefRules  Section :-   CheckEligRefRules.LoadXml".
        Dim msTrackingSection As New StringBuilder(String.Empty)

        On Error GoTo CheckEligRefRules_Error


        msTrackingSection.Clear().Append("  Section :-   Initialize CheckEligRefRules,objTransRules ,oRTError")


        oRulesDOM = New System.Xml.XmlDocument

        Dim objTransRules = New RT.Client.Transaction
        Dim oRTError = New RT.ErrorManager.Error

        lErr = 0

        msTrackingSection.Clear().Append("  Section :-   RetrieveDataRules")

        ' lErr is passed ByRef and is set by the RT client; mbBatchMode is passed through as the
        ' batch flag.
        sRulesText = objTransRules.RetrieveDataRules(msDatabaseID, TransType, _
                                                     sPayerId, mbBatchMode, lErr)


        If lErr = 0 Then
            If Len(sRulesText) > 0 Then

                msTrackingSection.Clear().Append("  Section :-   CheckEligRefRules.LoadXml")

                ' Malformed rules text throws here and goes to the error handler, which returns
                ' Nothing.
                oRulesDOM.LoadXml(sRulesText)

                ' Only in the TEST demo mode and only interactively, so batch runs never block on
                ' a message box.
                If UCase(mcMisc.ManagedCareDemoMode) = "TEST" And Not mbBatchMode Then
                    If MsgBox("Do you want to save the rules file", vbYesNo, "RTS TEST") = MsgBoxResult.Yes Then
                        ' The relative path resolves against the process working directory, and
                        ' any earlier file there is overwritten.
                        oRulesDOM.Save(".\EligibilityRules.xml")
                    End If
                End If

            Else
                oRulesDOM = Nothing

                If Not mbBatchMode Then
                    ' Raising jumps to CheckEligRefRules_Error, which reports the message and then
                    ' returns Nothing through the cleanup path.
                    Err.Raise(vbObjectError, "ngRTC.Transaction.RetrieveDataRulesCheckEligRefRules", "Rules returned empty string PayerID: " & sPayerId)
                End If

            End If
        Else
            ' In batch mode a non-zero lErr is not raised, but Nothing is still returned rather
            ' than the empty document created above.
            oRulesDOM = Nothing

            If Not mbBatchMode Then

                ' Setting LastError on the RT error object is how its Description for this code is
                ' obtained.
                oRTError.LastError = lErr
                sErr = "RTS: " & oRTError.Description & " PayerID: " & sPayerId
                Err.Raise(lErr, "ngRTC.Transaction.RetrieveDataRules", sErr)
            End If

        End If


' Reached both after normal completion and from the error handler, so the RT objects are released
' on every path.
CheckEligRefRules_Cleanup:

        objTransRules = Nothing

        oRTError = Nothing

        ' Called on both paths before the result is returned.
        mcMisc.ReRaiseError()

        Return oRulesDOM


CheckEligRefRules_Error:

        ' Clears any partly built document so a failure at any step returns Nothing.
        oRulesDOM = Nothing


        mcMisc.MMErrorMsg(Err, TypeName(Me), "CheckEligRefRules" & msTrackingSection.ToString.ToString)

        GoTo CheckEligRefRules_Cleanup
    End Function

    Private Sub SaveRules(ByVal sText As String)

        Dim lFile As Integer
        Dim sFile As String = String.Empty

        On Error Resume Next

        lFile = FreeFile()

        sFile = ".\Rules.txt"

        FileOpen(lFile, sFile, OpenMode.Append)
        PrintLine(lFile, sText)
        FileClose(lFile)

    End Sub

    Public Function CheckBatchRules(ByRef sPayerId As String,
                                      ByRef TransType As TransactionType,
                                      ByRef sRulesText As String,
                                      ByRef lErr As Integer,
                                      ByRef sErr As String) As Boolean

        ' Like CheckEligRefRules but always requests in batch mode and never parses or shows
        ' anything. It returns True only when lErr is 0 and the text is non-empty. Otherwise sErr
        ' describes the problem, and the raw text is left in sRulesText for the caller.
        Dim objTransRules As RT.Client.Transaction
        Dim oRTError As RT.ErrorManager.Error
        Dim msTrackingSection As StringBuilder

        On Error GoTo CheckBatchRules_Error

        msTrackingSection = New StringBuilder(String.Empty)

        msTrackingSection.Clear().Append("  Section :-   Init objTransRules and oRTError")

        objTransRules = New RT.Client.Transaction

        oRTError = New RT.ErrorManager.Error

        lErr = 0

        msTrackingSection.Clear().Append("  Section :-   RetrieveDataRules")

        sRulesText = objTransRules.RetrieveDataRules(msDatabaseID, TransType, _
                                                     sPayerId, True, lErr)

        ' Example: lErr = 5 gives sErr "RTS: " plus the RT description, without the payer id; lErr
        ' = 0 with "" gives the empty-rules message that includes the payer id.
        If lErr <> 0 Then
            oRTError.LastError = lErr
            sErr = "RTS: " & oRTError.Description

        ElseIf Len(sRulesText) = 0 Then
            sErr = "RTS: Rules returned empty string with no error reported PayerID: " & sPayerId

        Else
            ' Assigning the function name sets the return value; every other path leaves it at the
            ' default False.
            CheckBatchRules = True
        End If


CheckBatchRules_Cleanup:

        objTransRules = Nothing

        oRTError = Nothing

        mcMisc.ReRaiseError()

        ' Stops normal flow from falling into the error handler below.
        Exit Function


CheckBatchRules_Error:

        ' Turns a raised error into the ByRef outputs instead of showing a message. lErr gets the
        ' error number, and sErr gets the description, payer id and the tracked section. The
        ' cleanup path then runs as usual.
        CheckBatchRules = False

        lErr = Err.Number
        sErr = Err.Description & " PayerID: " & sPayerId & msTrackingSection.ToString

        GoTo CheckBatchRules_Cleanup
    End Function



End Class
