' Drives a modal insurance request form in one of four modes held in meNewReferralMode: new
' referral, eligibility inquiry, provider referral inquiry and claim status. Go prepares the form
' for the chosen mode, loading insurances, providers and defaults, and then shows it as a dialog.
' The referring-to text box and lstSearch pass their events to the mcReferringToSearch helper, and
' msCurrentSpecialtyID remembers the last row picked. SubmitRequest fills the payer, subscriber
' and fresh ids, then dispatches on the same mode to a Submit routine that fetches rules through
' CheckRules, loads them unless mbDemoMode is set, gathers data, validates it and opens the rules
' wizard when entries are missing.
#Region "Imports..."

Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents

#End Region


	
Partial Friend Class frmNewReferralEntry
	Inherits Epm.Base.NGEPMBaseForm	
	
#Region "Dimensions..."
	
#End Region

#Region "Demo Consts..."

#End Region

#Region "Public Sub...(Go)"

    ''' <summary>
    ''' Prepares and shows the form in a fixed order: InitSearch, then loading for the mode, then
    ''' resubmit data or ClearControls, then MMInitForm, EnableFormControls and ValidateData, and
    ''' only then ShowDialog, which blocks until the form closes. If MMGetInsurances returns False
    ''' in any mode, the routine returns without showing the form.
    ''' </summary>
    Public Sub Go()
        ' msLog is cleared before each section label is appended, so it only ever holds the label
        ' of the step last started; the error handler appends that label to show where Go failed.
        Dim msLog As New System.Text.StringBuilder(String.Empty)
        On Error GoTo ErrorHandler
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Clearing both ids means a later referring-to selection whose row id is not empty
        ' compares as changed in txtReferringTo_Change.
        msCurrentRenderingID = Nothing
        msCurrentSpecialtyID = Nothing
        ' Initialize the class file.
        msLog.Clear.Append("  Section :-  Initializing Search")
        ' InitSearch has to come before any referring-to event, because every txtReferringTo and
        ' lstSearch handler calls into the mcReferringToSearch object it creates.
        InitSearch()
        '----Gets the array of insurances (pruning any secondary or worker's comp) and populates the insurances combo box
        Select Case meNewReferralMode
            Case EligRefSearchType.ngEligRefNewReferral
                Me.Text = "New Referral Entry - " & MMGetPatName()
                msLog.Clear.Append("  Section :-  Getting Insurances in new referral")
                If Not Me.MMGetInsurances() Then
                    ' In the new referral and eligibility modes the cursor is reset only when not
                    ' in batch mode; the view referral and claim status branches reset it in every
                    ' case.
                    If mbBatchMode = False Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    End If
                    Exit Sub
                Else
                    msLog.Clear.Append("  Section :-  Getting Rendering Provider in new referral")
                    MMGetRenderingProvider()
                    msLog.Clear.Append("  Section :-  Getting Referred to Provider in new referral")
                    ' Column 1 of the selected insurance row is the key for loading referred-to
                    ' providers; SubmitRequest later reads the same column as the payer id.
                    MMGetReferToProvider(CStr(mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex)))
                    MMGetEventQualifiers() 'Get event qualifier data from the database for event qualifier combos and add info from event
                    ' Only the new referral and eligibility modes preselect the first date range
                    ' option.
                    optDateRange(0).Checked = True
                End If
            Case EligRefSearchType.ngEligRefEligibility
                Me.Text = "Eligibility Inquiry - " & MMGetPatName()
                msLog.Clear.Append("  Section :-  Getting Insurances in eligibility")
                'Gets the array of insurances (pruning any secondary or worker's comp) and populates the insurances combo box
                If Not Me.MMGetInsurances() Then
                    If mbBatchMode = False Then
                        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    End If
                    Exit Sub
                Else
                    msLog.Clear.Append("  Section :-  Getting Rendering Provider in eligibility")
                    MMGetRenderingProvider()
                    msLog.Clear.Append("  Section :-  Getting Type of Service in eligibility")
                    MMGetTypeOfService() 'Get type of service values from the database for TOS combo box and add any values from the event
                    optDateRange(0).Checked = True
                    msLog.Clear.Append("  Section :-  Setting Default Data in Eligibility Inquiry ")
                    MMSetDefaultData()
                End If
            Case EligRefSearchType.ngEligRefViewReferral
                Me.Text = "Provider Referral Inquiry - " & MMGetPatName()
                msLog.Clear.Append("  Section :-  Getting Insurances in view referral")
                'Gets the array of insurances (pruning any secondary or worker's comp) and populates the insurances combo box
                If Not Me.MMGetInsurances() Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                Else
                    msLog.Clear.Append("  Section :-  Getting Rendering Provider in view referral")
                    MMGetRenderingProvider()
                    msLog.Clear.Append("  Section :-  Getting Referred to Provider in view referral")
                    MMGetReferToProvider(CStr(mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex)))
                End If
            ' Claim status mode fills the date of service with the database server's date in
            ' MM/DD/YYYY form, not the local clock, before MMSetDefaultData runs.
            Case EligRefSearchType.ngEligRefClaimStatus
                Me.Text = "Claim Status Submission"
                msLog.Clear.Append("  Section :-  Getting Insurances in Claim Status Submission")
                'Gets the array of insurances (pruning any secondary or worker's comp) and populates the insurances combo box
                If Not Me.MMGetInsurances() Then
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Exit Sub
                Else
                    msLog.Clear.Append("  Section :-  Getting Rendering Provider in Claim Status Submission")
                    MMGetRenderingProvider()
                    msLog.Clear.Append("  Section :-  Getting Type of Service in Claim Status Submission")
                    MMGetTypeOfService()
                    'set date with server date
                    msLog.Clear.Append("  Section :-  Setting DateTime in Claim Status Submission")
                    dcbDateOfService.CtlText = mcODBC.DBGetDateTime("MM/DD/YYYY")
                    msLog.Clear.Append("  Section :-  Setting Default Data in claim status in Claim Status Submission")
                    MMSetDefaultData()
                End If
        End Select
        ' A prior transaction id marks a resubmission: its saved data is loaded in place of
        ' ClearControls, and both paths then run MMInitForm and EnableFormControls in the same
        ' order.
        If msPriorTransID <> Nothing Then
            msLog.Clear.Append("  Section :-  Loading Resubmit data")
            LoadResubmitData()
            MMInitForm()
            EnableFormControls(True)
        Else
            ClearControls()
            MMInitForm()
            EnableFormControls(True)
        End If
        ValidateData(False) 'Validates the data on the form enabling Submit button
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Me.ShowDialog()
        Exit Sub
