' Event handlers for the practice preferences form keep its dirty flags current and keep dependent
' controls consistent with the options that govern them. Each combo box has Change, CloseUp and
' Leave handlers, and each of these calls that combo's ClickEvent handler with a fresh EventArgs.
' The ClickEvent handler passes the control to gcEventSettings with EA_GotFocus and sets mbDirty
' unless mbLoading is set. A Down key press on a combo passes it with EA_PopupList instead. Check
' box handlers mark the form dirty, some through mbDirty and some through SetTabDirty(True), and
' several also enable, disable or reset related controls.
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Base

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Sub cboProcessor_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboProcessor.KeyDownEvent
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

        End If
    End Sub

    Private Sub cboProcessor_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboProcessor.Leave

    End Sub

    ''' <summary>
    ''' Routing Change through the click handler means a typed change is treated the same as picking
    ''' an item from the list.
    ''' </summary>
    Private Sub cboPatType_Change(eventSender As Object, eventArgs As EventArgs) Handles cboPatType.Change

        cboPatType_ClickEvent(cboPatType, New System.EventArgs())
    End Sub

    Private Sub cboPatType_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboPatType.ClickEvent

        ' Every path into this handler reaches this call, so gcEventSettings receives the combo
        ' with EA_GotFocus on clicks, edits, list close-ups and focus loss alike.
        gcEventSettings.UseObject(cboPatType, EventAction.EA_GotFocus)

        ' mbLoading guards the flag, so values placed into the combo while the form is being
        ' populated do not count as user edits; load code must set mbLoading before filling
        ' controls for this to hold.
        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub cboPatType_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboPatType.CloseUp

        cboPatType_ClickEvent(cboPatType, New System.EventArgs())
    End Sub

    Private Sub cboPatType_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPatType.KeyDownEvent

        ' Only the Down arrow is acted on, and other keys pass through without any gcEventSettings
        ' call.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            gcEventSettings.UseObject(cboPatType, EventAction.EA_PopupList)
        End If

    End Sub

    ''' <summary>
    ''' Leave also runs the click handler, so tabbing away from the combo sets mbDirty whenever
    ''' mbLoading is off, even if the selection did not change.
    ''' </summary>
    Private Sub cboPatType_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboPatType.Leave

        cboPatType_ClickEvent(cboPatType, New System.EventArgs())
    End Sub

    Private Sub cboDefCasePatType_Change(eventSender As Object, eventArgs As EventArgs) Handles cboDefCasePatType.Change

        cboDefCasePatType_ClickEvent(cboDefCasePatType, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Follows the same pattern as cboPatType: Change, CloseUp and Leave all end here, and the
    ''' dirty flag is only set outside loading.
    ''' </summary>
    Private Sub cboDefCasePatType_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboDefCasePatType.ClickEvent

        gcEventSettings.UseObject(cboDefCasePatType, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub cboDefCasePatType_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboDefCasePatType.CloseUp

        cboDefCasePatType_ClickEvent(cboDefCasePatType, New System.EventArgs())
    End Sub

    Private Sub cboDefCasePatType_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDefCasePatType.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            gcEventSettings.UseObject(cboDefCasePatType, EventAction.EA_PopupList)

        End If

    End Sub

    Private Sub cboDefCasePatType_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboDefCasePatType.Leave

        cboDefCasePatType_ClickEvent(cboDefCasePatType, New System.EventArgs())
    End Sub
    '*****************************************
    Private Sub cboSelfAdjust_Change(eventSender As Object, eventArgs As EventArgs) Handles cboSelfAdjust.Change

        cboSelfAdjust_ClickEvent(cboSelfAdjust, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The self-adjust combo uses the same single funnel, so any extra logic for this control
    ''' belongs here to cover every entry path at once.
    ''' </summary>
    Private Sub cboSelfAdjust_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboSelfAdjust.ClickEvent

        gcEventSettings.UseObject(cboSelfAdjust, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub cboSelfAdjust_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboSelfAdjust.CloseUp

        cboSelfAdjust_ClickEvent(cboSelfAdjust, New System.EventArgs())
    End Sub

    Private Sub cboSelfAdjust_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSelfAdjust.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then


            gcEventSettings.UseObject(cboSelfAdjust, EventAction.EA_PopupList)


        End If

    End Sub

    Private Sub cboSelfAdjust_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboSelfAdjust.Leave

        cboSelfAdjust_ClickEvent(cboSelfAdjust, New System.EventArgs())
    End Sub

    Private Sub cboSelfPayment_Change(eventSender As Object, eventArgs As EventArgs) Handles cboSelfPayment.Change

        cboSelfPayment_ClickEvent(cboSelfPayment, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Unlike the check box handlers below, the combo handlers set mbDirty directly and never call
    ''' SetTabDirty.
    ''' </summary>
    Private Sub cboSelfPayment_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboSelfPayment.ClickEvent

        gcEventSettings.UseObject(cboSelfPayment, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True

        End If

    End Sub

    Private Sub cboSelfPayment_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboSelfPayment.CloseUp

        cboSelfPayment_ClickEvent(cboSelfPayment, New System.EventArgs())
    End Sub

    Private Sub cboSelfPayment_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSelfPayment.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then


            gcEventSettings.UseObject(cboSelfPayment, EventAction.EA_PopupList)


        End If

    End Sub

    Private Sub cboSelfPayment_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboSelfPayment.Leave

        cboSelfPayment_ClickEvent(cboSelfPayment, New System.EventArgs())
    End Sub

    Private Sub cboServiceItemLib_Change(eventSender As Object, eventArgs As EventArgs) Handles cboServiceItemLib.Change

        cboServiceItemLib_ClickEvent(cboServiceItemLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Change, CloseUp and Leave all route into this handler, so LoadSIMExc runs on each of those
    ''' events as well as on a click.
    ''' </summary>
    Private Sub cboServiceItemLib_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboServiceItemLib.ClickEvent

        gcEventSettings.UseObject(cboServiceItemLib, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True

        End If

        'exclusion picture     ("Service Item Library")  'TTP 2334
        LoadSIMExc()
    End Sub

    Private Sub cboServiceItemLib_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboServiceItemLib.CloseUp

        cboServiceItemLib_ClickEvent(cboServiceItemLib, New System.EventArgs())
    End Sub

    Private Sub cboServiceItemLib_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboServiceItemLib.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            gcEventSettings.UseObject(cboServiceItemLib, EventAction.EA_PopupList)

        End If

    End Sub

    Private Sub cboServiceItemLib_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboServiceItemLib.Leave

        cboServiceItemLib_ClickEvent(cboServiceItemLib, New System.EventArgs())
    End Sub

    Private Sub cboClaimEditsLib_Change(eventSender As Object, eventArgs As EventArgs) Handles cboClaimEditsLib.Change

        cboClaimEditsLib_ClickEvent(cboClaimEditsLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The claim edits library combo marks the form dirty by the same rule as the other combos,
    ''' with no follow-up reload of its own.
    ''' </summary>
    Private Sub cboClaimEditsLib_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboClaimEditsLib.ClickEvent

        gcEventSettings.UseObject(cboClaimEditsLib, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True

        End If

    End Sub

    Private Sub cboClaimEditsLib_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboClaimEditsLib.CloseUp

        cboClaimEditsLib_ClickEvent(cboClaimEditsLib, New System.EventArgs())
    End Sub

    Private Sub cboClaimEditsLib_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboClaimEditsLib.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then


            gcEventSettings.UseObject(cboClaimEditsLib, EventAction.EA_PopupList)


        End If

    End Sub

    Private Sub cboClaimEditsLib_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboClaimEditsLib.Leave

        cboClaimEditsLib_ClickEvent(cboClaimEditsLib, New System.EventArgs())
    End Sub

    Private Sub cboClaimPrintLib_Change(eventSender As Object, eventArgs As EventArgs) Handles cboClaimPrintLib.Change

        cboClaimPrintLib_ClickEvent(cboClaimPrintLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The claim print library combo uses the same dirty marking with no follow-up reload.
    ''' </summary>
    Private Sub cboClaimPrintLib_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboClaimPrintLib.ClickEvent

        gcEventSettings.UseObject(cboClaimPrintLib, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True

        End If

    End Sub

    Private Sub cboClaimPrintLib_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboClaimPrintLib.CloseUp

        cboClaimPrintLib_ClickEvent(cboClaimPrintLib, New System.EventArgs())
    End Sub

    Private Sub cboClaimPrintLib_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboClaimPrintLib.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then


            gcEventSettings.UseObject(cboClaimPrintLib, EventAction.EA_PopupList)

        End If

    End Sub

    Private Sub cboClaimPrintLib_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboClaimPrintLib.Leave

        cboClaimPrintLib_ClickEvent(cboClaimPrintLib, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The credit and debit account combos are wired through ClickEvent, CloseUp, KeyDownEvent and
    ''' Leave, and CloseUp and Leave both call back into this handler.
    ''' </summary>
    Private Sub cboVis2Acct_credit_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboVis2Acct_credit.ClickEvent

        gcEventSettings.UseObject(cboVis2Acct_credit, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub cboVis2Acct_credit_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboVis2Acct_credit.CloseUp

        cboVis2Acct_credit_ClickEvent(cboVis2Acct_credit, New System.EventArgs())
    End Sub

    Private Sub cboVis2Acct_credit_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboVis2Acct_credit.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            gcEventSettings.UseObject(cboVis2Acct_credit, EventAction.EA_PopupList)


        End If

    End Sub

    Private Sub cboVis2Acct_credit_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboVis2Acct_credit.Leave

        cboVis2Acct_credit_ClickEvent(cboVis2Acct_credit, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Mirrors the credit combo handler exactly, so the two account combos mark the form dirty
    ''' under the same conditions.
    ''' </summary>
    Private Sub cboVis2Acct_debit_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboVis2Acct_debit.ClickEvent

        gcEventSettings.UseObject(cboVis2Acct_debit, EventAction.EA_GotFocus)


        If Not mbLoading Then
            mbDirty = True

        End If

    End Sub

    Private Sub cboVis2Acct_debit_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboVis2Acct_debit.CloseUp

        cboVis2Acct_debit_ClickEvent(cboVis2Acct_debit, New System.EventArgs())
    End Sub

    Private Sub cboVis2Acct_debit_KeyDownEvent(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboVis2Acct_debit.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then


            gcEventSettings.UseObject(cboVis2Acct_debit, EventAction.EA_PopupList)


        End If

    End Sub

    Private Sub cboVis2Acct_debit_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboVis2Acct_debit.Leave

        cboVis2Acct_debit_ClickEvent(cboVis2Acct_debit, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Check boxes in this group report edits through SetTabDirty(True) rather than writing mbDirty
    ''' directly, and both routes are skipped while mbLoading is set.
    ''' </summary>
    Private Sub chkCheckPayable_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkCheckPayable.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkAddress_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAddress.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkCitySearchInd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkCitySearchInd.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkDefAdd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefAdd.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkExcludeZeroEncounter_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkExcludeZeroEncounter.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkPromptVisitReferring_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkPromptVisitReferring.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkRemit_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkRemit.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkDemand_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDemand.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkShowAmt_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkShowAmt.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkDefReturnAdd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefReturnAdd.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chk3dMRNbr_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chk3dMRNbr.CheckStateChanged
        ' chk3dMRNbr is a control array, and GetIndex yields the position of the box that raised
        ' the event; element 0 governs elements 1 and 2.
        Dim Index As Short = chk3dMRNbr.GetIndex(eventSender)

        If Not mbLoading Then
            mbDirty = True
        End If

        ' Only element 0 drives the cascade. Changing elements 1 or 2 here raises this handler
        ' again with Index 1 or 2, and that call only marks the form dirty, so the cascade does
        ' not loop.
        If Index = 0 Then
            ' Example: unchecking element 0 sets elements 1 and 2 to Indeterminate and disables
            ' them, showing them grayed out rather than as a real choice.
            If chk3dMRNbr(0).CheckState = CheckState.Unchecked Then 'disabled
                chk3dMRNbr(1).CheckState = CheckState.Indeterminate 'gray
                chk3dMRNbr(1).Enabled = False

                chk3dMRNbr(2).CheckState = CheckState.Indeterminate 'gray
                chk3dMRNbr(2).Enabled = False
            Else    'enabled
                ' Re-checking element 0 resets elements 1 and 2 to Unchecked, so any earlier
                ' choices in them are lost and must be made again.
                chk3dMRNbr(1).CheckState = CheckState.Unchecked
                chk3dMRNbr(1).Enabled = True

                chk3dMRNbr(2).CheckState = CheckState.Unchecked
                chk3dMRNbr(2).Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' This group of check boxes sets mbDirty directly instead of calling SetTabDirty.
    ''' </summary>
    Private Sub chkAssignBenefits_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAssignBenefits.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkAutoAsgnResp_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAutoAsgnResp.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkAutoClosing_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAutoClosing.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkAutoItemBill_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAutoItemBill.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

        ' Suppressing zero-amount itemized bills is only offered while automatic itemized billing
        ' is checked.
        If chkAutoItemBill.CheckState() = CheckState.Checked Then
            With chkSupZeroItmBill
                .Enabled = True
            End With
        Else
            With chkSupZeroItmBill
                ' The dependent box is cleared before it is disabled, so a hidden checked state
                ' cannot survive. Clearing it raises chkSupZeroItmBill_CheckStateChanged, which
                ' marks the tab dirty when not loading.
                .CheckState = CheckState.Unchecked
                .Enabled = False
            End With
        End If

    End Sub

    Private Sub chkBatchGroups_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkBatchGroups.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

        ' Turning batch groups on always forces chkReqNumOfPmt to checked, overwriting any earlier
        ' unchecked setting. Turning it off clears and disables that box.
        If chkBatchGroups.CheckState() = CheckState.Checked Then
            chkReqNumOfPmt.Checked = True
            chkReqNumOfPmt.Enabled = True
        Else

            chkReqNumOfPmt.Checked = False
            chkReqNumOfPmt.Enabled = False
        End If

    End Sub

    Private Sub chkBalAdj_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkBalAdj.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkBatchGroupings_CheckStateChanged(sender As Object, e As EventArgs) Handles chkBatchGroupings.CheckStateChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' The Handles clause binds this method to CheckStateChanged, so it runs for that event
    ''' whatever the method is called.
    ''' </summary>
    Private Sub chkDefaultBadDebt_CheckStateChanges(sender As Object, e As EventArgs) Handles chkDefaultBadDebt.CheckStateChanged
        If Not mbLoading Then

            SetTabDirty(True)
        End If
    End Sub

    Private Sub chkBillHold_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkBillHold.CheckStateChanged

        If Not mbLoading Then
            SetTabDirty(True)
        End If

        If chkBillHold.CheckState() = CheckState.Checked Then
            ' spnData(10) is usable only while the hold box is Checked, so an Indeterminate state
            ' disables it just as Unchecked does.
            With spnData(10)
                .Enabled = True
                ' The background colour is built from a colour name held in gcMisc, so the enabled
                ' and disabled looks come from those two settings.
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
            End With
        Else    'unchecked
            With spnData(10)
                .Enabled = False
                .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            End With
        End If

    End Sub

    Private Sub chkCancelAppts_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkCancelAppts.CheckStateChanged

        If Not mbLoading Then
            SetTabDirty(True)
        End If

        ' This is the reverse of the bill hold test: only Unchecked disables spnData(11), so
        ' Checked and Indeterminate both leave it enabled.
        If chkCancelAppts.CheckState() = CheckState.Unchecked Then
            spnData(11).Enabled = False
        Else
            spnData(11).Enabled = True
        End If

    End Sub

    Private Sub chkCreditCard_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkCreditCard.CheckStateChanged
        Dim Index As Short = chkCreditCard.GetIndex(eventSender)
        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkDefDetails_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefDetails.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkPrefixPrac_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkPrefixPrac.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkDefDiagnosis_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefDiagnosis.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkDefEventSIMs_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefEventSIMs.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

        ' Unchecking disables txtDefEventSIMS and sets its CtlText to Nothing, so its previous
        ' contents are discarded and are not kept for when the box is checked again.
        If chkDefEventSIMs.CheckState() = CheckState.Unchecked Then
            With txtDefEventSIMS
                .CtlEnabled = False

                .CtlText = Nothing
            End With
        Else
            ' Re-enabling leaves the text field empty, so the user must re-enter its contents
            ' after turning the option back on.
            With txtDefEventSIMS
                .CtlEnabled = True
            End With
        End If

    End Sub

    Private Sub chkDefGuar_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefGuar.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkDefInsurance_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefInsurance.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkDefRefFromRend_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkDefRefFromRend.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkEligRef_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkEligRef.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkForceStmtInd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkForceStmtInd.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkFutureAppts_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkFutureAppts.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkInvoice_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkInvoice.CheckStateChanged
        ' chkInvoice is a control array. Only elements 1 and 4 take part in the rule below, and
        ' other elements only mark the tab dirty.
        Dim Index As Short = chkInvoice.GetIndex(eventSender)
        If Not mbLoading Then

            SetTabDirty(True)
        End If

        ' The two cases keep at least one of elements 1 and 4 checked. Example: with 4 checked and
        ' 1 unchecked, unchecking 4 leaves both unchecked, so element 1 is checked. That change
        ' re-enters this handler with Index 1, finds 1 checked, and stops.
        Select Case Index
            Case 4  'statement only
                ' The And operator does not short-circuit, so both states are always read. The
                ' rule is not gated by mbLoading, so loading both boxes unchecked will also switch
                ' one back on.
                If chkInvoice(1).CheckState = CheckState.Unchecked And chkInvoice(4).CheckState = CheckState.Unchecked Then
                    chkInvoice(1).CheckState = CheckState.Checked
                End If

            Case 1  'form
                If chkInvoice(1).CheckState = CheckState.Unchecked And chkInvoice(4).CheckState = CheckState.Unchecked Then
                    chkInvoice(4).CheckState = CheckState.Checked
                End If
        End Select
    End Sub

    Private Sub chkLBSDup_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkLBSDup.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkMrktPlanReqd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkMrktPlanReqd.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkPrivatePatList_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkPrivatePatList.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkPromptVisitRendering_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkPromptVisitRendering.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkRecallPlan_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkRecallPlan.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkShowLastStatement_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkShowLastStatement.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkShowPhoneNumber_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkShowPhoneNumber.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkShowVisitNumber_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkShowVisitNumber.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkSSNAllowAlphaNum_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSSNAllowAlphaNum.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    ''' <summary>
    ''' This handler also fires when chkAutoItemBill_CheckStateChanged clears this box, so turning
    ''' off itemized billing outside loading marks the tab dirty through both handlers.
    ''' </summary>
    Private Sub chkSupZeroItmBill_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSupZeroItmBill.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkUDReqd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkUDReqd.CheckStateChanged
        ' chkUDReqd is a control array, and every element marks the tab dirty in the same way
        ' whatever its index.
        Dim Index As Short = chkUDReqd.GetIndex(eventSender)
        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkVoidCharge_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkVoidCharge.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkWaitList_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkWaitList.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    Private Sub chkRepLineWrap_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkRepLineWrap.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If

    End Sub

    ''' <summary>
    ''' Like the other report options, this box marks the tab dirty only outside loading.
    ''' </summary>
    Private Sub chkRepPracTitleDefault_CheckStateChanged(sender As Object, e As EventArgs) Handles chkRepPracTitleDefault.CheckStateChanged

        If Not mbLoading Then

            SetTabDirty(True)
        End If
    End Sub


    Private Sub chkSimFields_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSimFields.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    Private Sub chkVisitPayerCopayInd_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkVisitPayerCopayInd.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

    ''' <summary>
    ''' The duplicate SSN setting sets mbDirty directly like the other check boxes in its group, and
    ''' it does not affect any other control.
    ''' </summary>
    Private Sub chkSSNDup_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSSNDup.CheckStateChanged

        If Not mbLoading Then
            mbDirty = True
        End If

    End Sub

End Class
