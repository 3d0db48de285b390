' Shuts down the insurance form in two stages. FormClosing decides whether the close may go ahead:
' it saves grid column layouts, runs the zip field's unload check, asks whether to save dirty data
' and runs the OK logic. On the save path it then unhooks and disposes the controls through
' ReleaseControlsFromMemory. FormClosed runs afterwards and disposes the list wrappers, images,
' browse control and child fonts, and resets the module fields. The shared mbDirty, msStatus and
' column-dirty flags tie the two stages to the rest of the class.
Imports System.Runtime.InteropServices
Imports ImageGear.Formats.Common
Imports ImageGear.Core
Imports ImageGear.Windows.Forms
Imports ImageGear.Utilities
Imports GalraNo.Epm.Components.Misc
Imports ImageGear.Formats.Fax
Imports ImageGear.Formats

Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    '**********************************************************************************
    ' FormClosing
    '
    ' Description:  Used to test if data is dirty and insures that the sort column is
    '       correctly set on unload of the form.
    ' Parameters:   eventSender   As System.Object -
    '               eventArgs   As System.Windows.Forms.FormClosingEventArgs - provides a cancel parameter
    '
    ' Returns:
    '
    ' Modification history:
    '
    ' Date      By      Reason
    ' 08/31/2005        Document
    '**********************************************************************************
    '**********************************************************************************
    Private Sub frmAMIns_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel starts from the incoming value and is only ever set to True here, so a cancel
        ' requested earlier is kept; the Finally block writes it back on every exit path.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim liResult As Short
        Try
            ' The eligibility grid layout is saved before any prompt, so it persists even when the
            ' close is later cancelled or the user discards changes.
            If mbColumnPreferencesDirty Then
                mclstElig.SaveColumnOrder(Me.Name) 'column order or width changed, need to save
            End If
            ' A close reason of None is treated as a close started from code rather than by the
            ' user or Windows, and only that case runs the zip field's QueryUnload and the focus
            ' check below.
            If UnloadMode = System.Windows.Forms.CloseReason.None Then 'if called through the Unload statement
                mcZip.QueryUnload()
                If cmdCancel.Visible Then
                    cmdCancel.Focus()
                    ' DoEvents pumps pending messages so the focus move to cmdCancel is processed
                    ' before the close logic continues.
                    System.Windows.Forms.Application.DoEvents()
                Else
                    mcMisc.ShowMessageBox("An unexpected event has occurred." & vbCrLf & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical, "")
                    ' Exit Sub still passes through Finally, so this True reaches eventArgs.Cancel
                    ' and the form stays open.
                    Cancel = True
                    Exit Sub
                End If
            End If

            If UnloadMode = System.Windows.Forms.CloseReason.None Then
                ' The status string "3006" is set for code-started closes; the No answer below
                ' stores the same value.
                msStatus = CStr(3006)
            End If

            If (mbDirty = True) Then
                ' Only Cancel and No are tested; any other result falls through to the save path.
                liResult = mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
                If liResult = MsgBoxResult.Cancel Then
                    Cancel = True
                    ' When the zip field had focus, focus goes back to it so the user can carry on
                    ' editing there.
                    If mcZip.ZipFocus Then mcZip.SetFocus()
                    Exit Sub
                ElseIf liResult = MsgBoxResult.No Then
                    msStatus = CStr(3006)
                    Exit Sub
                End If
                'save and exit
                If mcZip.ZipFocus Then
                    'If zip job
                    If mcZip.ProcessZip() Then
                        ' The zip entry must be processed successfully before the OK logic runs; a
                        ' failure on the else branch cancels the close without saving.
                        Call cmdOK_Click(cmdOK, New System.EventArgs())
                        'if still dirty, there was a crash
                        'or the unload was called by ok processing
                        If mbDirty Then
                            ' mbDirty still being True after cmdOK_Click means the save did not
                            ' complete, so the close is cancelled to keep the unsaved data on
                            ' screen.
                            Cancel = True
                            Exit Sub
                        End If
                    Else
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    ' Without zip focus the OK logic runs directly, with the same dirty check
                    ' afterwards.
                    Call cmdOK_Click(cmdOK, New System.EventArgs())
                    'if still dirty, there was a crash
                    'or the unload was called by ok processing
                    If mbDirty Then
                        Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            'save column preferences
            If mbColumnEligibilityBenefitDirty Then
                ' This layout is saved only on the paths that reach here: no dirty data, or a
                ' completed save.
                mclstEligibilityBenefit.SaveColumnOrder(Me.Name) 'column order or width changed, need to save
            End If

            'save column preferences
            If mbColumnFinancialInfoDirty Then
                mclstFinancialInfo.SaveColumnOrder(Me.Name) 'column order or width changed, need to save
            End If

            'save the name of the payer for the create event
            msPayerName = txtPlanName.Text
            ' The payer name on the previous line must be read before this call disposes
            ' txtPlanName.
            ReleaseControlsFromMemory()
        Catch ex As Exception
            ' Rethrowing still runs Finally, so any cancel already decided is applied.
            Throw ex
        Finally
            ' Copying the local flag back in Finally makes every Exit Sub above apply its cancel
            ' decision.
            eventArgs.Cancel = Cancel
        End Try
    End Sub
    '**********************************************************************************
    ' ReleaseControlsFromMemory
    '
    ' Description:  Unhooks the control events and disposes the controls.
    '
    ' Modification history:
    '
    ' Date      By      Reason
    ' 08/09/2005        Document
    '**********************************************************************************
    '**********************************************************************************
    Private Sub ReleaseControlsFromMemory()
        ' Handlers are detached before any control is disposed below, so the form's methods stay
        ' out of the control teardown.
        RemoveHandler lstCoPays.ColumnSize, AddressOf lstCoPays_ColumnSize
        RemoveHandler lstEligibility.ColumnSize, AddressOf lstEligibility_ColumnSize
        RemoveHandler lstInsCards.ColumnSize, AddressOf lstInsCards_ColumnSize
        RemoveHandler lstCoPays.ColumnsReordered, AddressOf lstCoPays_ColumnsReordered
        RemoveHandler lstEligibility.ColumnsReordered, AddressOf lstEligibility_ColumnsReordered
        RemoveHandler lstEligibilityBenefit.ColumnsReordered, AddressOf lstEligibilityBenefit_ColumnsReordered
        RemoveHandler lstFinancialInfo.ColumnsReordered, AddressOf lstFinancialInfo_ColumnsReordered
        RemoveHandler lstInsCards.ColumnsReordered, AddressOf lstInsCards_ColumnsReordered
        RemoveHandler lstEligibility.ItemClick, AddressOf lstEligibility_ItemClick
        RemoveHandler lstInsCards.ItemClick, AddressOf lstInsCards_ItemClick
        RemoveHandler lstAuths.ItemDblClick, AddressOf lstAuths_ItemDblClick
        RemoveHandler lstCoPays.ItemDblClick, AddressOf lstCoPays_ItemDblClick
        RemoveHandler lstEligibility.ItemDblClick, AddressOf lstEligibility_ItemDblClick
        RemoveHandler lstEligibilityBenefit.ItemDblClick, AddressOf lstEligibilityBenefit_ItemDblClick
        RemoveHandler lstExternal.ItemDblClick, AddressOf lstExternal_ItemDblClick
        RemoveHandler lstFinancialInfo.ItemDblClick, AddressOf lstFinancialInfo_ItemDblClick
        RemoveHandler lstInsCards.ItemDblClick, AddressOf lstInsCards_ItemDblClick
        RemoveHandler lstRefs.ItemDblClick, AddressOf lstRefs_ItemDblClick
        RemoveHandler lstAuths.MouseUp, AddressOf lstAuths_MouseUp
        RemoveHandler lstCoPays.MouseUp, AddressOf lstCoPays_MouseUp
        RemoveHandler lstEligibility.MouseUp, AddressOf lstEligibility_MouseUp
        RemoveHandler lstEligibilityBenefit.MouseUp, AddressOf lstEligibilityBenefit_MouseUp
        RemoveHandler lstExternal.MouseUp, AddressOf lstExternal_MouseUp
        RemoveHandler lstFinancialInfo.MouseUp, AddressOf lstFinancialInfo_MouseUp
        RemoveHandler lstInsCards.MouseUp, AddressOf lstInsCards_MouseUp
        RemoveHandler lstRefs.MouseUp, AddressOf lstRefs_MouseUp
        ' These custom buttons raise ClickEvent, while cmdOK and cmdCancel use the standard Click
        ' event.
        RemoveHandler cmdMenu.ClickEvent, AddressOf cmdMenu_ClickEvent
        RemoveHandler cmdPromote.ClickEvent, AddressOf cmdPromote_ClickEvent
        RemoveHandler cmdDemote.ClickEvent, AddressOf cmdDemote_ClickEvent
        RemoveHandler cmdDrill.ClickEvent, AddressOf cmdDrill_ClickEvent
        RemoveHandler cmdOK.Click, AddressOf cmdOK_Click
        RemoveHandler cmdCancel.Click, AddressOf cmdCancel_Click
        ' Both card image controls share one MouseDown handler, so both removals are needed to
        ' release it fully.
        RemoveHandler pvInsCard1.MouseDown, AddressOf pvInsCard_MouseDown
        RemoveHandler pvInsCard2.MouseDown, AddressOf pvInsCard_MouseDown
        RemoveHandler cboSigSource.ClickEvent, AddressOf cboSigSource_ClickEvent
        RemoveHandler cboEncounterCopayAmt.ClickEvent, AddressOf cboEncounterCopayAmt_ClickEvent
        RemoveHandler cboOverridePatCopay.ClickEvent, AddressOf cboOverridePatCopay_ClickEvent
        RemoveHandler cboCopay.ClickEvent, AddressOf cboCopay_ClickEvent
        RemoveHandler cboPracCopayAmt.ClickEvent, AddressOf cboPracCopayAmt_ClickEvent
        RemoveHandler cboMSP.ClickEvent, AddressOf cboMSP_ClickEvent
        RemoveHandler cboCoverage.ClickEvent, AddressOf cboCoverage_ClickEvent
        ' The address fields are wired to handlers with a 1 suffix; the names must match those
        ' used when the handlers were added, or RemoveHandler leaves them attached.
        RemoveHandler txtZip.Change, AddressOf txtZip_Change1
        RemoveHandler txtCity.Change, AddressOf txtCity_Change1
        RemoveHandler txtAddress2.Change, AddressOf txtAddress2_Change1
        RemoveHandler txtAddress1.Change, AddressOf txtAddress1_Change1
        ' txtBCBSPlanCode and txtNote are hooked through TextChanged rather than the Change event
        ' the other text fields use.
        RemoveHandler txtBCBSPlanCode.TextChanged, AddressOf txtBCBSPlanCode_Change
        RemoveHandler txtContact_First.Change, AddressOf txtContact_First_Change
        RemoveHandler txtContact_Last.Change, AddressOf txtContact_Last_Change
        RemoveHandler txtContact_Middle.Change, AddressOf txtContact_Middle_Change
        RemoveHandler txtContactExt.Change, AddressOf txtContactExt_Change
        RemoveHandler txtContactFax.Change, AddressOf txtContactFax_Change
        RemoveHandler txtContactPhone.Change, AddressOf txtContactPhone_Change
        RemoveHandler txtCoPay.Change, AddressOf txtCoPay_Change
        RemoveHandler txtDeductible.Change, AddressOf txtDeductible_Change
        RemoveHandler txtEffDate.Change, AddressOf txtEffDate_Change
        RemoveHandler txtExpDate.Change, AddressOf txtExpDate_Change
        RemoveHandler txtGroupName.Change, AddressOf txtGroupName_Change
        RemoveHandler txtGroupNbr.Change, AddressOf txtGroupNbr_Change
        RemoveHandler txtMAID.Change, AddressOf txtMAID_Change
        RemoveHandler txtMediGap.Change, AddressOf txtMediGap_Change
        RemoveHandler txtNote.TextChanged, AddressOf txtNote_TextChanged
        RemoveHandler txtOverridePatCopay.Change, AddressOf txtOverridePatCopay_Change
        RemoveHandler txtInsCardName.Change, AddressOf txtInsCardName_Change
        RemoveHandler txtPracDeductible.Change, AddressOf txtPracDeductible_Change
        RemoveHandler txtPracCoPay.Change, AddressOf txtPracCoPay_Change
        RemoveHandler txtTPLcode.Change, AddressOf txtTPLcode_Change
        RemoveHandler txtPracCopayPercent.Change, AddressOf txtPracCopayPercent_Change
        RemoveHandler txtPolicyNbr.Change, AddressOf txtPolicyNbr_Change
        RemoveHandler txtPlanNbr.Change, AddressOf txtPlanNbr_Change
        RemoveHandler txtPlanName.Change, AddressOf txtPlanName_Change
        RemoveHandler txtOverridePolNbr.Change, AddressOf txtOverridePolNbr_Change
        RemoveHandler txtEncounterCopayAmt.Change, AddressOf txtEncounterCopayAmt_Change
        RemoveHandler tabIns.Switch, AddressOf tabIns_Switch
        ' Disposal follows only after all handlers are removed; the same controls are disposed,
        ' plus tabIns at the end.
        lstAuths.Dispose()
        lstCoPays.Dispose()
        lstEligibility.Dispose()
        lstEligibilityBenefit.Dispose()
        lstExternal.Dispose()
        lstFinancialInfo.Dispose()
        lstInsCards.Dispose()
        lstRefs.Dispose()
        cmdMenu.Dispose()
        pvInsCard1.Dispose()
        pvInsCard2.Dispose()
        cmdPromote.Dispose()
        cmdDemote.Dispose()
        cmdDrill.Dispose()
        cmdOK.Dispose()
        cmdCancel.Dispose()
        cboSigSource.Dispose()
        cboEncounterCopayAmt.Dispose()
        cboOverridePatCopay.Dispose()
        cboCopay.Dispose()
        cboPracCopayAmt.Dispose()
        cboMSP.Dispose()
        cboCoverage.Dispose()
        txtZip.Dispose()
        txtCity.Dispose()
        txtAddress2.Dispose()
        txtAddress1.Dispose()
        txtBCBSPlanCode.Dispose()
        txtContact_First.Dispose()
        txtContact_Last.Dispose()
        txtContact_Middle.Dispose()
        txtContactExt.Dispose()
        txtContactFax.Dispose()
        txtContactPhone.Dispose()
        txtCoPay.Dispose()
        txtDeductible.Dispose()
        txtEffDate.Dispose()
        txtExpDate.Dispose()
        txtGroupName.Dispose()
        txtGroupNbr.Dispose()
        txtMAID.Dispose()
        txtMediGap.Dispose()
        txtNote.Dispose()
        txtOverridePatCopay.Dispose()
        txtInsCardName.Dispose()
        txtPracDeductible.Dispose()
        txtPracCoPay.Dispose()
        txtTPLcode.Dispose()
        txtPracCopayPercent.Dispose()
        txtPolicyNbr.Dispose()
        txtPlanNbr.Dispose()
        txtPlanName.Dispose()
        txtOverridePolNbr.Dispose()
        txtEncounterCopayAmt.Dispose()
        tabIns.Dispose()
    End Sub
    '**********************************************************************************
    ' frmAMIns_FormClosed
    '
    ' Description:  Releases the form's lists, images and fonts.
    '
    ' Parameters:   eventSender   As System.Object -
    '               eventArgs   As System.Windows.Forms.FormClosedEventArgs
    '
    ' Modification history:
    '
    ' Date      By      Reason
    ' 03/14/2007        Document
    '**********************************************************************************
    '**********************************************************************************
    Private Sub frmAMIns_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Clearing the module fields drops references held by the closed form; the Boolean and
        ' numeric fields set to Nothing become False or zero.
        msEmpID = Nothing
        msEmpName = Nothing
        msImage1 = Nothing
        msImage1ID = Nothing
        msImage2 = Nothing
        msImage2ID = Nothing
        mbPresaveNewIns = Nothing
        mcZip = Nothing

        ' Each list wrapper is disposed and then set to Nothing; a wrapper that is already Nothing
        ' here raises NullReferenceException.
        mclstAuths.Dispose()
        mclstAuths = Nothing

        mclstRefs.Dispose()
        mclstRefs = Nothing

        mclstElig.Dispose()
        mclstElig = Nothing

        mcTrans = Nothing

        mclstExternal.Dispose()
        mclstExternal = Nothing

        mclstInsCards.Dispose()
        mclstInsCards = Nothing

        ' Array.Clear resets every element of moTrans to its default but keeps the array itself,
        ' so moTrans must not be Nothing.
        System.Array.Clear(moTrans, 0, moTrans.Length)

        ' brwPayer is disposed but, unlike the wrappers, its reference is kept.
        brwPayer.Dispose()

        mbEncounterInd = Nothing
        ' The mode is reset to the explicit undefined value of InsListMode rather than to Nothing.
        meMode = InsListMode.ngModeUndefined
        msCOB = Nothing
        mbPatientPolicyNbrExists = Nothing
        msPatientPersonID = Nothing
        mbPractLevelInsContract = Nothing
        mbPayerMstrCopayPercentInd = Nothing

        ' The small leaf and sort arrow images are disposed and released like the list wrappers.
        pLeafSmall.Dispose()
        pLeafSmall = Nothing

        pSortAsc.Dispose()
        pSortAsc = Nothing
        pSortDesc.Dispose()
        pSortDesc = Nothing

        mclstCoPays.Dispose()
        mclstCoPays = Nothing

        mclstEligibilityBenefit.Dispose()
        mclstEligibilityBenefit = Nothing

        mclstFinancialInfo.Dispose()
        mclstFinancialInfo = Nothing

        msDeductible = Nothing
        msCoPay = Nothing
        mbCardHuge = Nothing
        mfCardWidth = Nothing
        mfCardHeight = Nothing

        ' Fonts are disposed last, after the wrappers and images have been released.
        DisposeFonts()

    End Sub
    '**********************************************************************************
    ' DisposeFonts
    '
    ' Description:  Disposes the fonts of the form's controls.
    '
    ' Modification history:
    '
    ' Date      By      Reason
    ' 10/04/2006        Document
    '**********************************************************************************
    '**********************************************************************************
    Private Sub DisposeFonts()
        Dim child As Control

        ' Only direct children of the form are visited; controls nested inside containers such as
        ' tabIns are not reached by this loop.
        For Each child In Me.Controls
            ' The Font property is looked up by reflection on each child's runtime type, and the
            ' font is disposed only when that lookup finds it.
            If child.GetType().GetProperty("Font") IsNot Nothing Then
                child.Font.Dispose()
            End If
        Next

    End Sub

End Class
