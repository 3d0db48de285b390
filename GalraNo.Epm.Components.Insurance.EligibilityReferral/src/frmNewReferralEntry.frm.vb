' Collects an eligibility check or referral request: insurance, rendering provider and location,
' referred-to provider, type of service or CPT4 codes, and dates. Nearly every control change
' calls ValidateData, which picks the required controls for the current meNewReferralMode and has
' mcMisc.ValidateForm check them against their labels. OK runs the strict pass,
' ValidateData(True), and calls SubmitRequest only when it passes. Closing by OK or Cancel runs
' FormClosed, which releases helper objects and, under autoflow, posts the next flow step to
' mcPlaybook. msCurrentRenderingID carries the last rendering provider between clicks so that
' locations reload only on a real change.
Imports System.Text
Imports System.Xml
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.EventSettings
Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.PopupMenu

Partial Friend Class frmNewReferralEntry
   Inherits NGEPMBaseForm



   Dim msPCPPayers As String

   'Rule Variables

   'Rules Wizard Variables
   'Variables used to Compare Values for the company and the Insurance Rules

   ''End Rules Wizard Variables

   Private mcMisc As MITAREXMisc
   ''' <summary>
   ''' Helpers passed to the constructor and shared by the handlers. mcODBC also supplies the date
   ''' used to reset the date pickers, and mcPlaybook receives the next-flow message when the form
   ''' closes.
   ''' </summary>
   Private mcODBC As NGEPMCDB
   Private mcPlaybook As MITAREXPlayBook
   Private mcSigEvents As MITAREXSigEvents
   ''' <summary>
   ''' Built by the form itself from the misc and ODBC helpers rather than passed in; the
   ''' type-of-service handlers call UseObject with GetFromTo on it.
   ''' </summary>
   Private mcEventSettings As MITAREXEventSettings
   Private mcLicense As GalraNo.Shared.Licensing.License.ZENREROLicense

   'Used for XPath Search

   Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oOdbc As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook,
                  ByVal oSigEvents As MITAREXSigEvents, ByVal oLicense As ZENREROLicense)
      ' The helpers are stored before InitializeComponent, so any control event raised while the
      ' controls are built already finds them set.
      MyBase.New()
      mcMisc = oMisc
      mcODBC = oOdbc
      mcPlaybook = oPlaybook
      mcSigEvents = oSigEvents
      mcLicense = oLicense
      mcEventSettings = New MITAREXEventSettings(oMisc, oOdbc) 'NG-1584 Inherited data in eligibility
      InitializeComponent()
   End Sub

   Private Sub cboEntityType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       cboEntityType.Change
      ' Change handlers call ValidateData without an argument, so bFlag is False and only the
      ' relaxed check runs; the strict check is left to OK.
      ValidateData()
   End Sub

   Private Sub cboInsurances_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles cboInsurances.ClickEvent

      ' Clearing first keeps values chosen under the previous insurance from carrying over to the
      ' new one.
      ClearControls()

      'Set referring/rendering to none
      If cboInsurances.CtlText <> Nothing _
          AndAlso cboInsurances.CtlText <> "<none>" Then
         MMProviderLocationLoad("Insurances") 'Load the providers for this insurance

         'Clear the Referral provider if applicable
         If txtReferringTo.Text = Nothing Then
            txtIDCode.Text = Nothing
            txtIDCode.Enabled = False
            lblIDCode.Enabled = False
         End If

         ' When no rendering provider value is selected, no location can apply, so the location
         ' list is emptied and disabled.
         If mcMisc.MMGetCurrentComboValue(Me.cboRendering, 1, Me.cboRendering.ListIndex) = Nothing Then
            cboRendLocation.Clear()

            cboRendLocation.Enabled = False
            lblReqLoc.Enabled = False
         End If
         ' The wait cursor covers the provider loads and lookups below and is restored only at the
         ' end of this branch.
         Cursor.Current = Cursors.WaitCursor
         msPayerName = mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex)

         '12390 to enable search options radio button
         MMEnableSearchOptions()

         '08/19/2010 MITS #1657
         'Set the Referral Base Provider
         '02/13/2011 MITS 2195 Passing argument to validate rendering and referral provider mapping
         EnableFormControls(True)

         MMGetReferToProvider(mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex))

         ValidateData(False)

         Cursor.Current = Cursors.Default
      Else 'User chose none
         cboRendLocation.Clear()
         cboRendLocation.Enabled = False
         lblReqLoc.Enabled = False
         ' ListIndex -1 leaves the rendering combo with no selection.
         cboRendering.ListIndex = -1

         txtIDCode.Enabled = False
         lblIDCode.Enabled = False

      End If

   End Sub

   Private Sub cboPOSOverride_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       cboPOSOverride.Change
      ValidateData()
   End Sub

   Private Sub cboRendLocation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles cboRendLocation.Change
      ValidateData()
   End Sub

   ''' <summary>
   ''' Change, CloseUp and Leave all route to the click handler, so the event settings lookup and
   ''' validation run however the selection was made.
   ''' </summary>
   Private Sub cboTypeOfService_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles cboTypeOfService.Change
      Me.cboTypeOfService_ClickEvent(Me.cboTypeOfService, New System.EventArgs())
   End Sub

   Private Sub cboTypeOfService_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles cboTypeOfService.ClickEvent
      mcEventSettings.UseObject(Me.cboTypeOfService, EventAction.GetFromTo)
      ValidateData()
   End Sub

   Private Sub cboTypeOfService_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles cboTypeOfService.CloseUp
      Me.cboTypeOfService_ClickEvent(Me.cboTypeOfService, New System.EventArgs())
   End Sub

   Private Sub cboTypeOfService_KeyDownEvent(ByVal eventSender As System.Object,
                                             ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
       Handles cboTypeOfService.KeyDownEvent
      ' Only the Down arrow runs the event settings lookup; other keys are ignored, and this path
      ' does not revalidate.
      If eventArgs.KeyCode = Keys.Down Then
         mcEventSettings.UseObject(Me.cboTypeOfService, EventAction.GetFromTo)
      End If
   End Sub

   Private Sub cboTypeOfService_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _
       cboTypeOfService.Leave
      Me.cboTypeOfService_ClickEvent(Me.cboTypeOfService, New System.EventArgs())
   End Sub

   Private Sub dcbDateOfService_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles dcbDateOfService.Change

      ValidateData()
   End Sub

   Private Sub dcbFromDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       dcbFromDate.Change
      ValidateData()
   End Sub

   Private Sub dcbThruDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       dcbThruDate.Change
      ValidateData()
   End Sub

   ''' <summary>
   ''' Each option raises CheckedChanged, including the one being unchecked, so the Checked test
   ''' makes only the newly selected option act. Index 0 enables the single date of service; any
   ''' other index enables the from and thru pair.
   ''' </summary>
   Private Sub optDateRange_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _
       optDateRange.CheckedChanged
      Dim Index As Short
      If eventSender.Checked Then

         Index = optDateRange.GetIndex(eventSender)
         ' All three date boxes are reset to the date from mcODBC in MM/DD/YYYY form, so switching
         ' modes never keeps an earlier date.
         dcbDateOfService.CtlText = mcODBC.DBGetDateTime("MM/DD/YYYY")
         dcbFromDate.CtlText = mcODBC.DBGetDateTime("MM/DD/YYYY")
         dcbThruDate.CtlText = mcODBC.DBGetDateTime("MM/DD/YYYY")

         If Index = 0 Then
            dcbDateOfService.CtlEnabled = True

            dcbFromDate.CtlEnabled = False
            dcbThruDate.CtlEnabled = False
         Else
            dcbDateOfService.CtlEnabled = False

            dcbFromDate.CtlEnabled = True
            dcbThruDate.CtlEnabled = True
         End If
      End If

   End Sub

   Private Sub txtIDCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       txtIDCode.Change


   End Sub

   Private Sub txtIDCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       txtIDCode.Click

   End Sub

   ''' <summary>
   ''' Has no Handles clause; it only forwards to the click handler.
   ''' </summary>
   Private Sub txtIDCode_CloseUp()
      txtIDCode_ClickEvent(txtIDCode, New System.EventArgs())
   End Sub

   Private Sub txtIDCode_KeyDownEvent(ByVal eventSender As System.Object,
                                      ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles _
       txtIDCode.KeyDownEvent

   End Sub

   Private Sub txtIDCode_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles txtIDCode.Leave

   End Sub

   ''' <summary>
   ''' Locations reload only when an insurance is set and the rendering value differs from
   ''' msCurrentRenderingID. For example, if Leave or CloseUp fires on the same provider, there is
   ''' no reload and the chosen location stays.
   ''' </summary>
   Private Sub cboRendering_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles cboRendering.ClickEvent


      'only set new provider location if rendering provider changes
      If cboInsurances.CtlText <> Nothing AndAlso
         mcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) <>
         msCurrentRenderingID Then

         MMProviderLocationLoad("Attending")

      End If
      If mcMisc.MMGetCurrentComboValue(cboRendering, 1, cboRendering.ListIndex) = Nothing Then
         cboRendLocation.Clear()
         cboRendLocation.Enabled = False
         lblReqLoc.Enabled = False
      End If

      ' The referred-to text and its button are enabled on every pass, whatever the rendering
      ' choice.
      txtReferringTo.Enabled = True
      'This places it in view mode
      cmdReferringTo.Enabled = True

      lblReferredTo.Enabled = True
      'Enable the ID Code if a provider and insurance has been chosen
      If cboInsurances.CtlText <> Nothing And txtReferringTo.Text <> Nothing Then
         txtIDCode.Enabled = True
         lblIDCode.Enabled = True
      End If

      ValidateData()

      'Set the current RenderingID for comparison next time
      msCurrentRenderingID = mcMisc.MMGetCurrentComboValue(Me.cboRendering, 1, Me.cboRendering.ListIndex)
   End Sub

   Private Sub cboRendering_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       cboRendering.CloseUp
      cboRendering_ClickEvent(cboRendering, New System.EventArgs())
   End Sub

   Private Sub cboRendering_KeyDownEvent(ByVal eventSender As System.Object,
                                         ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
       Handles cboRendering.KeyDownEvent

   End Sub

   Private Sub cboRendering_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _
       cboRendering.Leave
      cboRendering_ClickEvent(cboRendering, New System.EventArgs())
   End Sub

   Private Sub frmNewReferralEntry_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) _
       Handles Me.FormClosed
      mcReferringToSearch = Nothing
      mclsReqDiags = Nothing
      mclsCPT4 = Nothing

      moXMLDoc = Nothing

      mfRulesWizard = Nothing

      ' The flag is cleared before posting, and miNextFlow is reset, so a later close cannot post
      ' the same step again. A step of 0 or less posts nothing.
      If mbAutoFlow Then
         mbAutoFlow = False 'Set autoflow to false
         ' Send a message for the QB to make a call for the next form
         If miNextFlow > 0 Then
            mcPlaybook.MMPostMessage(QBCalls.ExecuteEvent, Me, miNextFlow)
         End If
         miNextFlow = 0
      End If
   End Sub

   Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       cmdCancel.Click
      ' Cancel still closes through FormClosed, so autoflow continues; only the transaction result
      ' differs.
      msTransactionSuccessful = 0
      Me.Close()

   End Sub

   Private Sub lstReqDiags_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) _
       Handles lstReqDiags.MouseUp
      ' Button 2 is the right mouse button, so a right-click on the diagnosis list opens the date
      ' menu.
      If Button = 2 Then
         MMDialogsMenu()
      End If

   End Sub

   ''' <summary>
   ''' Builds a one-entry popup menu. If Change Date is chosen, it opens frmDiagnosisDate seeded
   ''' with column 2 of the selected diagnosis row and writes msDiagnosisDate back into that cell.
   ''' With no vChoice, as from the right-click handler, bEnabled is True and the menu is shown
   ''' against lstReqDiags.
   ''' </summary>
   Private Sub MMDialogsMenu(Optional ByRef vChoice As Object = Nothing)

      Dim bEnabled As Boolean
      Dim lListIndex As Short
      Dim lChoice As Short
      Dim sDiagnosisDate As String
      Dim frmDiagnosisDate As frmDiagnosisDate

      Dim vMenuData As MITAREXPopupMenuList

      If vChoice Is Nothing Then
         bEnabled = True
      End If

      vMenuData = New MITAREXPopupMenuList

      With vMenuData
         .AddItem("&Change Date", 0, True, True, False)

         ' Disabling the entry when the list has no rows keeps the date edit below from reading a
         ' row that does not exist.
         If lstReqDiags.ListCount = 0 Then
            .Item(1).Enabled = False
         Else
            .Item(1).Enabled = True
         End If

         If bEnabled Then
            lChoice = .PopupMenu(2, lstReqDiags)
         Else
            lChoice = .PopupMenu(2)
         End If

         ' The menu is destroyed as soon as the choice is read; only lChoice is used afterwards.
         .Destroy()

      End With

      vMenuData = Nothing

      ' The dialog is created before the Try and disposed in Finally whether or not an entry was
      ' chosen; a choice of 0 matches no Case.
      frmDiagnosisDate = New frmDiagnosisDate(mcMisc, mcODBC, mcPlaybook, Nothing, Nothing)

      Try

         Select Case lChoice
            Case 1  'Diagnosis Date
               ' The date is read from mclsReqDiags, but the cell in lstReqDiags receives
               ' msDiagnosisDate after Go returns.
               lListIndex = mclsReqDiags.ListIndex
               sDiagnosisDate = mclsReqDiags.TextMatrix(lListIndex, 2)
               frmDiagnosisDate.DiagnosisDate = sDiagnosisDate
               frmDiagnosisDate.Go()
               lstReqDiags.CellText(lListIndex, 2) = msDiagnosisDate

         End Select
      Finally
         If Not frmDiagnosisDate Is Nothing Then frmDiagnosisDate.Dispose()
      End Try


   End Sub

   Private Sub tmrSearch_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _
       tmrSearch.Tick
      ' Each tick forwards to the referred-to search helper.
      mcReferringToSearch.TimerEvent()
   End Sub

   ''' <summary>
   ''' Each call moves its control to the top of the tab order, so the last call wins. Tabbing
   ''' therefore runs from cboInsurances, cboRendering and cboRendLocation down to cmdOK and
   ''' cmdCancel, the reverse of these lines.
   ''' </summary>
   Private Sub SetTabOrder()
      SetToTopTabIndex(cmdCancel)
      SetToTopTabIndex(cmdOK)
      SetToTopTabIndex(chkDeactivateInsurance)
      SetToTopTabIndex(txtNotes)
      SetToTopTabIndex(txtNumberVisits)
      SetToTopTabIndex(cboPOSOverride)
      SetToTopTabIndex(dcbThruDate)
      SetToTopTabIndex(dcbFromDate)
      SetToTopTabIndex(dcbDateOfService)
      SetToTopTabIndex(lstCPT4)
      SetToTopTabIndex(lstReqDiags)
      SetToTopTabIndex(cboTypeOfService)
      SetToTopTabIndex(txtRefIDCode)
      SetToTopTabIndex(cboRefCodeQualifier)
      SetToTopTabIndex(txtIDCode)
      SetToTopTabIndex(cboCodeQualifier)
      SetToTopTabIndex(cboEntityType)
      SetToTopTabIndex(txtReferringTo)
      SetToTopTabIndex(cboRendLocation)
      SetToTopTabIndex(cboRendering)
      SetToTopTabIndex(cboInsurances)
   End Sub

   Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
      ' The strict pass must succeed before SubmitRequest; on failure the form stays open.
      If ValidateData(True) Then
         SubmitRequest()
         Me.Close()
      End If
   End Sub

   Private Sub frmNewReferralEntry_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
       Handles MyBase.Load

      MMFormUseObjects()

   End Sub

   ''' <summary>
   ''' Resets the CPT4 and ICD9 labels and hides the flow buttons. It then fills parallel control
   ''' and label arrays for the mode and returns mcMisc.ValidateForm's result. sStep records the
   ''' current section for the error message. On error it logs and reports, then returns
   ''' bFormValidate as it stands, False unless ValidateForm already returned.
   ''' </summary>
   Private Function ValidateData(Optional ByRef bFlag As Boolean = False) As Boolean
      Dim vLabel() As Object
      Dim vControl() As Object
      Dim sStep As New StringBuilder(String.Empty)
      On Error GoTo ErrorHandler

      vControl = Nothing
      vLabel = Nothing

      Dim bFormValidate As Boolean = False

      lblCPT4.ForeColor = System.Drawing.SystemColors.WindowText
      lblCPT4.Font = FontChangeBold(lblCPT4.Font, False)

      lblICD9.ForeColor = System.Drawing.SystemColors.WindowText
      lblICD9.Font = FontChangeBold(lblICD9.Font, False)

      cmdFlow.Visible = False
      cmdArrow.Visible = False

      '(1) Make an array of labels and act. filled controls
      Select Case meNewReferralMode
         Case EligRefSearchType.ngEligRefNewReferral
            sStep.Clear().Append("  Section :-  Getting controls in new referral ")
            ' ReDim(n) gives indexes 0 to n. In each mode the filled entries stop short of n, so
            ' the arrays end with unset slots when passed to ValidateForm.
            ReDim vControl(5)
            ReDim vLabel(5)

            vControl(0) = cboInsurances
            vControl(1) = cboRendering
            vControl(2) = cboPOSOverride
            vControl(3) = txtReferringTo
            vControl(4) = cboEntityType

            vLabel(0) = lblInsurance
            vLabel(1) = lblReqPhy
            vLabel(2) = lblPlaceOfService
            vLabel(3) = lblReferredTo
            vLabel(4) = lblEntityType

         Case EligRefSearchType.ngEligRefEligibility
            sStep.Clear().Append("  Section :-  Getting controls in eligibility ")
            ReDim vControl(7)
            ReDim vLabel(7)

            vControl(0) = cboInsurances
            vControl(1) = cboRendering
            vControl(2) = cboTypeOfService
            vControl(3) = dcbDateOfService
            vControl(4) = dcbFromDate
            vControl(5) = dcbThruDate

            vLabel(0) = lblInsurance
            vLabel(1) = lblReqPhy
            vLabel(2) = lblTypeOfService
            vLabel(3) = lblDateOfService
            vLabel(4) = lblFromDate
            vLabel(5) = lblThruDate

            ' With the CPT4 benefit option checked, lstCPT4 replaces the type of service at index
            ' 2 in both arrays, and its first row is selected. The type-of-service label goes back
            ' to normal because that combo is no longer checked.
            If Me._optBenefitCPT4.Checked Then 'Adding lab data {CMS1500} PA
               vControl(2) = lstCPT4
               vLabel(2) = lblCPT4
               vControl(2).Selected(0) = True
               lblTypeOfService.ForeColor = System.Drawing.SystemColors.WindowText
               lblTypeOfService.Font = FontChangeBold(lblTypeOfService.Font, False)
            End If

            ' The flow buttons reappear only in eligibility mode, and only when autoflow is on.
            cmdFlow.Visible = mbAutoFlow
            cmdArrow.Visible = mbAutoFlow

         Case EligRefSearchType.ngEligRefViewReferral
            sStep.Clear().Append("  Section :-  Getting controls in view referral ")
            ReDim vControl(2)
            ReDim vLabel(2)
            vControl(0) = cboInsurances
            vLabel(0) = lblInsurance

            ' The relaxed pass in view mode requires the rendering provider. The strict pass
            ' requires the referred-to provider instead when the rendering text is empty, and then
            ' resets the physician and location labels. Example: OK with no rendering provider but
            ' a referred-to name passes on the referred-to entry.
            If bFlag = False Then
               vControl(1) = cboRendering
               vLabel(1) = lblReqPhy
            '12588
            Else
               If cboRendering.CtlText = Nothing Then
                  vControl(1) = txtReferringTo
                  vLabel(1) = lblReferredTo
                  lblReqPhy.ForeColor = System.Drawing.SystemColors.WindowText
                  lblReqPhy.Font = FontChangeBold(lblReqPhy.Font, False)

                  lblReqLoc.ForeColor = System.Drawing.SystemColors.WindowText
                  lblReqLoc.Font = FontChangeBold(lblReqLoc.Font, False)
               Else
                  vControl(1) = cboRendering
                  vLabel(1) = lblReqPhy
               End If
            End If
      End Select

      ' ValidateForm pairs vControl(i) with vLabel(i), so both arrays must keep the same order.
      sStep.Clear().Append("  Section :-  Validating form ")
      'Validate the form
      bFormValidate = mcMisc.ValidateForm(vControl, vLabel, bFlag)

      sStep.Clear().Append("  Section :-  Setting Label properties ")
      'the referred to label and icd code label will be different
      'for the views
      If bFormValidate = True And meNewReferralMode = EligRefSearchType.ngEligRefNewReferral Then
         lblReferredTo.ForeColor = System.Drawing.SystemColors.WindowText
         lblReferredTo.Font = FontChangeBold(lblReferredTo.Font, False)

         lblIDCode.ForeColor = System.Drawing.SystemColors.WindowText
         lblIDCode.Font = FontChangeBold(lblIDCode.Font, False)
      End If

' Reached both by normal flow and from ErrorHandler; clears the array elements before returning.
ExitPoint:
      Array.Clear(vControl, 0, vControl.Length)
      Array.Clear(vLabel, 0, vLabel.Length)

      Return bFormValidate
ErrorHandler:
      ' The failure is logged with the form's reference, person and payer values, then shown with
      ' the section name from sStep before returning through ExitPoint.
      modEligRef.MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode,
                                   "Problem when validating rules",
                                   "ValidateData", "frmNewReferralEntry", mcMisc,
                                   mcODBC)

      mcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData" + sStep.ToString)
      GoTo ExitPoint

   End Function
End Class