' Any runtime error in Go, whatever its cause, is logged with the last section label and then
' reported with the same setup message about the transaction server client; the dialog is not
' shown.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "Go " & msLog.ToString)
        mcMisc.ShowMessageBox("RealTime Transaction Server Client not installed, please contact your IT Staff.", MsgBoxStyle.Information, "Setup Issue")
        Exit Sub
    End Sub

    ''' <summary>
    ''' Nothing happens when lstSearch has no selected row and no specialty id is remembered.
    ''' Otherwise, as long as an insurance is chosen, provider locations for "Referring" are
    ''' reloaded only when column 0 of the helper's selected row differs from msCurrentSpecialtyID.
    ''' </summary>
    Private Sub txtReferringTo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReferringTo.Change
        'If we have no match, and the text is empty, then
        'leave the referring provider textbox
        If lstSearch.ListIndex = -1 And Trim(msCurrentSpecialtyID) = vbNullString Then
        Else
            'If combo value is null, exit subroutine
            If cboInsurances.CtlText = vbNullString Then Exit Sub
            ' The id is stored after the compare, so repeated change events for the same row skip
            ' the reload; with no insurance chosen the routine exits first and the old id stays.
            If mcReferringToSearch.TextMatrix(mcReferringToSearch.ListIndex, 0) <> msCurrentSpecialtyID Then
                'Else load referring text box matched value
                MMProviderLocationLoad("Referring")
            End If
            msCurrentSpecialtyID = mcReferringToSearch.TextMatrix(mcReferringToSearch.ListIndex, 0)
        End If
    End Sub

    Private Sub txtReferringTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReferringTo.Enter
        mcReferringToSearch.TextBoxGotFocus()
    End Sub

    ''' <summary>
    ''' KeyEventArgs.Shift is a Boolean, so CShort turns it into -1 when Shift is held and 0 when it
    ''' is not, and that number is what TextBoxKeyDown receives.
    ''' </summary>
    Private Sub txtReferringTo_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtReferringTo.KeyDownEvent

        Dim Shift As Short = CShort(eventArgs.Shift)
        mcReferringToSearch.TextBoxKeyDown(eventArgs, Shift)

    End Sub

    Private Sub txtReferringTo_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtReferringTo.KeyPressEvent

        mcReferringToSearch.TextBoxKeyPress(eventArgs)

    End Sub

    ''' <summary>
    ''' Leaving the box commits the helper's selected row: its column 0 becomes msCurrentSpecialtyID
    ''' and ValidateData re-checks the form so the Submit state reflects the chosen provider.
    ''' </summary>
    Private Sub txtReferringTo_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReferringTo.Leave
        mcReferringToSearch.TextBoxLostFocus()
        msCurrentSpecialtyID = mcReferringToSearch.TextMatrix(mcReferringToSearch.ListIndex, 0)
        ValidateData(False)
    End Sub

    ''' <summary>
    ''' The lstSearch handlers from here on add no logic of their own; each forwards its arguments
    ''' unchanged to the matching method of mcReferringToSearch.
    ''' </summary>
    Private Sub lstSearch_CaretChange(ByVal Index As Integer) Handles lstSearch.CaretChange

        mcReferringToSearch.ListBoxItemChange(Index, False)

    End Sub

    Private Sub lstSearch_ColumnSize() Handles lstSearch.ColumnSize

        mcReferringToSearch.ListBoxColumnSize()

    End Sub

    Private Sub lstSearch_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSearch.ItemClick

        mcReferringToSearch.ListBoxItemClick(Index, ColNum, AreaType, Button, Shift)

    End Sub

    Private Sub lstSearch_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstSearch.MouseMove

        mcReferringToSearch.ListBoxMouseMove(Button, Shift, X, Y)

    End Sub

    Private Sub lstSearch_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstSearch.MouseUp

        mcReferringToSearch.ListBoxMouseUp(Button, Shift, X, Y)

    End Sub

#End Region

#Region "Private Sub...(InitSearch)"

    ''' <summary>
    ''' Builds a search helper bound to the shared mcMisc and mcODBC objects; each call to Go
    ''' replaces the earlier instance.
    ''' </summary>
    Private Sub InitSearch()

        'Set Referring Search
        mcReferringToSearch = New GalraNo.Epm.Components.Search.Search.MITAREXSearch(mcMisc, mcODBC)

    End Sub

#End Region

    ''' <summary>
    ''' The typed text is copied into the helper before ButtonClick, so the search runs on what the
    ''' user entered.
    ''' </summary>
    Private Sub cmdReferringTo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReferringTo.ClickEvent
        mcReferringToSearch.Text = txtReferringTo.Text
        mcReferringToSearch.ButtonClick()
    End Sub

#Region "Private Sub...(MMShowWizard)"

    ''' <summary>
    ''' Runs the rules wizard for the missing entries in asTemp and returns its answers. The wizard
    ''' form is created only when mfRulesWizard is Nothing and is then kept for later calls.
    ''' mbWizardComplete is set as a side effect, and callers read it after this returns to choose
    ''' between applying the answers and stopping the submit. The values are copied with CopyArray
    ''' before MMDestroy is called on the wizard.
    ''' </summary>
    Private Function MMShowWizard(ByRef asTemp As NGEPMCHL()) As String()
        If mfRulesWizard Is Nothing Then
            mfRulesWizard = New frmRulesWizard(mcMisc, mcODBC, Nothing, Nothing)
        End If

        Call mfRulesWizard.SetRulesArray(asTemp)
        Call mfRulesWizard.Go()
        mbWizardComplete = mfRulesWizard.MMIsWizardComplete()
        MMShowWizard = Microsoft.VisualBasic.Compatibility.VB6.CopyArray(mfRulesWizard.MMGetValues())
        Call mfRulesWizard.MMDestroy()
    End Function

