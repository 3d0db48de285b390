' Backs the enterprise preferences dialog. It checks the NPI check digit, records unsaved edits in
' mbDirty and cascades enabled and checked state between dependent controls. Risky changes get a
' confirmation prompt, and each accepted one raises its own dirty flag for the save step. Load
' sets mbLoading before populating controls so that change handlers ignore programmatic updates,
' then clears mbLoading and mbDirty at the end. OK validates, writes through SQL with mmSQLUpdate
' and resets the enterprise preference cache before closing.
#Region "Imports"
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.SystemForms
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
#End Region

Partial Friend Class frmEnterprisePrefs
	Inherits NGEPMBaseForm

#Region "Form code"
    ''' <summary>
    ''' Returns True for blank input, and True for a 10- or 15-character value whose digit sum
    ''' passes a mod-10 check. Any other length returns the default False. A non-digit character
    ''' makes CShort raise an error, which is reported through gcMisc.MMErrorMsg, and the function
    ''' then returns False.
    ''' </summary>
    Function IsValidNPI(ByVal sNPI As String) As Boolean
        On Error GoTo ErrorHandler
        Dim sCheckDigit, sChar, sAlternate As String
        Dim iLoop, iSum As Short

        ' A blank or whitespace-only value counts as valid, so the NPI field may be left empty
        ' when saving.
        If Trim(sNPI) = vbNullString Then
            IsValidNPI = True
            Exit Function
        End If

        ' A separator is only recognised after the first character, and a space is preferred over
        ' a hyphen. If neither is found, sChar stays empty, and InStr with an empty search string
        ' returns its start position of 1, so the test below fails.
        If InStr(1, sNPI, Chr(32)) > 1 Then
            sChar = Chr(32)
        Else
            If InStr(1, sNPI, Chr(45)) > 1 Then
                sChar = Chr(45)
            End If
        End If

        ' Only the first occurrence of the separator is removed; for example "12345 67893" becomes
        ' "1234567893", while a second separator would remain and fail the digit conversion.
        If InStr(1, sNPI, sChar) > 1 Then
            sAlternate = Strings.Left(sNPI, InStr(1, sNPI, sChar) - 1)
            sAlternate = sAlternate & Strings.Right(sNPI, Len(sNPI) - InStr(1, sNPI, sChar))
            sNPI = sAlternate
        End If

        ' Length is checked only after the separator is removed, so "12345-67893" (11 characters)
        ' passes as 10 digits.
        If Len(sNPI) <> 10 And Len(sNPI) <> 15 Then
            Exit Function
        End If

        ' Walks pairs from the right. The digit at iLoop is added as is, and the digit before it
        ' is doubled with the digits of the product added separately, so a 7 becomes 14, which
        ' adds 1+4=5.
        For iLoop = Len(sNPI) To 2 Step -2
            iSum = iSum + (CShort(Mid(sNPI, iLoop, 1)))
            sCheckDigit = CStr(CDbl(Mid(sNPI, iLoop - 1, 1)) * 2)
            iSum = iSum + CShort(Strings.Left(sCheckDigit, 1))
            If Len(sCheckDigit) > 1 Then iSum = iSum + CShort(Strings.Right(sCheckDigit, 1))
        Next
        ' With an odd length such as 15, the leftmost character is not reached by the paired loop,
        ' so it is added undoubled here.
        If Len(sNPI) Mod 2 = 1 Then iSum = iSum + CShort(Strings.Left(sNPI, 1))
        ' A 10-character value gets a fixed 24 added. Example with 1234567893: the pairs give 3+9,
        ' 8+5, 6+1, 4+6 and 2+2, for a total of 46. Adding 24 gives 70, and 70 mod 10 = 0, so the
        ' value is valid.
        If Len(sNPI) = 10 Then iSum = iSum + 24

        If iSum Mod 10 = 0 Then
            IsValidNPI = True
        End If

