' Holds the behaviour shared by every tab of the enterprise preferences form: setup of tabs and
' controls from licences, validation of the batch transaction field, the save prompt on close, and
' change handlers for controls on all tabs. Nearly every handler feeds one shared flag, mbDirty.
' FormClosing reads that flag to decide whether to ask about saving, and reads it again after
' calling cmdOK_Click to see whether the save cleared it. Handlers that test mbLoading first leave
' mbDirty alone while the form fills its controls. Other handlers keep dependent controls in step:
' each custom demographic text box controls its two require checkboxes, and the client-defined
' grid keeps its check pictures exclusive within a row.
Imports System.Math
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.WhoWhen


''' <summary>
''' Contains the code that is common to all enterprise tabs
''' </summary>
''' <remarks></remarks>
Partial Friend Class frmEnterprisePrefs
    Inherits NGEPMBaseForm

#Region "Form Level Variable Declarations"

#Region "Common to all Tabs"

#End Region

#End Region

#Region "Methods"

#Region "Common to all Tabs"

    ''' <summary>
    ''' Depending on the modules purchased what we see here may need to be changed.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub SetupTabs()

        ' Without the Security licence, the fifth tab page (index 4) is hidden. With it, the
        ' document storage frame is hidden and remote scanning can be switched on only when
        ' Imaging is also licensed. A checked remote scanning box disables cmdDrill. A disabled
        ' box makes ValidateData run, which refreshes the required-field picture on tab 0.
        With gcLicense
            If Not .ValidateLicense(GalraNo.Shared.Licensing.License.Product.Security) Then
                tabEntity.TabPages.Item(4).Visible = False
            Else
                fraDocStorage.Visible = False
                chkRemoteScanning.Enabled = .ValidateLicense(GalraNo.Shared.Licensing.License.Product.Imaging)
                If chkRemoteScanning.CheckState = System.Windows.Forms.CheckState.Checked Then
                    Me.cmdDrill.Enabled = False
                ElseIf Not chkRemoteScanning.Enabled Then
                    Call ValidateData(False)
                End If
            End If
        End With

        ' When the running product is Security itself, the first four pages are hidden and only
        ' the page at index 4 can be reached.
        If gcSecurity.ProductID = GalraNo.Shared.Licensing.License.Product.Security Then
            tabEntity.TabPages.Item(0).Visible = False 'General
            tabEntity.TabPages.Item(1).Visible = False 'Scheduling
            tabEntity.TabPages.Item(2).Visible = False 'Patient Registration
            tabEntity.TabPages.Item(3).Visible = False 'Charting
        End If

        ' Enable Alerts checkbox
        With gcLicense
            ' The alerts checkbox can be changed only with a Practice Management licence; its
            ' checked state stays as loaded.
            chkEnableAlerts.Enabled = .ValidateLicense(GalraNo.Shared.Licensing.License.Product.PracticeManagement)
        End With

        ' The UDS requirement boxes follow Display UDS. Entries 0 to 5, 8 and 9 of chkRequireUDS,
        ' plus the six tribal, family and veteran boxes, are enabled or disabled together. This
        ' method does not touch entries 6 and 7. Disabling does not uncheck these boxes, so their
        ' values are kept while Display UDS is off.
        If chkDisplayUDS.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkRequireUDS.Item(0).Enabled = True
            chkRequireUDS.Item(1).Enabled = True
            chkRequireUDS.Item(2).Enabled = True
            chkRequireUDS.Item(3).Enabled = True
            chkRequireUDS.Item(4).Enabled = True
            chkRequireUDS.Item(5).Enabled = True
            chkRequireUDS.Item(8).Enabled = True
            chkRequireUDS.Item(9).Enabled = True
            chkReqHOH.Enabled = True
            chkReqIHSEligStatus.Enabled = True
            chkReqTribalClassification.Enabled = True
            chkReqDecendancy.Enabled = True
            chkReqFamilyInfo.Enabled = True
            chkReqVeteranStatus.Enabled = True
        Else
            chkRequireUDS.Item(0).Enabled = False
            chkRequireUDS.Item(1).Enabled = False
            chkRequireUDS.Item(2).Enabled = False
            chkRequireUDS.Item(3).Enabled = False
            chkRequireUDS.Item(4).Enabled = False
            chkRequireUDS.Item(5).Enabled = False
            chkRequireUDS.Item(8).Enabled = False
            chkRequireUDS.Item(9).Enabled = False
            chkReqHOH.Enabled = False
            chkReqIHSEligStatus.Enabled = False
            chkReqTribalClassification.Enabled = False
            chkReqDecendancy.Enabled = False
            chkReqFamilyInfo.Enabled = False
            chkReqVeteranStatus.Enabled = False
        End If

        'PRIME-485
        If chkEnterpriseChartInd.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Once enterprise chart is on, its own checkbox is locked so it cannot be turned off
            ' from this form, and the default option becomes available. When enterprise chart is
            ' off, the default option is both disabled and cleared, so a default cannot be stored
            ' without the feature.
            chkEnterpriseChartInd.Enabled = False
            chkEnterpriseChartDefaultInd.Enabled = True
        Else
            chkEnterpriseChartDefaultInd.Enabled = False
            chkEnterpriseChartDefaultInd.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Enterprise case management is also locked once checked, which matches the warning in
        ' chkEntCaseMgmt_CheckedChanged that it cannot be undone. SetupTabs reads check states as
        ' they stand when it runs, so these locks reflect stored settings only if it is called
        ' after the settings are loaded.
        If Me.chkEntCaseMgmt.CheckState = System.Windows.Forms.CheckState.Checked Then
            Me.chkEntCaseMgmt.Enabled = False
        Else
            Me.chkEntCaseMgmt.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Returns True unless the batch transaction option is checked and gcMisc.ValidateForm rejects
    ''' the batch transaction text box; bFlag goes to ValidateForm by reference. On failure it puts
    ''' the required-field picture on tab 0, and on success it clears that picture, so the tab
    ''' header shows where the problem is. Example: with the option unchecked nothing is validated,
    ''' the result is True, and tab 0 keeps its picture.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean) As Boolean

        '**************************************************************************
        '** Function:           ValidateData
        '** Inputs:          bFlag [input/output ByRef Boolean] - Variable set
        '**                  to True or False depending on certain conditions 
        '**                  being met.
        '** Returns:            Boolean, either: TRUE if data is valid 
        '**                  or FALSE if data is not valid.
        '** Description:        This procedure will validate the data on the form
        '**              this is most usually required before the data 
        '**              can be saved via Save
        '***************************************************************************

        Dim tmpImage As System.Drawing.Image = New System.Drawing.Bitmap(1, 1)
        ' blankImage keeps a reference to the 1x1 placeholder. SetupImage takes tmpImage by
        ' reference, so if it swaps in the REQUIREDTAB picture, the placeholder can still be
        ' disposed.
        Dim blankImage As System.Drawing.Image = tmpImage
        Dim oldImage As System.Drawing.Image = Nothing
        ' Each array has two slots, but only index 1 is filled: the control to check and the label
        ' that names it. Slot 0 stays Nothing.
        Dim moObjects(1) As Object
        Dim msObjectNames(1) As Object
        Dim msMessage As String = String.Empty

        Call GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(tmpImage, "REQUIREDTAB")
        If Not blankImage Is tmpImage Then blankImage.Dispose()

        ValidateData = True

        If chkBatchTransaction.Checked = True Then
            moObjects(1) = txtBatchTransaction
            msObjectNames(1) = lblBatchTransaction
            ' The current tab picture is kept so it can be disposed after it is replaced, unless
            ' it is the same object as the new picture.
            oldImage = tabEntity.TabPicture(0)
            If Not gcMisc.ValidateForm(moObjects, msObjectNames, bFlag) Then
                tabEntity.TabPicture(0) = tmpImage
                ValidateData = False
            Else
                tabEntity.TabPicture(0) = Nothing
                If ValidateData Then
                    ValidateData = True
                End If
            End If
            If Not oldImage Is Nothing AndAlso Not oldImage Is tmpImage Then oldImage.Dispose()
            ' Both arrays are emptied after use, so they no longer refer to the text box or label.
            Array.Clear(moObjects, 0, moObjects.Length)
            Array.Clear(msObjectNames, 0, msObjectNames.Length)
        End If
        ' Once tmpImage is shown on tab 0, the tab holds it. In every other case, such as an
        ' unchecked batch option or a passed validation, it is disposed here.
        If Not tabEntity.TabPicture(0) Is tmpImage Then tmpImage.Dispose()
    End Function


    ''' <summary>
    ''' This code gets called when the users tries to close this form.
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    Private Sub frmEnterprisePrefs_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is a local copy that Finally writes back, so each Exit Sub path below still
        ' passes its decision to the closing form.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim lRet As Short
        Try
            If mbDirty Then
                ' The prompt appears only while mbDirty is set. Yes falls through to the save in
                ' cmdOK_Click. No exits and lets the form close without saving. Cancel keeps the
                ' form open.
                lRet = gcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, "")
                Select Case lRet
                    Case MsgBoxResult.Cancel
                        Cancel = True
                        Exit Sub
                    Case MsgBoxResult.No
                        Exit Sub
                End Select
                cmdOK_Click(cmdOk, New System.EventArgs())
                ' The save is judged by mbDirty alone. If cmdOK_Click left the flag set, the close
                ' is cancelled and the form stays open with the user's edits.
                If mbDirty Then
                    Cancel = True
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
            eventArgs.Cancel = Cancel
        End Try

    End Sub


    ''' <summary>
    ''' Clean up all those variables
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    Private Sub frmEnterprisePrefs_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Drops the form's reference to mcTrans and sets each slot of moTrans to Nothing once the
        ' form has closed. The array keeps its length.
        mcTrans = Nothing
        Array.Clear(moTrans, 0, moTrans.Length)
    End Sub


    ''' <summary>
    ''' Handlers in this group only record that something changed. A handler that tests mbLoading
    ''' first ignores values written while the form loads, so loading alone does not bring up the
    ''' save prompt on close.
    ''' </summary>
    Private Sub spnImageSize_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnImageSize.ValueChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub spnMaxDPI_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnMaxDPI.ValueChanged
        mbDirty = True
    End Sub

    Private Sub spnMaxOCRDocuments_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnMaxOCRDocuments.ValueChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub sspMaxResults_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sspMaxResults.ValueChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub
    Private Sub sspMaxScanningServices_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sspMaxScanningServices.ValueChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    ''' <summary>
    ''' When the tabs change, we need to select the tab priviously selected
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    Private Sub tabEntity_Switch(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXTabControl.TabSwitchEventArgs) Handles tabEntity.Switch
        ' eventArgs.newTab identifies the tab being switched to, and it is handed to SetTabOrder.
        Call SetTabOrder(eventArgs.newTab)
    End Sub

    Private Sub Text1_Change()

    End Sub

    Private Sub txt3MEditPayerID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txt3MEditPayerID.TextChanged
        If Not Me.mbLoading Then mbDirty = True

    End Sub

    Private Sub txtCD_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCD.Change
        ' txtCD is a control array. GetIndex maps the sender back to its position, and that
        ' position also indexes the matching chkCDReqAlways and chkCDReqChart boxes. Calling
        ' txtCD_Leave here applies the require-checkbox rules on every change instead of waiting
        ' for focus to leave.
        Dim Index As Short = txtCD.GetIndex(eventSender)
        mbDirty = True
        Call txtCD_Leave(txtCD.Item(Index), New System.EventArgs())
    End Sub

    Private Sub txtContractSub1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContractSub1.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtContractSub2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtContractSub2.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtImpersonateDomain_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtImpersonateDomain.TextChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub txtImpersonatePassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtImpersonatePassword.TextChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True

    End Sub

    Private Sub txtImpersonateUserName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtImpersonateUserName.TextChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True

    End Sub


    Private Sub txtAppName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAppName.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Keeps the two require options of a custom demographic field consistent with its text. A
    ''' blank or all-space entry disables and clears both. Otherwise both are enabled and then made
    ''' exclusive: a checked Always clears and disables Chart; failing that, a checked Chart clears
    ''' and disables Always; if neither is checked, both stay enabled. Example: text Hobby with both
    ''' boxes checked leaves Always checked and Chart unchecked and greyed. Enabled is given 0 and
    ''' 1, which Visual Basic converts to False and True.
    ''' </summary>
    Private Sub txtCD_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCD.Leave
        Dim Index As Short = txtCD.GetIndex(eventSender)

        If Trim(txtCD.Item(Index).Text) = vbNullString Then
            chkCDReqAlways.Item(Index).Enabled = 0
            chkCDReqChart.Item(Index).Enabled = 0
            chkCDReqAlways.Item(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkCDReqChart.Item(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkCDReqAlways.Item(Index).Enabled = 1
            chkCDReqChart.Item(Index).Enabled = 1
            If chkCDReqAlways.Item(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
                chkCDReqChart.Item(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkCDReqChart.Item(Index).Enabled = 0
            ElseIf chkCDReqChart.Item(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
                chkCDReqAlways.Item(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
                chkCDReqAlways.Item(Index).Enabled = 0
            End If
        End If
    End Sub

    Private Sub txtFileName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileName.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtLocationMstr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLocationMstr.Change
        mbDirty = True
    End Sub

    Private Sub txtProvSub1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvSub1.Change
        mbDirty = True
    End Sub

    Private Sub txtProvSub2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvSub2.Change
        mbDirty = True
    End Sub

    Private Sub txtRVU1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU3_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU4_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU5_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU6_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU7_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtRVU8_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        mbDirty = True
    End Sub
    Private Sub txtSelfPay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSelfPay.TextChanged
        If Not Me.mbLoading Then
            mbDirty = True

            ' Capitalisation happens only for user edits, in the same branch as the dirty flag, so
            ' loaded values are shown exactly as stored.
            gcEventSettings.CapitalizeFirstCharacter(txtSelfPay)
        End If
    End Sub


    Private Sub txtLocSub1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLocSub1.Change
        mbDirty = True
    End Sub

    Private Sub txtLocSub2_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLocSub2.Change
        mbDirty = True
    End Sub

    Private Sub txtPayerSub1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPayerSub1.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtPayerSub2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPayerSub2.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtDiagSub1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiagSub1.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtDiagSub2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDiagSub2.TextChanged
        mbDirty = True
    End Sub

    Private Sub txtStoragePath_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStoragePath.TextChanged
        mbDirty = True
    End Sub
    Private Sub chkChurchRequired_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkLanguageRequired_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub
    Private Sub chkRaceRequired_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub


    Private Sub chkReligionRequired_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub
    ''' <summary>
    ''' Turns a check value into a stored Y or N flag. Only 1 gives Y. Zero, 2 (the indeterminate
    ''' check state) and any other number give N.
    ''' </summary>
    Private Function GetCheckValueAsChar(ByRef iValue As Short) As String
        If iValue = 1 Then
            Return "Y"
        End If
        Return "N"
    End Function

    ''' <summary>
    ''' Splitting on the caret gives fourteen single characters: / \ [ ] : | &lt; &gt; + = ; , ? *.
    ''' The first character in that list that occurs anywhere in sText is returned, so the list
    ''' order decides which one is reported, not the position in the text. Example: a*b:c returns
    ''' the colon, because the colon is tested before the asterisk. With no match the function
    ''' returns Nothing, its default value.
    ''' </summary>
    Private Function CheckValidChars(ByVal sText As String) As String
        Dim i As Short
        Dim aInvalid() As String
        Const ForbiddenString As String = "/^\^[^]^:^|^<^>^+^=^;^,^?^*"

        ' Any runtime error is reported through gcMisc.MMErrorMsg, with the form's type name and
        ' the method name. Control then jumps to Check5, so the array is still erased.
        On Error GoTo CheckValidChars_Error

        aInvalid = Split(ForbiddenString, "^")

        For i = 0 To UBound(aInvalid)
            If InStr(1, sText, aInvalid(i)) > 0 Then
                CheckValidChars = aInvalid(i)
                Exit For
            End If
        Next