#End Region

#Region "Private Sub...(SubmitRequest)"

    ''' <summary>
    ''' Submits the request in the current mode. It has to run before the mode's Submit routine
    ''' because CheckRules sends msTransactionID and reads msPayerID, both set here. Each call
    ''' creates new image and transaction GUIDs and a new reference key, so a second submit from the
    ''' same form gets new ids.
    ''' </summary>
    Private Sub SubmitRequest()
        Dim msLog As New System.Text.StringBuilder(String.Empty)
        On Error GoTo ErrorHandler
        msLog.Clear.Append("  Section :-  Getting Properties ")
        'Get values from form
        msPayerID = mcMisc.MMGetCurrentComboValue(cboInsurances, 1, cboInsurances.ListIndex)
        ' Column 2 of the selected insurance row is the subscriber's person id; column 1, read
        ' just above, is the payer id.
        msSubscriberPersonID = mcMisc.MMGetCurrentComboValue(cboInsurances, 2, cboInsurances.ListIndex)

        'Create a new image id
        msImageId = mcODBC.CreateGUID
        'Create a new transaction id
        msTransactionID = mcODBC.CreateGUID
        'Get a new reference id
        msReferenceID = mcODBC.DBGetKey2("")
        msLog.Clear.Append("  Section :-  Checking meNewReferralMode ")
        Select Case meNewReferralMode
            Case EligRefSearchType.ngEligRefNewReferral 'Open Referral
                SubmitNewReferral()
            Case EligRefSearchType.ngEligRefEligibility 'Eligibility Inquiry
                SubmitEligibility()
            Case EligRefSearchType.ngEligRefViewReferral
                SubmitViewReferral()
            ' Claim status mode, and any other mode, lands here, and no submit routine runs.
            Case Else
        End Select
