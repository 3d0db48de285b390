' Builds part of the new-referral entry form: a fixed sample referral response as XML for demo
' use, the insert of a response row into elig_ref_responses, the reset of the entry controls, and
' the public properties callers set before the form is shown. The option-button and drill handlers
' switch the form between type-of-service entry and CPT4 entry, and most of them call
' ValidateData(False) after the change. Flow moves through the playbook. cmdArrow posts a creation
' message and then sends the form through the cancel handler whenever miNextFlow is positive.
' MMProcessMessage stores that value from a msg_FLOW_NEXT message, and cmdFlow sets it to 99
' before running the OK handler.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Playbook


Partial Class frmNewReferralEntry
   Inherits GalraNo.Epm.Base.NGEPMBaseForm

   'Transaction Types to be inserted as parameters in the TrackTransaction function on Main Form's transaction log table
   Enum TransactionType
      ngUnknown = 0
      ngEligibility = 1
      ngNewReferral = 2
      ngViewReferral = 3
      ngClaimStatus = 4
      ngPatientInformation = 5
      ngEnrolmentAndMaintenance = 6
      ''' <summary>
      ''' Each response value is its request value plus 6 (for example, ngNewReferral 2 pairs with
      ''' ngNewReferralResponse 8). ngPatientInformation and ngEnrolmentAndMaintenance have no
      ''' response member.
      ''' </summary>
      ngEligibilityResponse = 7
      ngNewReferralResponse = 8
      ngViewReferralResponse = 9
      ngClaimStatusResponse = 10
   End Enum



   ''' <summary>
   ''' Produces the demo response image in sImageText. Only the payer, provider, tax id, subscriber
   ''' names, trace number, member id and service provider names come from oBatchInfo. The
   ''' transaction date comes from the clock, and every other value is a literal.
   ''' </summary>
   Private Sub CreateRefDemoRecord(ByRef oBatchInfo As GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo, ByRef sImageText As String)
      ' Each section clears the builder before appending its label, so it only ever holds the
      ' current section's label, which the error report uses to name where the failure happened.
      Dim sbTrace As New System.Text.StringBuilder(String.Empty)
      Dim sTemp As String
      Try
         

         'This will contain the Sample 270 Response
         '--------------------------------------------------
         sbTrace.Clear.Append("  Section :-  Adding transactional information")
         ' The transaction date is today's date formatted as YYYYMMDD. The transaction time is
         ' fixed rather than read from the clock.
         sTemp = "<RESPONSES>" & _
              "<TRANSACTION_INFORMATION>" & _
                 "<TRANSACTION_DATE>" & VB6.Format(Today, "YYYYMMDD") & "</TRANSACTION_DATE>" & _
                 "<TRANSACTION_TIME>1551</TRANSACTION_TIME>" & _
                 "<TRANSACTION_SENDER>WEBMD</TRANSACTION_SENDER>" & _
                 "<TERMINAL_NUMBER>13612346</TERMINAL_NUMBER>" & _
              "</TRANSACTION_INFORMATION>"

         sbTrace.Clear.Append("  Section :-  Adding payer information")
         ' Every value taken from the batch goes through XmlText before being embedded, while the
         ' qualifier and definition literals are written as they stand.
         sTemp = sTemp & _
              "<PAYER_INFORMATION>" & _
                 "<PAYER_NAME>" & XmlText(oBatchInfo.Seg2100A_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100A.ngPayer)) & "</PAYER_NAME>" & _
                 "<PAYER_IDENTIFICATION_QUALIFIER>PI</PAYER_IDENTIFICATION_QUALIFIER>" & _
                 "<PAYER_IDENTIFICATION_DEFINITION>Payor Identification</PAYER_IDENTIFICATION_DEFINITION>" & _
                 "<PAYER_IDENTIFICATION_VALUE>00002</PAYER_IDENTIFICATION_VALUE>" & _
              "</PAYER_INFORMATION>"

         sbTrace.Clear.Append("  Section :-  Adding requester information")
         sTemp = sTemp & _
              "<REQUESTER_INFORMATION>" & _
                 "<REQUESTER_NAME>" & XmlText(oBatchInfo.Seg2100B_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100B.ngProvider)) & "</REQUESTER_NAME>" & _
                 "<REQUESTER_IDENTIFICATION_QUALIFIER>FI</REQUESTER_IDENTIFICATION_QUALIFIER>" & _
                 "<REQUESTER_IDENTIFICATION_DEFINITION>Federal Taxpayers Identification Number</REQUESTER_IDENTIFICATION_DEFINITION>" & _
                 "<REQUESTER_IDENTIFICATION_VALUE>" & XmlText(oBatchInfo.Seg2100B_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100B.ngTaxId)) & "</REQUESTER_IDENTIFICATION_VALUE>" & _
              "</REQUESTER_INFORMATION>"

         sbTrace.Clear.Append("  Section :-  Adding subscriber information")
         sTemp = sTemp & _
              "<SUBSCRIBER_INFORMATION>" & _
                 "<SUBSCRIBER_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C.ngFirstName)) & " " & XmlText(oBatchInfo.Seg2100C_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C.ngLastName)) & "</SUBSCRIBER_NAME>" & _
                 "<SUBSCRIBER_LAST_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C.ngLastName)) & "</SUBSCRIBER_LAST_NAME>" & _
                 "<SUBSCRIBER_FIRST_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C.ngFirstName)) & "</SUBSCRIBER_FIRST_NAME>" & _
                 "<SUBSCRIBER_MIDDLE_NAME>" & XmlText(oBatchInfo.Seg2100C_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C.ngMiddleName)) & "</SUBSCRIBER_MIDDLE_NAME>" & _
                 "<SUBSCRIBER_TRACE_NUMBER>" & XmlText(oBatchInfo.Seg2100C_TRN(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C_TRN.ngSubcriberTrace)) & "</SUBSCRIBER_TRACE_NUMBER>" & _
                 "<SUBSCRIBER_ID_QUALIFIER>MI</SUBSCRIBER_ID_QUALIFIER>" & _
                 "<SUBSCRIBER_ID_DEFINITION>Member Identification Number</SUBSCRIBER_ID_DEFINITION>" & _
                 "<SUBSCRIBER_ID_CODE>" & XmlText(oBatchInfo.Seg2100C_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2100C.ngIDCode)) & "</SUBSCRIBER_ID_CODE>" & _
              "</SUBSCRIBER_INFORMATION>"

         sbTrace.Clear.Append("  Section :-  Adding service provider information")
         ' SERVICE_PROVIDER is opened here and closed in the next statement, so the statements
         ' that build this block must stay in order for the XML to nest correctly.
         sTemp = sTemp & _
              "<SERVICE_PROVIDER_INFORMATION>" & _
                    "<SERVICE_PROVIDER>" & _
                       "<PROVIDER_NAME>" & XmlText(oBatchInfo.Seg2010E_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2010E.ngFirstName)) & " " & XmlText(oBatchInfo.Seg2010E_NM1(GalraNo.Epm.Components.Insurance.Rts.MITAREXBatchInfo.eSeg2010E.ngLastName)) & "</PROVIDER_NAME>"
         sTemp = sTemp & _
                      "<NM1_QUALIFIER_DEF>Electronic Transmitter Identification Number (ETIN)</NM1_QUALIFIER_DEF>" & _
                      "<NM1_QUALIFIER>46</NM1_QUALIFIER>" & _
                      "<NM1_VALUE>RTS4208399</NM1_VALUE>" & _
                   "</SERVICE_PROVIDER>"
         sTemp = sTemp & _
                   "<SUPPLEMENTAL_IDENTIFICATION>" & _
                      "<REF_QUALIFIER>46</REF_QUALIFIER>" & _
                      "<REF_QUALIFIER_DEF>Electronic Transmitter Identification Number (ETIN)</REF_QUALIFIER_DEF>" & _
                      "<REF_VALUE>RTS08328</REF_VALUE>" & _
                   "</SUPPLEMENTAL_IDENTIFICATION>" & _
              "</SERVICE_PROVIDER_INFORMATION>"

         sbTrace.Clear.Append("  Section :-  Adding service level information")
         ' SERVICES_LEVEL and SERVICES stay open until the closing statement after the messages,
         ' and every element appended in between becomes a child of SERVICES.
         sTemp = sTemp & _
              "<SERVICES_LEVEL>" & _
                  "<SERVICES>"
         sTemp = sTemp & _
                     "<HEALTH_CARE_SERVICES_REVIEW>" & _
                         "<ACTION_CODE>A1</ACTION_CODE>" & _
                         "<ACTION_CODE_DEF>Certified In Total</ACTION_CODE_DEF>" & _
                         "<REFERENCE_IDENTIFICATION>751009228</REFERENCE_IDENTIFICATION>" & _
                      "</HEALTH_CARE_SERVICES_REVIEW>"
         sTemp = sTemp & _
                     "<HEALTH_CARE_SERVICES_REVIEW_INFORMATION>" & _
                        "<CATEGORY_CODE>SC</CATEGORY_CODE>" & _
                        "<CATEGORY_CODE_DEF>Specialty Care Review</CATEGORY_CODE_DEF>" & _
                     "</HEALTH_CARE_SERVICES_REVIEW_INFORMATION>"
         sTemp = sTemp & _
                     "<DATES>" & _
                        "<CERTIFICATION_ISSUE>20070110</CERTIFICATION_ISSUE>" & _
                        "<CERTIFICATION_EXPIRATION>20070409</CERTIFICATION_EXPIRATION>" & _
                     "</DATES>"
         sTemp = sTemp & _
                     "<SERVICES_DELIVERY>10 Visit(s) 10 Remaining</SERVICES_DELIVERY>"
         sTemp = sTemp & _
                     "<MESSAGES>HMO MULTIPLE VISIT REFERRAL" & _
                        "  THE FIRST VISIT MUST OCCUR WITHIN 90 DAYS" & _
                        "  BALANCE WITHIN 1 YEAR OF EFFECTIVE DATE" & _
                        "</MESSAGES>"
         sTemp = sTemp & _
                  "</SERVICES>" & _
              "</SERVICES_LEVEL>"
         ' Three fixed information codes follow: two diagnosis codes with qualifier BF and one
         ' procedure code with qualifier BO.
         sTemp = sTemp & _
              "<HEALTH_CARE_INFORMATION_CODES>"
         sTemp = sTemp & _
                  "<INFORMATION_CODE>" & _
                      "<CODE_TYPE>Diagnosis</CODE_TYPE>" & _
                      "<CODE_QUALIFIER>BF</CODE_QUALIFIER>" & _
                      "<CODE>34691</CODE>" & _
                      "</INFORMATION_CODE>"
         sTemp = sTemp & _
                  "<INFORMATION_CODE>" & _
                      "<CODE_TYPE>Diagnosis</CODE_TYPE>" & _
                      "<CODE_QUALIFIER>BF</CODE_QUALIFIER>" & _
                      "<CODE>7242</CODE>" & _
                      "</INFORMATION_CODE>"
         sTemp = sTemp & _
                  "<INFORMATION_CODE>" & _
                      "<CODE_TYPE>Procedure</CODE_TYPE>" & _
                      "<CODE_QUALIFIER>BO</CODE_QUALIFIER>" & _
                      "<CODE>99499</CODE>" & _
                      "</INFORMATION_CODE>"
         sTemp = sTemp & _
              "</HEALTH_CARE_INFORMATION_CODES>"
         sTemp = sTemp & _
              "<BENEFIT_DATES>"
         ' The issue and expiration values here repeat CERTIFICATION_ISSUE and
         ' CERTIFICATION_EXPIRATION in DATES, so a change to one pair should be made to the other.
         sTemp = sTemp & _
                  "<DATE>" & _
                      "<DATE_QUALIFIER>102</DATE_QUALIFIER>" & _
                      "<DATE_QUALIFIER_DEF>Issue Date</DATE_QUALIFIER_DEF>" & _
                      "<DATE_FORMAT>D8</DATE_FORMAT>" & _
                      "<DATE_VALUE>20070110</DATE_VALUE>" & _
                      "</DATE>"
         sTemp = sTemp & _
                  "<DATE>" & _
                      "<DATE_QUALIFIER>036</DATE_QUALIFIER>" & _
                      "<DATE_QUALIFIER_DEF>Expiration Date</DATE_QUALIFIER_DEF>" & _
                      "<DATE_FORMAT>D8</DATE_FORMAT>" & _
                      "<DATE_VALUE>20070409</DATE_VALUE>" & _
                      "</DATE>"
         ' Closes the RESPONSES root that was opened with the transaction information.
         sTemp = sTemp & _
              "</BENEFIT_DATES>" & _
           "</RESPONSES>"

         ' The output is assigned only after the whole string is built, so a failure part-way
         ' leaves the caller's sImageText unchanged.
         sImageText = sTemp
      Catch ex As Exception
         ' The exception is reported, not rethrown, with the method name followed by the section
         ' label that was current when it failed.
         mcMisc.MMErrorMsg(Err, TypeName(Me), "CreateRefDemoRecord" & sbTrace.ToString())
      End Try
   End Sub

   ''' <summary>
   ''' Returns True only when mcMisc.Process maps the database result to -1. Every other result, and
   ''' the error path, returns False.
   ''' </summary>
   Private Function InsertEligRefResponse() As Boolean
      Dim sbTrace As New System.Text.StringBuilder(String.Empty)
      Dim Ans As Short

      On Error GoTo Err_Handler

      ' This default stands unless the success check sets True, so an error raised before that
      ' check still yields False.
      InsertEligRefResponse = False

      Dim TTUpdateResp As New GalraNo.Epm.Components.Odbc.MITAREXTransType
      Dim varValues() As Object = Nothing

      'Adding transaction into elig_ref_responses table
      sbTrace.Clear.Append("  Section :-  Preparing insert transaction on elig_ref_responses")
      With TTUpdateResp
         ' Init runs before any property is set, so each call starts from an empty transaction
         ' definition.
         .Init()
         .Trans = "insert"
         .Table = "elig_ref_responses"

         ' The eight columns are matched by position to Vars(1) through Vars(8), so adding or
         ' reordering a column means renumbering Vars and VarFormat to match.
         .VarColumns = "transaction_id, response_id, batch_id, practice_id, inquiry_type, response_status, image_id, trans_5010_ind "
         .Vars(1) = msTransactionID
         .VarFormat(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.eString
         .Vars(2) = msReferenceID
         ' batch_id is passed as Nothing with a string format.
         .Vars(3) = Nothing
         .VarFormat(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.eString
         .Vars(4) = mcMisc.PracticeID
         ' inquiry_type takes msNewReferralMode. response_status is always "S" and trans_5010_ind
         ' is always "Y" from this method.
         .Vars(5) = msNewReferralMode
         .Vars(6) = "S"
         .Vars(7) = msImageId
         .Vars(8) = "Y"

         .Signature = SignatureFormat.eNowPkg
      End With

      'Processing transaction
      sbTrace.Clear.Append("  Section :-  Processing insert transaction on elig_ref_responses")
      ' varValues is passed in as Nothing. The DBTransSingle result goes through mcMisc.Process,
      ' and Ans = -1 is the only value treated as success.
      Ans = mcMisc.Process(mcODBC.DBTransSingle(varValues, TTUpdateResp))
      If Ans = -1 Then
         InsertEligRefResponse = True
      End If

' Both the normal path and the error handler end here, so the references are released and
' ReRaiseError runs on either path.
CleanUp:
      'Cleaning objects from memory
      TTUpdateResp = Nothing
      varValues = Nothing
      'Fatal Error Re-Raise
      mcMisc.ReRaiseError()

      Exit Function

' After reporting, control jumps back to CleanUp instead of exiting, so the cleanup and
' ReRaiseError steps are shared with the success path.
Err_Handler:
      mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertEligRefResponse" & sbTrace.ToString())
      GoTo CleanUp
   End Function

   ''' <summary>
   ''' Blanks the referral inputs: combo texts, the location and code lists, ID codes, visits and
   ''' notes. The type-of-service combo and the benefit option buttons are left as they are. Errors
   ''' are reported and not rethrown.
   ''' </summary>
   Private Sub ClearControls()

      Try
         cboRendering.CtlText = vbNullString
         cboRendLocation.Clear()
         txtReferringTo.Text = vbNullString
         txtIDCode.Text = vbNullString
         lstCPT4.Clear()
         lstReqDiags.Clear()
         txtNumberVisits.Text = vbNullString
         txtNotes.Text = vbNullString
         cboCodeQualifier.CtlText = vbNullString
         cboRefCodeQualifier.CtlText = vbNullString
         cboEntityType.CtlText = vbNullString
         txtIDCode.Text = vbNullString
         txtRefIDCode.Text = vbNullString
         cboPOSOverride.CtlText = vbNullString
      Catch ex As Exception
         mcMisc.MMErrorMsg(Err, TypeName(Me), "ClearControls")
      End Try

   End Sub


   ''' <summary>
   ''' This and the following properties store the value in, or return it from, their m-prefixed
   ''' backing field with no validation. Callers set them before the form is used.
   ''' </summary>
   Public Property Payer() As String
      Get
         Payer = msPayer
      End Get
      Set(ByVal value As String)
         msPayer = value
      End Set
   End Property

   Public Property PatienName() As String
      Get
         PatienName = msPatienName
      End Get
      Set(ByVal value As String)
         msPatienName = value
      End Set
   End Property

   Public Property LocationID() As String
      Get
         LocationID = msLocationID
      End Get
      Set(ByVal value As String)
         msLocationID = value
      End Set
   End Property

   Public Property NetworkPayerID() As String
      Get
         NetworkPayerID = msNetworkPayerID
      End Get
      Set(ByVal value As String)
         msNetworkPayerID = value
      End Set
   End Property

   Public Property PersonID() As String
      Get
         PersonID = msPersonID
      End Get
      Set(ByVal value As String)
         msPersonID = value
      End Set
   End Property

   Public Property DatabaseID() As String
      Get
         DatabaseID = msDatabaseID
      End Get
      Set(ByVal value As String)
         msDatabaseID = value
      End Set
   End Property

   Public Property EncounterID() As String
      Get
         EncounterID = msEncounterID
      End Get
      'set value
      Set(ByVal Value As String)
         ' Set value to the internal property
         msEncounterID = Value
      End Set
   End Property

   Public Property AppointmentID() As String
      Get
         AppointmentID = msAppointmentID
      End Get
      Set(ByVal value As String)
         msAppointmentID = value
      End Set
   End Property

   ''' <summary>
   ''' Write-only, so the form reads mbAutoFlow internally and callers cannot query it back.
   ''' </summary>
   Public WriteOnly Property AutoFlow() As Boolean
      Set(ByVal value As Boolean)
         Me.mbAutoFlow = value
      End Set
   End Property

   Public Property PriorTransID() As String
      Get
         PriorTransID = msPriorTransID
      End Get
      Set(ByVal value As String)
         msPriorTransID = value
      End Set
   End Property

   Public Property RelationPersonID() As String
      Get
         RelationPersonID = msRelationPersonID
      End Get
      Set(ByVal value As String)
         msRelationPersonID = value
      End Set
   End Property

   ''' <summary>
   ''' Holds a String, not a Boolean, so callers compare text values.
   ''' </summary>
   Public Property Failed() As String
      Get
         Failed = msFailed
      End Get
      Set(ByVal value As String)
         msFailed = value
      End Set
   End Property

   Public Property NoteID() As String
      Get
         NoteID = msNoteID
      End Get
      Set(ByVal Value As String)
         msNoteID = Value
      End Set
   End Property

   Public Property Folder() As String
      Get
         Folder = msFolder
      End Get
      Set(ByVal Value As String)
         msFolder = Value
      End Set
   End Property

   Public Property DiagnosisDate() As String
      Get
         DiagnosisDate = msDiagnosisDate
      End Get
      Set(ByVal Value As String)
         msDiagnosisDate = Value
      End Set
   End Property

   Public Property LocalDirectory() As String
      Get
         LocalDirectory = msLocalDirectory
      End Get
      Set(ByVal Value As String)
         msLocalDirectory = Value
      End Set
   End Property

   Public Property TempDirectory() As String
      Get
         TempDirectory = msTempDirectory
      End Get
      Set(ByVal Value As String)
         msTempDirectory = Value
      End Set
   End Property


   Public Property DemoMode() As Boolean
      Set(ByVal Value As Boolean)
         mbDemoMode = Value
      End Set
      Get
         DemoMode = mbDemoMode
      End Get
   End Property

   ''' <summary>
   ''' Write-only; the value is kept in msButtonType for the form's own use.
   ''' </summary>
   Public WriteOnly Property ButtonType() As String
      Set(ByVal Value As String)
         msButtonType = Value
      End Set
   End Property

   ''' <summary>
   ''' Backed by meNewReferralMode. InsertEligRefResponse writes msNewReferralMode, a separate
   ''' field, as the inquiry type.
   ''' </summary>
   Public Property FormMode() As EligRefSearchType
      Get
         FormMode = meNewReferralMode
      End Get
      Set(ByVal value As EligRefSearchType)
         meNewReferralMode = value
      End Set
   End Property

   ''' <summary>
   ''' Runs validation once the form is visible, so its first state reflects the properties set
   ''' before it was shown.
   ''' </summary>
   Private Sub frmNewReferralEntry_Shown(sender As Object, e As EventArgs) Handles Me.Shown
      ValidateData(False)
   End Sub

   ''' <summary>
   ''' Drill 0 validates again after its menu closes, whereas drill 1 calls its menu without
   ''' validating.
   ''' </summary>
   Private Sub _cmdDrill_0_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdDrill_0.ClickEvent
      Me.CallMenu(0)
      ValidateData(False)
   End Sub
   Private Sub _cmdDrill_1_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdDrill_1.ClickEvent
      Me.CallMenu(1)
   End Sub
   ''' <summary>
   ''' Matches an item whose TagVariant equals msTagVarToFind, so that field must be set before this
   ''' is called.
   ''' </summary>
   Private Function TypeOfServiceFindIndex(ByVal cboItem As GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboExItem) As Boolean
      Return CBool(cboItem.TagVariant = msTagVarToFind)
   End Function

   Private Function TypeOfServiceFindAllSelected(ByVal cboItem As GalraNo.Epm.Components.UI.MITAREXComboEx.NGComboExItem) As Boolean
      Return cboItem.Selected
   End Function

   ''' <summary>
   ''' This handler and the CPT4 handler mirror each other. Each acts only when its own button
   ''' becomes checked, so a switch between them does its work and validates once, not twice.
   ''' </summary>
   Private Sub _optBenefitService_CheckedChanged(sender As Object, e As EventArgs) Handles _optBenefitService.CheckedChanged
      If _optBenefitService.Checked Then
         ' The child controls of lstCPT4 are disabled one by one as well as the list itself, and
         ' the CPT4 handler re-enables them.
         For Each oControl As Control In lstCPT4.Controls
            oControl.Enabled = False
         Next

         cboTypeOfService.Enabled = True

         _cmdDrill_0.Enabled = False
         lstCPT4.Enabled = False
         ValidateData(False)
      End If
   End Sub

   Private Sub _optBenefitCPT4_CheckedChanged(sender As Object, e As EventArgs) Handles _optBenefitCPT4.CheckedChanged
      If _optBenefitCPT4.Checked Then
         For Each oControl As Control In lstCPT4.Controls
            oControl.Enabled = True
         Next

         cboTypeOfService.Enabled = False

         _cmdDrill_0.Enabled = True
         lstCPT4.Enabled = True
         ValidateData(False)
      End If
   End Sub

   Private Sub cmdArrow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdArrow.ClickEvent
      ' After the post returns, a positive miNextFlow sends the form through the cancel handler,
      ' and zero or less leaves the form open.
      mcPlaybook.MMPostMessage(QBCalls.msg_NEWREF_Creation, Me, cmdArrow)
      If miNextFlow > 0 Then
         cmdCancel_Click(cmdCancel, New System.EventArgs())
      End If
   End Sub

   ''' <summary>
   ''' Only msg_FLOW_NEXT is handled, and other message IDs are ignored. A non-Nothing first
   ''' parameter is converted with CShort, so "3" stores 3 and non-numeric text raises a conversion
   ''' error.
   ''' </summary>
   Public Sub MMProcessMessage(ByRef eMsgID As Playbook.QBCalls, ByRef objCaller As Object, ByVal ParamArray avparms() As Object)
      With mcPlaybook
         Select Case eMsgID
            Case QBCalls.msg_FLOW_NEXT
               If IsNothing(avparms(0)) = False Then
                  miNextFlow = CShort(avparms(0))
               End If
         End Select
      End With
   End Sub
   Private Sub cmdFlow_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFlow.ClickEvent
      ' Setting 99 before the OK handler runs means that handler sees a positive next-flow value.
      miNextFlow = 99
      cmdOk_Click(cmdOK, New System.EventArgs())
   End Sub
End Class