ExitProcedure:
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modSupport", System.Reflection.MethodBase.GetCurrentMethod().Name)
        GoTo ExitProcedure
    End Function

    ''' <summary>
    ''' Shows the form modally, so the caller is blocked until OK or Cancel closes it.
    ''' </summary>
    Public Sub Go()
        Me.ShowDialog()
    End Sub
#End Region

#Region "Form Control Events"

    Private Sub cboClientDefinedLookup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClientDefinedLookup.Change

        ' Forwards typed changes to the click handler, so typing and picking both register the
        ' combo with gcEventSettings and mark the form dirty.
        cboClientDefinedLookup_ClickEvent(cboClientDefinedLookup, New System.EventArgs())

    End Sub

    Private Sub cboClientDefinedLookup_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboClientDefinedLookup.ClickEvent
        gcEventSettings.UseObject(cboClientDefinedLookup, EventSettings.EventAction.CLICK)
        If Not mbLoading Then mbDirty = True
    End Sub

    Private Sub cboClientDefinedLookup_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboClientDefinedLookup.KeyDownEvent
        ' Only the Down arrow registers the combo as a key-down use. Other keys are ignored here.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboClientDefinedLookup, EventSettings.EventAction.KEYDOWN)
    End Sub


    Private Sub cboExternalSystem_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        If mbLoading Then Exit Sub

        mbDirty = True

    End Sub

	''' <summary>
	''' Like the other plain checkbox handlers in this region, this one ignores changes made while
	''' mbLoading is set, so filling controls during load does not count as an edit.
	''' </summary>
	Private Sub chkArchiveClaim277Files_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArchiveClaim277Files.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

    Private Sub chkArchiveClaimAckFiles_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArchiveClaimAckFiles.CheckStateChanged

        If mbLoading Then Exit Sub

        mbDirty = True

    End Sub

	Private Sub chkArchiveEClaimFiles_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArchiveEClaimFiles.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkArchiveERAFiles_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArchiveERAFiles.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkArchiveStatements_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArchiveStatements.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkCategory_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCategory.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkCDReqAlways_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCDReqAlways.CheckStateChanged
		' The control is an indexed array, and the index pairs each chkCDReqAlways box with the
		' chkCDReqChart box at the same position.
		Dim Index As Short = chkCDReqAlways.GetIndex(eventSender)


        If mbLoading Then Exit Sub

        mbDirty = True

        ' Always and Chart are kept mutually exclusive per index. The partner is unchecked before
        ' it is disabled. Unchecking it raises the partner's own handler, which only re-enables
        ' this box.
        If chkCDReqAlways(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
            chkCDReqChart(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkCDReqChart(Index).Enabled = False
        Else
            chkCDReqChart(Index).Enabled = True
        End If

    End Sub

	Private Sub chkCDReqChart_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCDReqChart.CheckStateChanged
		Dim Index As Short = chkCDReqChart.GetIndex(eventSender)


        If mbLoading Then Exit Sub

        mbDirty = True

        ' This mirrors chkCDReqAlways_CheckStateChanged: checking Chart clears and locks Always at
        ' the same index, and unchecking Chart unlocks it again.
        If chkCDReqChart(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
            chkCDReqAlways(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkCDReqAlways(Index).Enabled = False
        Else
            chkCDReqAlways(Index).Enabled = True
        End If

    End Sub

    Private Sub chkCompression_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCompression.CheckStateChanged

        mbDirty = True

    End Sub

    Private Sub chkBatchGroupings_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkBatchGroupings.CheckStateChanged

        If mbLoading Then Exit Sub

        mbDirty = True

        ' Disabling batch groupings affects every practice, so it needs confirmation. Yes sets
        ' mbBatchGroupingsDirty for the save step. No restores the check, which re-enters this
        ' handler in the Checked state and only sets mbDirty again.
        If chkBatchGroupings.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            If vbYes = gcMisc.ShowMessageBox("Enterprise Batch Grouping functionality will be disabled for ALL practices within this Enterprise.  Do you wish to disable Enterprise Batch Groupings?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) Then
                mbBatchGroupingsDirty = True
            Else
                chkBatchGroupings.CheckState = System.Windows.Forms.CheckState.Checked
            End If
        End If

    End Sub

	Private Sub chkEMRManualChargeProc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEMRManualChargeProc.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkEnableAlerts_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableAlerts.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkEnterpriseChartDefaultInd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnterpriseChartDefaultInd.CheckStateChanged

		If Not mbLoading Then mbDirty = True

	End Sub

	Private Sub chkEnterpriseChartInd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnterpriseChartInd.CheckStateChanged

        ' The default-enrolment box is usable only while Enterprise Chart is checked. Turning
        ' Enterprise Chart off also clears the default.
        If Not mbLoading Then

            If chkEnterpriseChartInd.CheckState = CheckState.Checked Then
                chkEnterpriseChartDefaultInd.Enabled = True
            Else
                chkEnterpriseChartDefaultInd.Enabled = False
                chkEnterpriseChartDefaultInd.CheckState = CheckState.Unchecked
            End If

            If chkEnterpriseChartInd.CheckState = CheckState.Checked Then
                ' Enabling Enterprise Chart needs confirmation. Yes sets mbEnterpriseChartDirty
                ' and then offers to check the default-enrolment box. No unchecks the box again,
                ' which re-enters this handler and disables the default box.
                If vbYes = gcMisc.ShowMessageBox("Enterprise Chart cannot be undone once it is turned on.  Are you sure you want to enable this feature?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) Then
                    mbEnterpriseChartDirty = True
                    If vbYes = gcMisc.ShowMessageBox("Would you like to enroll patients by default?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) Then
                        chkEnterpriseChartDefaultInd.CheckState = System.Windows.Forms.CheckState.Checked
                    End If
                Else
                    chkEnterpriseChartInd.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
            End If

            ' mbDirty is set even when the user declines the prompt, so OK will still go through
            ' the save path.
            mbDirty = True

        End If

	End Sub

	Private Sub chkEnterprisePatAlert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnterprisePatAlert.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkEnterprisePatBalAlert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnterprisePatBalAlert.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

        ' A separate flag records this change alongside mbDirty, so the save step can tell that
        ' the balance alert setting changed.
        mbEnterprisePatBalAlertsdirty = True

	End Sub

	Private Sub chkExtManualChargeProc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExtManualChargeProc.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkImpersonate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkImpersonate.CheckStateChanged

        If mbLoading Then Exit Sub

        mbDirty = True

        ' The impersonation frame is shown only while the box is checked; its contents are kept
        ' when it is hidden.
        If chkImpersonate.CheckState = CheckState.Checked Then
            fraImpersonate.Visible = True
        Else
            fraImpersonate.Visible = False
        End If

	End Sub

	Private Sub chkMultiCoPayInd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMultiCoPayInd.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkPracticeQuickFile_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracticeQuickFile.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkRemoteScanning_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRemoteScanning.CheckStateChanged


        If mbLoading Then Exit Sub

        ' Remote scanning and a local storage path are exclusive choices. Checking disables the
        ' path box and its browse button and greys the path box background. Unchecking restores
        ' both controls.
        If chkRemoteScanning.CheckState = CheckState.Checked Then
            txtStoragePath.Enabled = False
            cmdDrill.Enabled = False
            txtStoragePath.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            fraRemoteScanning.Visible = True
            mbDirty = True
        Else
            mbDirty = True
            txtStoragePath.Enabled = True
            cmdDrill.Enabled = True
            txtStoragePath.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            fraRemoteScanning.Visible = False
        End If

        ' Visibility of fraRemoteScanning has just changed, so the watermark frame is repositioned
        ' after either branch.
        MoveWatermarkFrame()

	End Sub

	Private Sub chkRequireUDS_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRequireUDS.CheckStateChanged
		Dim Index As Short = chkRequireUDS.GetIndex(eventSender)

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkSaveChartNoteMN_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSaveChartNoteMN.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkPracPayers_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracPayers.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkPracProviders_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPracProviders.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkTasksBillProc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTasksBillProc.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

	Private Sub chkTasksClaimEdits_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTasksClaimEdits.CheckStateChanged

		If mbLoading Then Exit Sub

		mbDirty = True

	End Sub

    Private Sub chkDisplayUDS_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayUDS.CheckStateChanged

        If mbLoading Then Exit Sub

        ' Requirement boxes 0–5, 8 and 9 plus the named Req boxes follow the display setting.
        ' Indexes 6 and 7 are not touched here.
        If chkDisplayUDS.CheckState = CheckState.Checked Then
            chkRequireUDS(0).Enabled = True
            chkRequireUDS(1).Enabled = True
            chkRequireUDS(2).Enabled = True
            chkRequireUDS(3).Enabled = True
            chkRequireUDS(4).Enabled = True
            chkRequireUDS(5).Enabled = True
            chkRequireUDS(8).Enabled = True
            chkRequireUDS(9).Enabled = True
            chkReqHOH.Enabled = True
            chkReqIHSEligStatus.Enabled = True
            chkReqTribalClassification.Enabled = True
            chkReqDecendancy.Enabled = True
            chkReqFamilyInfo.Enabled = True
            chkReqVeteranStatus.Enabled = True
            ' Column 5 of rows 15 and 19 in the client-defined spread is unlocked and given the
            ' enabled background. Its picture is cleared, so the cell shows no check image.
            With sprClientDefined
                .Row = 15
                .Col = 5
                .BackColor = Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                .TypePictPicture = Nothing
                .Lock = False
                .Row = 19
                .Col = 5
                .BackColor = Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                .TypePictPicture = Nothing
                .Lock = False
            End With
        Else
            chkRequireUDS(0).Enabled = False
            chkRequireUDS(1).Enabled = False
            chkRequireUDS(2).Enabled = False
            chkRequireUDS(3).Enabled = False
            chkRequireUDS(4).Enabled = False
            chkRequireUDS(5).Enabled = False
            chkRequireUDS(8).Enabled = False
            chkRequireUDS(9).Enabled = False
            chkReqHOH.Enabled = False
            chkReqIHSEligStatus.Enabled = False
            chkReqTribalClassification.Enabled = False
            chkReqDecendancy.Enabled = False
            chkReqFamilyInfo.Enabled = False
            chkReqVeteranStatus.Enabled = False
            ' Turning display off also unchecks every dependent requirement, so no requirement
            ' stays set for fields that are not displayed.
            chkRequireUDS(0).CheckState = CheckState.Unchecked
            chkRequireUDS(1).CheckState = CheckState.Unchecked
            chkRequireUDS(2).CheckState = CheckState.Unchecked
            chkRequireUDS(3).CheckState = CheckState.Unchecked
            chkRequireUDS(4).CheckState = CheckState.Unchecked
            chkRequireUDS(5).CheckState = CheckState.Unchecked
            chkRequireUDS(8).CheckState = CheckState.Unchecked
            chkRequireUDS(9).CheckState = CheckState.Unchecked
            chkReqHOH.CheckState = CheckState.Unchecked
            chkReqIHSEligStatus.CheckState = CheckState.Unchecked
            chkReqTribalClassification.CheckState = CheckState.Unchecked
            chkReqDecendancy.CheckState = CheckState.Unchecked
            chkReqFamilyInfo.CheckState = CheckState.Unchecked
            chkReqVeteranStatus.CheckState = CheckState.Unchecked

            ' For rows 15 and 19, column 5 is locked with the disabled background. Column 4 is
            ' given the check image on an enabled background.
            With sprClientDefined
                .Row = 15
                .Col = 5
                .BackColor = Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                .TypePictPicture = Nothing
                .Lock = True
                .Col = 4
                .BackColor = Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                .TypePictPicture = imgCheck.Image
                .Row = 19
                .Col = 5
                .BackColor = Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                .TypePictPicture = Nothing
                .Lock = True
                .Col = 4
                .BackColor = Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                .TypePictPicture = imgCheck.Image
            End With
        End If
        mbDirty = True

    End Sub

    Private Sub chkEncounterRateBilling_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkEncounterRateBilling.CheckStateChanged

        If mbLoading Then Exit Sub

        mbDirty = True

    End Sub

    Private Sub chkCCProcessing_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCCProcessing.CheckStateChanged
        Dim lRow, lcol As Short
        If mbLoading Then Exit Sub

        mbDirty = True

        ' Turning credit card processing off affects all practices, so it needs confirmation.
        ' Declining re-checks the box, which re-enters this handler through the Else branch.
        If chkCCProcessing.CheckState = CheckState.Unchecked Then
            If vbYes = gcMisc.ShowMessageBox("Credit Card processing settings are about to be changed for ALL practices which may stop the system from processing electronic transactions.  Do you wish to continue?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) Then
                mbCCProcessingChkDirty = True
                With sprCCProcessing
                    ' This loop runs over columns 1–4 and rows 1–2. Column 1 has no case and is
                    ' left alone. Column 2 clears its picture and locks columns 2–4 with the
                    ' disabled background. Columns 3 and 4 then have their text cleared.
                    For lcol = 1 To 4
                        For lRow = 1 To 2
                            Select Case lcol
                                Case 2
                                    .Col = 2
                                    .Row = lRow
                                    .TypePictPicture = Nothing
                                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                                    .Lock = True
                                    .Col = 3
                                    .Row = lRow
                                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                                    .Lock = True
                                    .Col = 4
                                    .Row = lRow
                                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                                    .Lock = True
                                Case 3
                                    .Col = 3
                                    .Row = lRow
                                    .Text = Nothing
                                Case 4
                                    .Col = 4
                                    .Row = lRow
                                    .Text = Nothing
                            End Select

                        Next
                    Next
                    ' The spread's active row and column are set to -1 once the loops finish.
                    .Row = -1
                    .Col = -1
                End With
            Else
                chkCCProcessing.CheckState = System.Windows.Forms.CheckState.Checked
            End If
        Else
            ' Re-enabling only unlocks column 2 and gives it a white background. Columns 3 and 4
            ' keep the locked state and cleared text from the off branch.
            With sprCCProcessing
                For lcol = 1 To 4
                    For lRow = 1 To 2
                        Select Case lcol
                            Case 2
                                .Col = 2
                                .Row = lRow
                                .BackColor = System.Drawing.Color.White
                                .Lock = False
                        End Select
                    Next
                Next
                .Row = -1
                .Col = -1
            End With
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

		Me.Close()

	End Sub
#Region "Drill 3rd party"

    ''' <summary>
    ''' Returns its argument unchanged.
    ''' </summary>
    Private Function GetAddress(ByVal iAddr As Integer) As Integer

        GetAddress = iAddr

    End Function

    ''' <summary>
    ''' hWndOwner is not used; the dialog is owned by this form. The default folder is preselected
    ''' only if it exists. On cancel the default folder is returned as passed, so callers can
    ''' compare it with the original value.
    ''' </summary>
    Function BrowseFolder(ByVal hWndOwner As Integer, ByRef sDefFolder As String) As String

        Dim fldrDialog As FolderBrowserDialog
        Dim DResult As DialogResult
        fldrDialog = New FolderBrowserDialog
        fldrDialog.Description = String.Empty
        If IO.Directory.Exists(sDefFolder) Then
            fldrDialog.SelectedPath = sDefFolder
        Else
            fldrDialog.SelectedPath = String.Empty
        End If
        DResult = fldrDialog.ShowDialog(Me)
        If DResult = Windows.Forms.DialogResult.OK Then
            BrowseFolder = fldrDialog.SelectedPath
        Else
            BrowseFolder = sDefFolder
        End If

    End Function

    Private Sub cmdDrill_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDrill.ClickEvent

        Dim sTmp As String

        Dim sDef As String = txtStoragePath.Text
        sTmp = (Me.BrowseFolder(Me.Handle.ToInt32, sDef))

        ' Because cancel returns the current path, this comparison means cancelling or picking the
        ' same folder leaves the form clean.
        If sTmp <> vbNullString AndAlso sTmp <> txtStoragePath.Text Then
            With txtStoragePath
                .Text = sTmp
            End With
            mbDirty = True
        End If

    End Sub

#End Region
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click

        ' The credit card prompt comes before the dirty check, so answering No keeps the dialog
        ' open even when nothing else changed.
        If mmCCProcessingCellDirty Then
            If vbNo = gcMisc.ShowMessageBox("Credit Card processing settings are about to be changed for ALL practices which may stop the system from processing electronic transactions.  Do you wish to continue?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) Then
                Exit Sub
            End If
        End If

        ' With no edits, OK behaves like Cancel and skips validation and the database write.
        If Not mbDirty Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If

        ' An invalid NPI clears the field and focuses it, so the user must re-enter it. A blank
        ' value passes, because IsValidNPI treats blank as valid.
        If Not (IsValidNPI(txtNationalProviderId.Text)) Then
            gcMisc.ShowMessageBox("You have entered an invalid NPI number.", MsgBoxStyle.Exclamation)
            txtNationalProviderId.Clear()
            txtNationalProviderId.Focus()
            Exit Sub
        End If

        If Not ValidateData(True) Then Exit Sub

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The update runs only after both validation steps have passed. mbDirty is cleared after
        ' the write and the enterprise preference cache is reset, so later reads load the saved
        ' values and not cached ones.
        SQL(frmEnterprisePrefs.SQLCalls.mmSQLUpdate)
        mbDirty = False
        gcOdbc.ResetCache(GalraNo.Epm.Components.App.PrefCacheID.PREF_ENTERPRISE)

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        Me.Close()

	End Sub

	Private Sub cmdWhoWhen_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWhoWhen.ClickEvent

        Dim oWhoWhen As New GalraNo.Epm.Components.WhoWhen.MITAREXWhoWhen(gcMisc, gcOdbc)
        ' mcTrans is re-initialised and pointed at the enterprise_prefs row for the current
        ' enterprise before it is handed to the who/when viewer, which runs modally through Go.
        With mcTrans
            .Init()
            .Table = "enterprise_prefs"
            .Where = "where enterprise_id = '" & gcMisc.EnterpriseID & "'"
        End With
        With oWhoWhen
            .TransObject = mcTrans
            .Go()
        End With
        oWhoWhen = Nothing

	End Sub


	Private Sub frmEnterprisePrefs_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' mbLoading must be set before any control is populated; otherwise every change handler
        ' fired by the SQL loads below would mark the form dirty or pop up confirmation prompts.
        mbLoading = True
        mbEnterpriseChartDirty = False
        mbEnterprisePatBalAlertsdirty = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        gcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.READY)

        'allow form to preset location if specified (other than CenterScreen)

        If Me.StartPosition <> System.Windows.Forms.FormStartPosition.CenterScreen Then
            ' Centres the form on the primary screen by converting to twips and back. For example,
            ' a 1920-pixel screen and an 800-pixel form give a left edge of (1920−800)\2 = 560.
            ' Only the location is applied, not the size.
            Me.SetBounds(CInt(VB6.TwipsToPixelsX(((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) \ 2))), CInt(VB6.TwipsToPixelsY(((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) \ 2))), 0, 0, System.Windows.Forms.BoundsSpecified.Location)
        End If

        SetTabOrder(0)
        MMFormUseObjects()

        ' The loads run in a fixed order: RHIO list, general load, libraries, then the form's
        ' data. The check-mark image and the spreads are set up only after all of them.
        SQL(frmEnterprisePrefs.SQLCalls.mmSQLLoadRHIOs)

        SQL(frmEnterprisePrefs.SQLCalls.mmSQLLoad)

        MMLoadLibraries()

        SQL(frmEnterprisePrefs.SQLCalls.mmSQLGetData)

        GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pCheck, "CHECK")

        Call ShowPrefRHIOListCheckMark()
        SetupTabs()
        MMSetupClientDefinedSpread()
        MMLoadClientDefined()
        MMSetupCCProcessingSpread()
        MMLoadCCProcessor()

        ' Once advanced simulation is on it cannot be switched off here: the box is locked and its
        ' dependent pricing controls are enabled. txtAlert also requires chkUseDefaultLib to be
        ' checked.
        If chkEnableAdvSim.Checked Then
            chkEnableAdvSim.Enabled = False
            cboDefPricingRegionLib.Enabled = True
            cboDefPricingRegionSelfPay.Enabled = True
            txtUserDefinedPrice1.Enabled = True
            txtUserDefinedPrice2.Enabled = True
            chkUseDefaultLib.Enabled = True
            If chkUseDefaultLib.Checked Then
                txtAlert.Enabled = True
            Else
                txtAlert.Enabled = False
            End If
            chkRequireEffLoc.Enabled = True
        Else
            chkEnableAdvSim.Enabled = True
            cboDefPricingRegionLib.Enabled = False
            cboDefPricingRegionSelfPay.Enabled = False
            txtUserDefinedPrice1.Enabled = False
            txtUserDefinedPrice2.Enabled = False
            chkUseDefaultLib.Enabled = False
            txtAlert.Enabled = False
            chkRequireEffLoc.Enabled = False
        End If

        ' When batch transactions are on but no value is entered, the label is shown in bold red;
        ' otherwise it gets the normal enabled colour and regular weight.
        If chkBatchTransaction.Checked Then
            If String.IsNullOrEmpty(txtBatchTransaction.Text) Then
                lblBatchTransaction.ForeColor = Color.Red
                lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Bold)
            Else
                lblBatchTransaction.ForeColor = Color.FromName(gcMisc.mmEnabledText)
                lblBatchTransaction.Font = New Font(lblBatchTransaction.Font, FontStyle.Regular)
            End If
        End If


        HelpFile = GalraNo.Epm.Components.Misc.HelpFileEnum.SystemSetup
        HelpTopic = GalraNo.Epm.Components.Misc.HelpTopicEnum.EnterprisePreferences

        gcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.READY_INIT)

        ' mbLoading is cleared before the RSM box is set, so that assignment can raise change
        ' events. mbDirty is then cleared at the end, so no load-time adjustment counts as a user
        ' edit.
        mbLoading = False

        ' The two RSM boxes are kept opposite: client-only checked means server/client unchecked,
        ' and the reverse.
        If chkRSMClientOnly.Checked Then
            chkRSMServerClient.Checked = False
        Else
            chkRSMServerClient.Checked = True
        End If

        mbDirty = False

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

#End Region

End Class