' The normal and error paths both reach this label, where ReRaiseError is called before the form
' closes.
ExitSub:
        mcMisc.ReRaiseError()
        Me.Close()
        Exit Sub
ErrorHandler:
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with Submitting Request", "SubmitRequest", Me.GetType.Name, mcMisc, mcODBC) 'Keep this one and wrap in MMErrorMessage function
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "SubmitRequest " & msLog.ToString)
        GoTo ExitSub
    End Sub

#End Region

#Region "Private Sub...(SubmitNewReferral)"
    ''' <summary>
    ''' Runs the new referral submission: rules from CheckRules, rules loaded into a fresh batch
    ''' object unless in demo mode, form data gathered with the "N" code, then validation. When
    ''' ValidateRules reports missing entries, the wizard collects them and SetWizardData merges the
    ''' answers into the batch before SubmitNewReferralInquiry. Without missing entries the inquiry
    ''' is sent straight away. The progress bar moves through 10, 30 and 40 as the steps advance.
    ''' </summary>
    Private Sub SubmitNewReferral()
        Dim oRules As NGEPMCHL()
        Dim lError As Integer
        Dim asNR As String()
        Dim oBatchInfo As MITAREXBatchInfo
        Dim imgEnvelope As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
        Dim oXMLDoc As New Xml.XmlDocument
        Dim msLog As New System.Text.StringBuilder(String.Empty)

        On Error GoTo ErrorHandler
        lblStatus.Text = "Checking Rules for new referral..."
        pbProgress.Value = 10

        'Check the Rules for the class
        lError = 0
        msLog.Clear.Append("  Section :-  Checking Rules for new referral")
        oXMLDoc = CheckRules(msPayer, lError, frmNewReferralEntry.TransactionType.ngNewReferral)
        ' lError holds the Err.Number copied by CheckRules, so any non-zero value shows the
        ' connection error form, resets the status and then closes the form at ExitSub.
        If lError <> 0 Then
            DisplayConnectionError("R", "Submit New Referral")
            lblStatus.Text = "Ready To Submit..."
            pbProgress.Value = 0
            GoTo ExitSub
        Else
            'Initialize BatchInfo object
            oBatchInfo = New MITAREXBatchInfo
            'Get rules from XML if object property mbDemoMode is false
            If Not mbDemoMode Then
                msLog.Clear.Append("  Section :-  Loading Rules for new referral from XML")
                ' Demo mode skips this call entirely; outside it, a False result stops the submit,
                ' resets the progress bar and closes the form at ExitSub.
                If Not LoadRulesFromXML(oXMLDoc, frmNewReferralEntry.TransactionType.ngNewReferral, oBatchInfo) Then
                    lblStatus.Text = "Ready To Submit..."
                    pbProgress.Value = 0
                    GoTo ExitSub
                End If
            End If

            ' When GetAllData returns False nothing is submitted and control falls through to
            ' ExitSub, which closes the form.
            If GetAllData("N", oBatchInfo) Then 'If data is gathered then
                lblStatus.Text = "Validating Rules..."
                pbProgress.Value = 30
                'Check data entered compared with rules
                msLog.Clear.Append("  Section :-  Validating Rules for batch Info")
                oRules = ValidateRules(oBatchInfo)
                ' With nothing missing the only entry is Nothing; one missing rule fills entry 0.
                If Not oRules(0) Is Nothing Then
                    lblStatus.Text = "Request needs more information..."
                    pbProgress.Value = 40
                    asNR = MMShowWizard(oRules)

                    ' When the wizard is not completed, Exit Sub returns at once: the status
                    ' resets, but ExitSub's cleanup and Me.Close do not run, so the form stays
                    ' open for another attempt.
                    If mbWizardComplete = True Then
                        'Set misc info not handled by wizard
                        msLog.Clear.Append("  Section :-  Setting wizard data")
                        SetWizardData(oRules, asNR, oBatchInfo)
                        msLog.Clear.Append("  Section :-  Submitting new referral Inquiry when wizard complete")
                        SubmitNewReferralInquiry(oBatchInfo)
                        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Arrow
                    Else
                        lblStatus.Text = "Ready To Submit..."
                        pbProgress.Value = 0
                        Exit Sub
                    End If
                Else
                    SubmitNewReferralInquiry(oBatchInfo)
                End If
            End If
        End If
' The success path, the error path and each early failure except the unfinished wizard end here,
' so the form closes after any of them.
ExitSub:
        imgEnvelope.Dispose()
        imgEnvelope = Nothing
        oXMLDoc = Nothing

        Erase oRules
        Erase asNR
        Me.Close()
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Arrow
        mcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        ' This handler logs with the same message and the "SubmitRequest" routine name as
        ' SubmitRequest's own handler; the section label passed to MMErrorMsg shows which step
        ' really failed.
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with Submitting Request", "SubmitRequest", Me.GetType.Name, mcMisc, mcODBC) 'Keep this one and wrap in MMErrorMessage function
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "SubmitNewReferral " & msLog.ToString)
        GoTo ExitSub
    End Sub
#End Region

#Region "Private Sub...(SubmitEligibility)"

    ''' <summary>
    ''' Follows the same pipeline as SubmitNewReferral, using the "E" data code and the eligibility
    ''' transaction type and ending in SubmitEligibilityInquiry. It differs in three ways: a
    ''' non-zero lError only resets the status and shows no connection error, demo mode bypasses the
    ''' wizard even when entries are missing, and ExitSub resets the status without closing the
    ''' form, so the user can submit again.
    ''' </summary>
    Private Sub SubmitEligibility()
        Dim oRules As NGEPMCHL()
        Dim lError As Integer
        Dim asNR As String()
        Dim oBatchInfo As MITAREXBatchInfo
        Dim imgEnvelope As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
        Dim oXMLDoc As System.Xml.XmlDocument
        Dim msLog As New System.Text.StringBuilder(String.Empty)

        On Error GoTo ErrorHandler
        lblStatus.Text = "Checking Rules for eligibility ..."
        pbProgress.Value = 10

        '----Check the Rules for the class
        oBatchInfo = New MITAREXBatchInfo
        lError = 0
        msLog.Clear().Append("  Section :-  Checking Rules for eligibility")
        ' Unlike the referral routines, the batch object here is created before the rules call,
        ' not after it succeeds.
        oXMLDoc = CheckRules(msPayer, lError, frmNewReferralEntry.TransactionType.ngEligibility)
        If lError <> 0 Then
            lblStatus.Text = "Ready To Submit..."
            pbProgress.Value = 0
            GoTo ExitSub
        Else
            If Not mbDemoMode Then
                msLog.Clear().Append("  Section :-  Load Rules for eligibility From XML")
                If Not LoadRulesFromXML(oXMLDoc, frmNewReferralEntry.TransactionType.ngEligibility, oBatchInfo) Then
                    lblStatus.Text = "Ready To Submit..."
                    pbProgress.Value = 0
                    GoTo ExitSub
                End If
            End If
            If GetAllData("E", oBatchInfo) Then
                lblStatus.Text = "Validating Rules..."
                pbProgress.Value = 20
                lblStatus.Text = "Validating Data..."
                pbProgress.Value = 30
                msLog.Clear().Append("  Section :-  Validating Rules for eligibility")
                'Check data entered compared with rules
                oRules = ValidateRules(oBatchInfo)
                ' With mbDemoMode set the wizard is never shown, and the batch is submitted as
                ' gathered even if ValidateRules listed missing entries.
                If Not oRules(0) Is Nothing And Not mbDemoMode Then
                    lblStatus.Text = "Request needs more information..."
                    pbProgress.Value = 40
                    asNR = MMShowWizard(oRules)
                    'Set misc info not handled by wizard
                    If mbWizardComplete = True Then
                        SetWizardData(oRules, asNR, oBatchInfo)
                        'Submit the information
                        SubmitEligibilityInquiry(oBatchInfo)
                    Else
                        lblStatus.Text = "Ready To Submit..."
                        pbProgress.Value = 0
                        Exit Sub
                    End If
                Else
                    msLog.Clear().Append("  Section :-  Calling eligibility Inquiry")
                    SubmitEligibilityInquiry(oBatchInfo)
                End If
            End If
        End If