' Check5 is the shared exit for both the normal path and the error path.
Check5:
        Erase aInvalid

        Exit Function

CheckValidChars_Error:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CheckValidChars")
        GoTo Check5
    End Function


    Private Sub txtReasonCodeSub1_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReasonCodeSub1.Change
        mbDirty = True
    End Sub


    Private Sub txtReasonCodeSub2_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReasonCodeSub2.Change
        mbDirty = True
    End Sub

    Private Sub MoveWatermarkFrame()
        ' With remote scanning off, the watermark frame moves up into the remote scanning frame's
        ' place. With it on, the frame gets a fixed top below that frame.
        If chkRemoteScanning.Checked = False Then

            fraWatermarkOptions.Top = fraRemoteScanning.Top

        Else
            'Closest match to align under Remote Scanning box
            fraWatermarkOptions.Top = 161
        End If
    End Sub

    Private Sub chkPrintWatermark_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrintWatermark.CheckedChanged
        If Not Me.mbLoading Then mbDirty = True
    End Sub


    Private Sub txtWatermark_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWatermark.TextChanged
        If Not Me.mbLoading Then mbDirty = True
    End Sub

    Private Sub cboWatermarkOrientation_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWatermarkOrientation.Change
        ' A typed change goes through the click handler, so a typed change and a click get the
        ' same UseObject call and dirty marking.
        Call cboWatermarkOrientation_ClickEvent(cboWatermarkOrientation, New System.EventArgs())
    End Sub

    Private Sub cboWatermarkOrientation_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWatermarkOrientation.ClickEvent
        gcEventSettings.UseObject(cboWatermarkOrientation, GalraNo.Epm.Components.EventSettings.EventAction.UseClick, Nothing)
        If Not Me.mbLoading Then mbDirty = True

    End Sub

    Private Sub cboWatermarkOrientation_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboWatermarkOrientation.KeyDownEvent
        ' Key presses are passed to gcEventSettings as a key-down use. They do not mark the form
        ' as changed.
        gcEventSettings.UseObject(cboWatermarkOrientation, GalraNo.Epm.Components.EventSettings.EventAction.UseKeyDown, Nothing)
    End Sub


    Private Sub chkReqCommCode_CheckedStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqCommCode.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub sspFontSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sspFontSize.ValueChanged
        If Not Me.mbLoading Then mbDirty = True
    End Sub

    Private Sub chkShowDur_CheckedStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowDur.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkAllowDemogExEdit_CheckedStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllowDemogExEdit.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkEntCaseMgmt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEntCaseMgmt.CheckedChanged
        ' Turning enterprise case management on asks for confirmation, and No sets the box back to
        ' Unchecked. mbDirty is set after either answer. If the revert raises CheckedChanged
        ' again, that nested call sees Unchecked, skips the prompt and only sets mbDirty. No
        ' prompt appears when the box is turned off. Once it is checked, SetupTabs disables it.
        If Not Me.mbLoading Then
            If Me.chkEntCaseMgmt.CheckState = System.Windows.Forms.CheckState.Checked Then
                If MsgBoxResult.No = gcMisc.ShowMessageBox("Enterprise Case cannot be undone once it is turned on.  Are you sure you want to enable this feature?",
                  MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "") Then
                    Me.chkEntCaseMgmt.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
            End If
            mbDirty = True
        End If
    End Sub

    Private Sub txtEMPIUrl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    ''' <summary>
    ''' These requirement boxes are among those SetupTabs enables only while Display UDS is checked,
    ''' so changes to them arrive only in that state.
    ''' </summary>
    Private Sub chkReqHOH_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqHOH.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkReqIHSEligStatus_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqIHSEligStatus.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkReqTribalClassification_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqTribalClassification.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkReqDecendancy_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqDecendancy.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkReqFamilyInfo_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqFamilyInfo.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkReqVeteranStatuso_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqVeteranStatus.CheckStateChanged
        If Me.mbLoading Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub txtWebServiceUrl_Change(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.mbLoading Then Exit Sub
        Me.mbDirty = True

    End Sub

    ''' <summary>
    ''' Limits each cell of the client-defined grid to 30 characters during editing. Example: typing
    ''' a 31st character cuts the text back to its first 30, writes it to the cell, and sends the
    ''' End key so the caret sits after the last kept character. An empty cell has length 0 and is
    ''' left alone.
    ''' </summary>
    Private Sub sprClientDefined_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprClientDefined.CellEditChange
        Dim vValue As Object = Nothing
        If Not mbLoading Then
            mbDirty = True
            With sprClientDefined
                .GetText(col, row, vValue)
                If Len(vValue) > 30 Then
                    vValue = Strings.Left(CStr(vValue), 30)
                    .SetText(col, row, CStr(vValue))
                    System.Windows.Forms.SendKeys.Send("{end}")
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same rule as sprClientDefined_CellEditChange, but the insurance grid allows 250 characters
    ''' per cell.
    ''' </summary>
    Private Sub sprInsuranceClientDef_CellEditChange(ByVal col As Integer, ByVal row As Integer) Handles sprInsuranceClientDef.CellEditChange
        Dim vValue As Object = Nothing
        If Not mbLoading Then
            mbDirty = True
            With sprInsuranceClientDef
                .GetText(col, row, vValue)
                If Len(vValue) > 250 Then
                    vValue = Strings.Left(CStr(vValue), 250)
                    .SetText(col, row, CStr(vValue))
                    System.Windows.Forms.SendKeys.Send("{end}")
                End If
            End With
        End If
    End Sub


    ''' <summary>
    ''' Toggles check pictures in columns 2 to 5 of the client-defined grid; a picture means checked
    ''' and Nothing means unchecked. Clicks in column 0 or 1 change nothing, and neither does any
    ''' click on header row 0. The spread works through a current cell: setting .Col and .Row picks
    ''' the cell that TypePictPicture, BackColor, Text and Lock then read or write. That is why each
    ''' step below moves the cursor before touching a cell.
    ''' </summary>
    Private Sub sprClientDefined_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprClientDefined.ClickEvent
        Dim _lCol, _lRow As Integer
        Dim varText As Object = Nothing
        _lRow = eventArgs.Row : _lCol = eventArgs.Col
        If _lCol > 1 Then
            If _lRow = 0 Then Exit Sub
            If Not mbLoading Then
                mbDirty = True

                With Me.sprClientDefined
                    Select Case _lCol
                        Case 2 'Document Imaging
                            .Col = 2
                            .Row = _lRow
                            .Col = _lCol
                            .Row = _lRow
                            ' Imaging can be checked only when the row's name in column 1 is
                            ' filled in. In rows 1 to 14, checking it also clears Charting in
                            ' column 3, so those rows hold at most one of the two. Clicking a
                            ' checked cell clears both columns. Example: in row 3 with Charting
                            ' checked, a click on column 2 checks column 2 and clears column 3.
                            If .TypePictPicture Is Nothing Then
                                .Col = 1
                                If .Text <> vbNullString Then
                                    .Col = 2
                                    .TypePictPicture = Me.imgCheck.Image
                                    .Row = _lRow
                                    .BackColor = System.Drawing.Color.White
                                    .TypePictPicture = Me.imgCheck.Image
                                    If _lRow <= 14 Then
                                        .Col = 3
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Nothing
                                    End If
                                End If
                            Else
                                .TypePictPicture = Nothing
                                .Col = 2
                                .Row = _lRow
                                .TypePictPicture = Nothing
                                .Col = 3
                                .Row = _lRow
                                .TypePictPicture = Nothing
                            End If
                        Case 3 'Charting
                            .Col = 3
                            .Row = _lRow
                            .Col = _lCol
                            .Row = _lRow
                            ' Charting can be checked only for named rows 1 to 14, so a click
                            ' never checks it in rows from 15 on. Checking it clears Imaging in
                            ' column 2, and clicking a checked cell clears both columns.
                            If .TypePictPicture Is Nothing Then
                                .Col = 1
                                If .Text <> vbNullString Then
                                    If _lRow <= 14 Then
                                        .Col = 3
                                        .TypePictPicture = Me.imgCheck.Image
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Me.imgCheck.Image
                                        .Col = 2
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Nothing
                                    End If
                                End If
                            Else
                                .TypePictPicture = Nothing
                                .Col = 2
                                .Row = _lRow
                                .TypePictPicture = Nothing
                                .Col = 3
                                .Row = _lRow
                                .TypePictPicture = Nothing
                            End If
                        Case 4 'Used On UDS Report
                            ' Only rows 15 and 19 take the UDS report column. If it is empty, a
                            ' click checks column 4 and, with Display UDS on, clears column 5. If
                            ' it is checked and Display UDS is on, the check moves to column 5. If
                            ' it is checked and Display UDS is off, the click leaves it checked.
                            ' Any other row has column 4 cleared.
                            If _lRow = 15 Or _lRow = 19 Then
                                .Col = 4
                                If .TypePictPicture Is Nothing Then
                                    .TypePictPicture = Me.imgCheck.Image
                                    .Row = _lRow
                                    .BackColor = System.Drawing.Color.White
                                    .TypePictPicture = Me.imgCheck.Image
                                    If chkDisplayUDS.CheckState = System.Windows.Forms.CheckState.Checked Then
                                        .Col = 5
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Nothing
                                    End If
                                Else
                                    If chkDisplayUDS.CheckState = System.Windows.Forms.CheckState.Checked Then
                                        .Col = 4
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Nothing
                                        .Col = 5
                                        .TypePictPicture = Me.imgCheck.Image
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Me.imgCheck.Image
                                    End If
                                End If
                            Else
                                .Col = 4
                                .Row = _lRow
                                .TypePictPicture = Nothing
                            End If
                        Case 5 'Custom Fields
                            ' With Display UDS on, rows 15 and 19 swap the check between columns 5
                            ' and 4, so one of them stays checked. Example: in row 15 with column
                            ' 5 empty, a click checks column 5 and clears column 4; a second click
                            ' clears column 5 and checks column 4. Other rows have column 5
                            ' cleared.
                            If chkDisplayUDS.CheckState = System.Windows.Forms.CheckState.Checked Then
                                If _lRow = 15 Or _lRow = 19 Then
                                    .Col = 5
                                    If .TypePictPicture Is Nothing Then
                                        .TypePictPicture = Me.imgCheck.Image
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Me.imgCheck.Image
                                        .Col = 4
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Nothing
                                    Else
                                        .Col = 5
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Nothing
                                        .Col = 4
                                        .TypePictPicture = Me.imgCheck.Image
                                        .Row = _lRow
                                        .BackColor = System.Drawing.Color.White
                                        .TypePictPicture = Me.imgCheck.Image
                                    End If
                                Else
                                    .TypePictPicture = Nothing
                                    .Col = 5
                                    .Row = _lRow
                                    .TypePictPicture = Nothing
                                End If
                            Else
                                ' With Display UDS off, the custom fields cell is greyed with the
                                ' disabled background, cleared and locked against further editing.
                                .Col = 5
                                .Row = _lRow
                                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                                .TypePictPicture = Nothing
                                .Lock = True
                            End If
                    End Select
                End With
            End If
            ' Every click in columns 2 to 5 on a data row ends here, whether or not a picture
            ' changed, and mbDirty stays set unless the form is loading.
            Exit Sub
        End If


    End Sub

    Private Sub sprInsuranceClientDef_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprInsuranceClientDef.Leave
        ' The arguments are built from sprClientDefined's active column and row. They are passed
        ' to sprClientDefined_LeaveCell with the insurance grid as sender.
        Dim args As New GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs
        args.Col = Me.sprClientDefined.ActiveCol
        args.Row = Me.sprClientDefined.ActiveRow
        Call sprClientDefined_LeaveCell(sender, args)
    End Sub

    Private Sub sprClientDefined_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprClientDefined.Leave
        ' Leaving the grid reruns the leave-cell rules for its active cell, so a name edited in
        ' column 1 is applied to columns 2 to 5 even when focus moves to another control.
        Dim args As New GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs
        args.Col = Me.sprClientDefined.ActiveCol
        args.Row = Me.sprClientDefined.ActiveRow
        Call sprClientDefined_LeaveCell(sender, args)
    End Sub

    ''' <summary>
    ''' Only the name column drives this handler; leaving any column after column 1 exits at once.
    ''' An empty name clears the pictures in columns 2 to 5 and greys those cells. Together with the
    ''' name check in ClickEvent, this keeps an unnamed row from holding options. A filled name
    ''' gives column 2 the enabled colour again, and column 3 as well for rows up to 14. Columns 4
    ''' and 5 are not recoloured here.
    ''' </summary>
    Private Sub sprClientDefined_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs) Handles sprClientDefined.LeaveCell
        Dim lCol As Integer = eventArgs.Col
        Dim lRow As Integer = eventArgs.Row
        Dim varText As Object = Nothing
        If lCol > 1 Then Exit Sub
        If Not mbLoading Then

            mbDirty = True
            With Me.sprClientDefined
                .GetText(lCol, lRow, varText)
                If varText = Nothing Then
                    .Col = 2
                    .Row = lRow
                    If Not .TypePictPicture Is Nothing Then
                        .TypePictPicture = Nothing
                    End If
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    .Col = 3
                    .Row = lRow
                    If Not .TypePictPicture Is Nothing Then
                        .TypePictPicture = Nothing
                    End If
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    ' Row is still lRow from the column 3 step, so columns 4 and 5 act on the same
                    ' row.
                    .Col = 4
                    If Not .TypePictPicture Is Nothing Then
                        .TypePictPicture = Nothing
                    End If
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    .Col = 5
                    If Not .TypePictPicture Is Nothing Then
                        .TypePictPicture = Nothing
                    End If
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                Else
                    .Col = 2
                    .Row = lRow
                    .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                    ' .Row was just set to lRow, so this tests the row being left, with the same
                    ' limit of 14 that ClickEvent uses for Charting.
                    If .Row <= 14 Then
                        .Col = 3
                        .Row = lRow
                        .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                    End If
                End If
            End With
        End If


    End Sub
    Private Sub _lblLocMstr_2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _lblLocMstr_2.Click
    End Sub

    ''' <summary>
    ''' Unlike the other handlers this one is Public. Like them, it marks the form as changed only
    ''' when the form is not loading.
    ''' </summary>
    Public Sub txtLockInterval_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLockInterval.TextChanged
        If Me.mbLoading Then Exit Sub
        Me.mbDirty = True
    End Sub

#End Region

#End Region

End Class