ExitSub:
        imgEnvelope.Dispose()
        lblStatus.Text = "Ready To Submit..."
        pbProgress.Value = 0
        mcMisc.ReRaiseError()
        Exit Sub
' Errors are reported first and then logged as a rules check problem, whichever step failed; the
' section label in msLog names the step that was running.
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "SubmitEligibility " & msLog.ToString)
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with Checking eligibility rules", "CheckRules", Me.GetType.Name, mcMisc, mcODBC) 'Keep this one and wrap in MMErrorMessage function
        GoTo ExitSub
    End Sub

#End Region

#Region "Private Sub...(SubmitViewReferral) "

    ''' <summary>
    ''' Runs the view referral submission, matching SubmitNewReferral step for step with the "V"
    ''' data code, the view referral transaction type and SubmitViewReferralInquiry. Its error
    ''' handler reports through MMErrorMsg only, and its ExitSub resets the cursor before calling
    ''' ReRaiseError and closing the form.
    ''' </summary>
    Private Sub SubmitViewReferral()
        Dim oRules As NGEPMCHL()
        Dim lError As Integer
        Dim asNR As String()
        Dim oBatchInfo As MITAREXBatchInfo
        Dim imgEnvelope As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
        Dim oXMLDoc As System.Xml.XmlDocument = New Xml.XmlDocument
        Dim msLog As New System.Text.StringBuilder(String.Empty)


        On Error GoTo ErrorHandler
        lblStatus.Text = "Checking Rules for new referral..."
        pbProgress.Value = 10

        'Check the Rules for the class
        lError = 0
        msLog.Clear.Append("  Section :-  Checking Rules for new referral.")
        oXMLDoc = CheckRules(msPayer, lError, frmNewReferralEntry.TransactionType.ngViewReferral)
        If lError <> 0 Then
            ' The connection error shown here carries the "Submit New Referral" label as its
            ' object text, the same as in the new referral path.
            DisplayConnectionError("R", "Submit New Referral")
            lblStatus.Text = "Ready To Submit..."
            pbProgress.Value = 0
            GoTo ExitSub
        Else
            'Initialize BatchInfo object
            oBatchInfo = New MITAREXBatchInfo
            'Get rules from XML if property mbDemoMode is false
            If Not mbDemoMode Then
                msLog.Clear.Append("  Section :-  Loading Rules ")
                If Not LoadRulesFromXML(oXMLDoc, frmNewReferralEntry.TransactionType.ngViewReferral, oBatchInfo) Then
                    lblStatus.Text = "Ready To Submit..."
                    pbProgress.Value = 0
                    GoTo ExitSub
                End If
            End If

            If GetAllData("V", oBatchInfo) Then 'If data is gathered then
                lblStatus.Text = "Validating Rules..."
                pbProgress.Value = 30
                'Check data entered compared with rules
                msLog.Clear.Append("  Section :-  Validating Rules ")
                oRules = ValidateRules(oBatchInfo)
                If Not oRules(0) Is Nothing Then
                    lblStatus.Text = "Request needs more information..."
                    pbProgress.Value = 40
                    asNR = MMShowWizard(oRules)
                    'Set misc info not handled by wizard
                    If mbWizardComplete = True Then
                        SetWizardData(oRules, asNR, oBatchInfo)
                        msLog.Clear.Append("  Section :-  Submitting ViewReferral Inquiry when wizard complete")
                        SubmitViewReferralInquiry(oBatchInfo)
                    Else
                        lblStatus.Text = "Ready To Submit..."
                        pbProgress.Value = 0
                        Exit Sub
                    End If
                Else
                    SubmitViewReferralInquiry(oBatchInfo)
                End If
            End If
        End If
ExitSub:
        imgEnvelope.Dispose()
        imgEnvelope = Nothing
        oXMLDoc = Nothing

        Erase oRules
        Erase asNR
        System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Arrow
        mcMisc.ReRaiseError()
        Me.Close()
        Exit Sub
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "SubmitViewReferral " & msLog.ToString)
        GoTo ExitSub
    End Sub

#End Region

#Region "Private Sub...(DisplayConnectionError)"

    ''' <summary>
    ''' Shows a locally built error response when rules could not be fetched. The XML is assembled
    ''' by string concatenation into the shared moXMLDoc and handed to frmResultDisplay, tagged with
    ''' msReferenceID and sInquiryType, so it appears in the same result viewer as a server
    ''' response. Any exception, including one from LoadXml, is caught and reported through
    ''' MMErrorMsg rather than passed to the caller.
    ''' </summary>
    Private Sub DisplayConnectionError(ByRef sInquiryType As String, ByRef sObject As String)
        Dim ActionMessage As String
        Dim ErrorMessage As String
        Dim SupportInfo As String
        Dim SystemError As String
        Dim msLog As New System.Text.StringBuilder(String.Empty)
        Try

            msLog.Clear.Append("  Section :-  Initializing message strings")
            SupportInfo = "Please Contact Galrano Support if the corrective action does not fix the problem"
            ErrorMessage = "Rules not returned from Managed Care Server"
            ActionMessage = "Verify that the Managed Care Server is online and the payer is setup for Eligibility"
            SystemError = ""

            msLog.Clear.Append("  Section :-  Loading XMl documnet")
            moXMLDoc = New Xml.XmlDocument
            moXMLDoc.LoadXml("<RESPONSES><ERROR><MESSAGE>" & ErrorMessage & "</MESSAGE><ACTION>" & ActionMessage & "</ACTION>" & "<OBJECT>" & sObject & "</OBJECT>" & "<SUPPORTINFO>" & SupportInfo & "</SUPPORTINFO>" & "<SYSTEMERROR>" & SystemError & "</SYSTEMERROR>" & "</ERROR></RESPONSES>")

            msLog.Clear.Append("  Section :-  Initializing frmResultDisplay")
            ' The Using block disposes the display form once its Go returns, and only then is the
            ' status reset.
            Using frmDisplay As New frmResultDisplay(mcMisc, mcODBC, mcPlaybook, mcSigEvents)
                msLog.Clear.Append("  Section :-  Setting frmResultDisplay proeprties")
                frmDisplay.oXMLDoc = moXMLDoc
                frmDisplay.SubmitNumber = msReferenceID
                frmDisplay.TypeInquiry = sInquiryType
                frmDisplay.LocalDirectory = msLocalDirectory
                frmDisplay.TempDirectory = msTempDirectory

                msLog.Clear.Append("  Section :-  Starting frmResultDisplay ")
                frmDisplay.Go()
            End Using
            lblStatus.Text = "Ready To Submit..."
            pbProgress.Value = 0
        Catch ex As Exception
            mcMisc.MMErrorMsg(Err, Me.GetType.Name, "DisplayConnectionError " & msLog.ToString)
        End Try


    End Sub

#End Region

#Region "Private Sub...(CheckRules)"

    ''' <summary>
    ''' Fetches the rules document for a transaction type. Outside demo mode it sets the database
    ''' and transaction ids on a new RTT server object and calls CheckEligRefRules for msPayerID,
    ''' the field SubmitRequest fills, passing the Err object. A non-zero Err.Number afterwards is
    ''' copied into the ByRef lError, and that is how callers learn of the failure. In demo mode the
    ''' three known types all load the same demo rules XML, and any other type yields an empty
    ''' document.
    ''' </summary>
    Private Function CheckRules(ByRef sPayerID As String, ByRef lError As Integer, ByRef eTransType As TransactionType) As System.Xml.XmlDocument
        'Uses the RT Tuning Server to get the rules for eligibility inquiry
        'used in eligibility, view referral, and open referral
        Dim oRTS As NGEPMCRTTServer
        Dim oError As RT.ErrorManager.Error
        Dim sMessage As String
        Dim msLog As New System.Text.StringBuilder(String.Empty)
        On Error GoTo ErrorHandler
        msLog.Clear.Append("  Section :-  Initializing RTTServer")
        oRTS = New NGEPMCRTTServer(mcMisc, mcODBC, mcSigEvents)
        oError = New RT.ErrorManager.Error
        If Not mbDemoMode Then
            msLog.Clear.Append("  Section :-  Setting RTTServer object Properties")
            oRTS.DatabaseID = msDatabaseID
            oRTS.TransactionId = msTransactionID
            msLog.Clear.Append("  Section :-  Checking EligRef Rules")
            CheckRules = oRTS.CheckEligRefRules(msPayerID, eTransType, Err)
            ' After lError takes the number, jumping to the handler reports the server's error
            ' through MMErrorMsg and MMLogEligRefError.
            If Err.Number Then
                lError = Err.Number
                sMessage = "RTS: " & Err.Description
                GoTo ErrorHandler
            End If
        Else
            'Else created demo rules
            CheckRules = New System.Xml.XmlDocument
            msLog.Clear.Append("  Section :-  Loading XMl for Checking Rules")
            Select Case eTransType
                Case TransactionType.ngEligibility
                    CheckRules.LoadXml(ngDemoEligibilityRulesXML)
                Case TransactionType.ngNewReferral
                    CheckRules.LoadXml(ngDemoEligibilityRulesXML)
                Case TransactionType.ngViewReferral
                    CheckRules.LoadXml(ngDemoEligibilityRulesXML)
                Case Else
            End Select
        End If
' Reached on success and after the handler; ReRaiseError is called on both paths before the
' function returns whatever CheckRules holds.
ExitFunction:
        oRTS = Nothing
        oError = Nothing
        mcMisc.ReRaiseError()
        Exit Function
ErrorHandler:
        mcMisc.MMErrorMsg(Err, Me.GetType.Name, "CheckRules " & msLog.ToString)
        MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, Err.Description, "CheckRules", Me.GetType.Name, mcMisc, mcODBC) 'Keep this one and wrap in MMErrorMessage function
        GoTo ExitFunction
    End Function

#End Region


End Class
