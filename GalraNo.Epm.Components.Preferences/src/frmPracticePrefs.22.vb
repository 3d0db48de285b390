' These handlers turn change, click, close-up, key-down and focus-loss events on the practice
' preference controls into dirty tracking. Changes that arrive while mbLoading is False are
' recorded, and those that arrive during loading are ignored. Each handler that records a change
' checks mbLoading first, then either calls SetTabDirty(True) or sets mbDirty together with one
' mabTabDirty entry, such as the budget, tasks or EDI tab. Most drop-down combos route Change,
' CloseUp, Leave or LostFocus into their ClickEvent handler, which calls gcEventSettings.UseObject
' with eaSetFocus, and a Down-arrow key press calls UseObject with eaSetObject.
' LoadUtilizeCreditTransCodes pairs six transaction-code combos with code-list strings in mcTrans
' and passes both to DBSetMaxLengths.
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Preferences.DataAccessLayer
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Builds two parallel structures whose indices must line up: moTrans(i) holds a combo and
    ''' mcTrans.CodeListFile(i) holds the code-list string for that same combo. The four entries
    ''' under FRAPayableToAgencies and the two under FRATransfers are numbered 1 to 6. Adding a
    ''' combo means enlarging the ReDim and filling both sides at the same index.
    ''' </summary>
    Private Sub LoadUtilizeCreditTransCodes()

        ' Receives the value returned by gcMisc.Process for the DBSetMaxLengths call.
        Dim X As Short

        ' Gives indices 0 through 6. Only 1 through 6 are assigned below, so each combo's index
        ' matches the CodeListFile index it is paired with.
        ReDim moTrans(6)

        With mcTrans
            ' Init is called before any CodeListFile entry is set, so the six assignments below
            ' are made after it.
            .Init()
            'FRAPayableToAgencies
            moTrans(1) = Me.cboAppVisCr
            ' Only the second comma-separated field of the string changes: "C" when
            ' chkPayEntryDefaults(1) is checked, "A" otherwise. For example, with the box checked,
            ' entry 1 becomes "mfTCM1,C,P". With it unchecked or indeterminate, entry 1 becomes
            ' "mfTCM1,A,P", because only CheckState.Checked selects the first branch.
            If chkPayEntryDefaults(1).CheckState = CheckState.Checked Then
                .CodeListFile(1) = "mfTCM1,C,P"
            Else
                .CodeListFile(1) = "mfTCM1,A,P"
            End If
            ' Each entry repeats the same test on chkPayEntryDefaults(1), so all six CodeListFile
            ' strings always come out identical within one call. If one combo ever needs a
            ' different list, it must be changed here on its own.
            moTrans(2) = Me.cboAppAcctCr
            If chkPayEntryDefaults(1).CheckState = CheckState.Checked Then
                .CodeListFile(2) = "mfTCM1,C,P"
            Else
                .CodeListFile(2) = "mfTCM1,A,P"
            End If
            moTrans(3) = Me.cboAppAcctDeb
            If chkPayEntryDefaults(1).CheckState = CheckState.Checked Then
                .CodeListFile(3) = "mfTCM1,C,P"
            Else
                .CodeListFile(3) = "mfTCM1,A,P"
            End If
            moTrans(4) = Me.cboAppVisDeb
            If chkPayEntryDefaults(1).CheckState = CheckState.Checked Then
                .CodeListFile(4) = "mfTCM1,C,P"
            Else
                .CodeListFile(4) = "mfTCM1,A,P"
            End If

            'FRATransfers
            moTrans(5) = Me.cboVis2Acct_debit
            ' The two transfer combos follow the same rule as the four agency combos above, at
            ' indices 5 and 6.
            If chkPayEntryDefaults(1).CheckState = CheckState.Checked Then
                .CodeListFile(5) = "mfTCM1,C,P"
            Else
                .CodeListFile(5) = "mfTCM1,A,P"
            End If
            moTrans(6) = Me.cboVis2Acct_credit
            If chkPayEntryDefaults(1).CheckState = CheckState.Checked Then
                .CodeListFile(6) = "mfTCM1,C,P"
            Else
                .CodeListFile(6) = "mfTCM1,A,P"
            End If

        End With

        ' Passes the whole moTrans array and mcTrans together, so DBSetMaxLengths receives the
        ' combos and their code-list strings by matching index. Its result goes through
        ' gcMisc.Process before being stored in X.
        X = modPass.gcMisc.Process(modPass.gcOdbc.DBSetMaxLengths(moTrans, mcTrans, Nothing))

    End Sub

    ''' <summary>
    ''' Forwards to the ClickEvent handler with a fresh EventArgs, so typing in the combo has the
    ''' same effect as a selection: UseObject with eaSetFocus and, outside loading, the dirty flag.
    ''' </summary>
    Private Sub cboCachePath_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboCachePath.Change

        cboCachePath_ClickEvent(cboCachePath, New System.EventArgs())

    End Sub

    'UPGRADE_WARNING: Event cboCachePath.ClickEvent may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="AD380692-107C-476D-BAB5-26B19149C5E3"'
    Private Sub cboCachePath_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboCachePath.ClickEvent

        ' Runs before the mbLoading test, so UseObject is called even when the event fires during
        ' loading.
        modPreferences.gcEventSettings.UseObject(cboCachePath, EventAction.eaSetFocus, Nothing)

        ' Sets only the form-wide mbDirty flag; no mabTabDirty entry is touched for this combo.
        If Not mbLoading Then mbDirty = True

    End Sub

    ''' <summary>
    ''' Closing the drop-down is treated like a click, so the dirty flag is set even if the
    ''' selection did not actually change.
    ''' </summary>
    Private Sub cboCachePath_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboCachePath.CloseUp

        cboCachePath_ClickEvent(cboCachePath, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Only the Down arrow is acted on; other keys pass through without a UseObject call and
    ''' without marking the form dirty.
    ''' </summary>
    Private Sub cboCachePath_KeyDownEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboCachePath.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboCachePath, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Leaving the combo also runs the click logic, so moving focus away while not loading sets
    ''' mbDirty.
    ''' </summary>
    Private Sub cboCachePath_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboCachePath.Leave

        cboCachePath_ClickEvent(cboCachePath, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' The hard-delete path combo uses the same five-handler pattern as the cache path combo:
    ''' Change, CloseUp and Leave all end in its ClickEvent handler.
    ''' </summary>
    Private Sub cboHardDeletePath_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboHardDeletePath.Change

        cboHardDeletePath_ClickEvent(cboHardDeletePath, New System.EventArgs())

    End Sub

    'UPGRADE_WARNING: Event cboHardDeletePath.ClickEvent may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="AD380692-107C-476D-BAB5-26B19149C5E3"'
    Private Sub cboHardDeletePath_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboHardDeletePath.ClickEvent

        ' Called before the mbLoading check, matching the cache path handler.
        modPreferences.gcEventSettings.UseObject(cboHardDeletePath, EventAction.eaSetFocus, Nothing)

        If Not mbLoading Then mbDirty = True

    End Sub

    Private Sub cboHardDeletePath_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboHardDeletePath.CloseUp

        cboHardDeletePath_ClickEvent(cboHardDeletePath, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' The Down arrow here passes eaSetObject, unlike the eaSetFocus used by the click path.
    ''' </summary>
    Private Sub cboHardDeletePath_KeyDownEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboHardDeletePath.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboHardDeletePath, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboHardDeletePath_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboHardDeletePath.Leave

        cboHardDeletePath_ClickEvent(cboHardDeletePath, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Sets the flag here and again inside the ClickEvent handler it calls. Assigning True twice
    ''' leaves the same result, so the order does not matter.
    ''' </summary>
    Private Sub cboWLInterimApptCancelReason_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboWLInterimApptCancelReason.Change

        If Not mbLoading Then  mbDirty = True
        cboWLInterimApptCancelReason_ClickEvent(cboWLInterimApptCancelReason, New System.EventArgs())

    End Sub

    'UPGRADE_WARNING: Event cboWLInterimApptCancelReason.ClickEvent may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="AD380692-107C-476D-BAB5-26B19149C5E3"'
    Private Sub cboWLInterimApptCancelReason_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboWLInterimApptCancelReason.ClickEvent

        ' Unlike the cache and hard-delete ClickEvent handlers, this one makes no UseObject call;
        ' it only records the change.
        If Not mbLoading Then  mbDirty = True

    End Sub

    ''' <summary>
    ''' Both close-up and leave route into the ClickEvent handler, so they set mbDirty only when not
    ''' loading.
    ''' </summary>
    Private Sub cboWLInterimApptCancelReason_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboWLInterimApptCancelReason.CloseUp

        cboWLInterimApptCancelReason_ClickEvent(cboWLInterimApptCancelReason, New System.EventArgs())

    End Sub

    Private Sub cboWLInterimApptCancelReason_KeyDownEvent(eventSender As System.Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboWLInterimApptCancelReason.KeyDownEvent

        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            ' This handler passes the combo itself to UseObject, as the other Down-key handlers
            ' do.
            modPreferences.gcEventSettings.UseObject(cboWLInterimApptCancelReason, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' Leaving this combo does not call UseObject, because its ClickEvent handler has no such call.
    ''' </summary>
    Private Sub cboWLInterimApptCancelReason_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboWLInterimApptCancelReason.Leave

        cboWLInterimApptCancelReason_ClickEvent(cboWLInterimApptCancelReason, New System.EventArgs())

    End Sub

    ''' <summary>
    ''' Uses SetTabDirty(True) rather than writing mabTabDirty and mbDirty directly as the budget
    ''' and EDI handlers do. The exit on mbLoading keeps values set during loading from counting as
    ''' edits.
    ''' </summary>
    Private Sub chkDispContactPref_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkDispContactPref.CheckStateChanged

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub

    ''' <summary>
    ''' The six ET text boxes share this exact handler body. Any keystroke outside loading calls
    ''' SetTabDirty(True), even if the text ends up back at its loaded value.
    ''' </summary>
    Private Sub txtETMerchantID_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtETMerchantID.Change

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub
    Private Sub txtETSwipeMID_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtETSwipeMID.Change

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub
    Private Sub txtETNoSwipeMID_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtETNoSwipeMID.Change

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub

    Private Sub txtETTerminalID_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtETTerminalID.Change

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub

    Private Sub txtETStoreID_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtETStoreID.Change

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub

    Private Sub txtETRegKeyID_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtETRegKeyID.Change

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub

    ''' <summary>
    ''' Same guard-and-mark body as the ET text boxes; the tab to mark is left to SetTabDirty.
    ''' </summary>
    Private Sub txtCustomStatusBarText_Change(sender As Object, e As EventArgs) Handles txtCustomStatusBarText.Change
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Check boxes are wired through CheckStateChanged, so a change to or from the indeterminate
    ''' state also marks the tab dirty.
    ''' </summary>
    Private Sub chkPWDMinSession_CheckStateChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles chkPWDMinSession.CheckStateChanged

        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Returns early during loading, so setting chkDerivePOS from stored preferences does not mark
    ''' the tab.
    ''' </summary>
    Private Sub chkDerivePOS_CheckStateChanged(sender As Object, e As EventArgs) Handles chkDerivePOS.CheckStateChanged

        If mbLoading Then Exit Sub
        SetTabDirty(True)

    End Sub

    ''' <summary>
    ''' Wired to spnCheckFutureApptDays.ValueChanged; every value step outside loading calls
    ''' SetTabDirty(True).
    ''' </summary>
    Private Sub spnDaysInFuture_ValueChanged(sender As Object, e As EventArgs) Handles spnCheckFutureApptDays.ValueChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Uses CheckedChanged instead of CheckStateChanged, so only changes to the Checked value raise
    ''' it.
    ''' </summary>
    Private Sub chkAllowCheckinCancelAppts_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllowCheckinCancelAppts.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Same CheckedChanged pattern as the check-in option above.
    ''' </summary>
    Private Sub chkDefRendFromPCPInd_CheckedChanged(sender As Object, e As EventArgs) Handles chkDefRendFromPCPInd.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Marks the current tab through SetTabDirty when the diagnosis-removal check box changes
    ''' outside loading.
    ''' </summary>
    Private Sub chkRemoveChargeDiagInd_CheckStateChanged(sender As Object, e As EventArgs) Handles chkRemoveChargeDiagInd.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Same guard and SetTabDirty call as the surrounding check-box handlers.
    ''' </summary>
    Private Sub chkAllowDiscounts_CheckStateChanged(sender As Object, e As EventArgs) Handles chkAllowDiscounts.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' The last SetTabDirty-based handler in this group before the budget controls, which set flags
    ''' directly.
    ''' </summary>
    Private Sub chkSingleBaseUnitEncInd_CheckStateChanged(sender As Object, e As EventArgs) Handles chkSingleBaseUnitEncInd.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' In a single-line If, every statement after Then joined by a colon belongs to the condition.
    ''' So both mabTabDirty(mmTabBudget) and mbDirty are set only when not loading.
    ''' </summary>
    Private Sub cboBudgetAgency_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboBudgetAgency.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        ' Runs after the dirty check and outside the If, so it executes during loading too.
        modPreferences.gcEventSettings.UseObject(cboBudgetAgency, EventAction.eaSetFocus, Nothing)

    End Sub

    ''' <summary>
    ''' Forwards the original sender and arguments rather than a new EventArgs as the cache path
    ''' handlers do. This makes no difference, because the ClickEvent body ignores both parameters.
    ''' </summary>
    Private Sub cboBudgetAgency_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboBudgetAgency.CloseUp

        cboBudgetAgency_ClickEvent(eventSender, eventArgs)

    End Sub

    ''' <summary>
    ''' Handles the standard KeyDown event, not the KeyDownEvent used by the cache and hard-delete
    ''' combos. The Down-arrow behaviour is otherwise the same.
    ''' </summary>
    Private Sub cboBudgetAgency_KeyDown(sender As Object, e As KeyEventArgs) Handles cboBudgetAgency.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboBudgetAgency, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    ''' <summary>
    ''' LostFocus takes the role Leave plays for the path combos: focus loss re-runs the click
    ''' logic.
    ''' </summary>
    Private Sub cboBudgetAgency_LostFocus(sender As Object, e As EventArgs) Handles cboBudgetAgency.LostFocus

        cboBudgetAgency_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Each letter combo on the budget tab has the same four handlers as cboBudgetAgency. Each
    ''' marks mmTabBudget and mbDirty when not loading, and calls UseObject with eaSetFocus.
    ''' </summary>
    Private Sub cboLetterFirst_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterFirst.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterFirst, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterFirst_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterFirst.CloseUp

        cboLetterFirst_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboLetterFirst_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterFirst.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterFirst, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterFirst_LostFocus(sender As Object, e As EventArgs) Handles cboLetterFirst.LostFocus

        cboLetterFirst_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Same budget-tab handler set, for cboLetterNormal.
    ''' </summary>
    Private Sub cboLetterNormal_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterNormal.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterNormal, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterNormal_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterNormal.CloseUp

        cboLetterNormal_ClickEvent(eventSender, eventArgs)

    End Sub

    ''' <summary>
    ''' Down arrow requests eaSetObject for this combo; other keys are ignored.
    ''' </summary>
    Private Sub cboLetterNormal_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterNormal.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterNormal, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterNormal_LostFocus(sender As Object, e As EventArgs) Handles cboLetterNormal.LostFocus

        cboLetterNormal_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Same budget-tab handler set, for cboLetterFinal.
    ''' </summary>
    Private Sub cboLetterFinal_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterFinal.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterFinal, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterFinal_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterFinal.CloseUp

        cboLetterFinal_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboLetterFinal_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterFinal.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterFinal, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterFinal_LostFocus(sender As Object, e As EventArgs) Handles cboLetterFinal.LostFocus

        cboLetterFinal_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Same budget-tab handler set, for cboLetterDeliquent.
    ''' </summary>
    Private Sub cboLetterDeliquent_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterDeliquent.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterDeliquent, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterDeliquent_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterDeliquent.CloseUp

        cboLetterDeliquent_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboLetterDeliquent_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterDeliquent.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterDeliquent, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterDeliquent_LostFocus(sender As Object, e As EventArgs) Handles cboLetterDeliquent.LostFocus

        cboLetterDeliquent_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Same budget-tab handler set, for cboLetterDefunct.
    ''' </summary>
    Private Sub cboLetterDefunct_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterDefunct.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterDefunct, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterDefunct_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterDefunct.CloseUp

        cboLetterDefunct_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboLetterDefunct_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterDefunct.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterDefunct, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterDefunct_LostFocus(sender As Object, e As EventArgs) Handles cboLetterDefunct.LostFocus

        cboLetterDefunct_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Same budget-tab handler set, for cboLetterUnderpay.
    ''' </summary>
    Private Sub cboLetterUnderpay_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterUnderpay.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterUnderpay, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterUnderpay_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterUnderpay.CloseUp

        cboLetterUnderpay_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboLetterUnderpay_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterUnderpay.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterUnderpay, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterUnderpay_LostFocus(sender As Object, e As EventArgs) Handles cboLetterUnderpay.LostFocus

        cboLetterUnderpay_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' These Change handlers only mark the budget tab. They do not forward to ClickEvent, so typing
    ''' does not call UseObject, unlike close-up, focus loss or a click.
    ''' </summary>
    Private Sub cboLetterDeliquent_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterDeliquent.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    Private Sub cboLetterFinal_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterFinal.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    Private Sub cboLetterFirst_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterFirst.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    Private Sub cboLetterMissed_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterMissed.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    Private Sub cboLetterNormal_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterNormal.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    ''' <summary>
    ''' cboLetterMissed's click, close-up, key-down and focus-loss handlers appear here, after its
    ''' Change handler, but behave like the other letter combos.
    ''' </summary>
    Private Sub cboLetterMissed_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterMissed.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboLetterMissed, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboLetterMissed_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboLetterMissed.CloseUp

        cboLetterMissed_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboLetterMissed_KeyDown(sender As Object, e As KeyEventArgs) Handles cboLetterMissed.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboLetterMissed, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboLetterMissed_LostFocus(sender As Object, e As EventArgs) Handles cboLetterMissed.LostFocus

        cboLetterMissed_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Forwards to cboBudgetDunning_ClickEvent, which sits further down in this class.
    ''' </summary>
    Private Sub cboBudgetDunning_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboBudgetDunning.CloseUp

        cboBudgetDunning_ClickEvent(eventSender, eventArgs)

    End Sub

    ''' <summary>
    ''' Down arrow on the dunning combo calls UseObject with eaSetObject.
    ''' </summary>
    Private Sub cboBudgetDunning_KeyDown(sender As Object, e As KeyEventArgs) Handles cboBudgetDunning.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboBudgetDunning, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboBudgetDunning_LostFocus(sender As Object, e As EventArgs) Handles cboBudgetDunning.LostFocus

        cboBudgetDunning_ClickEvent(sender, e)

    End Sub

    ''' <summary>
    ''' Approval profile changes mark mmTabTasks, not the budget tab, together with mbDirty.
    ''' </summary>
    Private Sub cboApprovalProfile_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboApprovalProfile.ClickEvent

        If Not mbLoading Then mabTabDirty(mmTabTasks) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboApprovalProfile, EventAction.eaSetFocus, Nothing)

    End Sub

    Private Sub cboApprovalProfile_SelectedIndexChanged(sender As Object, e As EventArgs)

        If Not mbLoading Then mabTabDirty(mmTabTasks) = True : mbDirty = True
    End Sub


    ''' <summary>
    ''' Close-up and focus loss both reuse the ClickEvent logic, so the tasks tab is marked each
    ''' time the drop-down closes or loses focus outside loading.
    ''' </summary>
    Private Sub cboApprovalProfile_CloseUp(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboApprovalProfile.CloseUp

        cboApprovalProfile_ClickEvent(eventSender, eventArgs)

    End Sub

    Private Sub cboApprovalProfile_KeyDown(sender As Object, e As KeyEventArgs) Handles cboApprovalProfile.KeyDown

        If e.KeyCode = System.Windows.Forms.Keys.Down Then

            modPreferences.gcEventSettings.UseObject(cboApprovalProfile, EventAction.eaSetObject, Nothing)

        End If

    End Sub

    Private Sub cboApprovalProfile_LostFocus(sender As Object, e As EventArgs) Handles cboApprovalProfile.LostFocus

        cboApprovalProfile_ClickEvent(sender, e)

    End Sub

    Private Sub optBudget_Click(Index As Integer)

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True

    End Sub

    ''' <summary>
    ''' txtMinPay is handled by both Change and TextChanged. Both set the same two flags to True, so
    ''' one edit raising both events gives the same result as one.
    ''' </summary>
    Private Sub txtMinPay_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtMinPay.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True

    End Sub

    ''' <summary>
    ''' Paired with txtPercentOfSelfPay_TextChanged below; both assign the same flags.
    ''' </summary>
    Private Sub txtPercentOfSelfPay_Change(eventSender As System.Object, eventArgs As System.EventArgs) Handles txtPercentOfSelfPay.Change

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True

    End Sub

    ''' <summary>
    ''' Clicking either budget option button marks the budget tab, even when the already-selected
    ''' button is clicked again.
    ''' </summary>
    Private Sub optBudget1_Click(sender As Object, e As EventArgs) Handles optBudget1.Click

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True

    End Sub


    ''' <summary>
    ''' Same as optBudget1, for the second option button.
    ''' </summary>
    Private Sub optBudget2_Click(sender As Object, e As EventArgs) Handles optBudget2.Click

        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True

    End Sub


    Private Sub cboBudgetDunning_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub


    'UPGRADE_WARNING: Event cboBudgetDunning.ClickEvent may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="AD380692-107C-476D-BAB5-26B19149C5E3"'
    Private Sub cboBudgetDunning_ClickEvent(eventSender As System.Object, eventArgs As System.EventArgs) Handles cboBudgetDunning.ClickEvent

        ' Marks the budget tab first, then calls UseObject with eaSetFocus whether or not loading
        ' is in progress.
        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
        modPreferences.gcEventSettings.UseObject(cboBudgetDunning, EventAction.eaSetFocus, Nothing)

    End Sub

    ''' <summary>
    ''' Uses SetTabDirty like the other check boxes that do not name a tab index directly.
    ''' </summary>
    Private Sub chkEnableConflictCheckOverride_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableConflictCheckOverride.CheckedChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub


    ''' <summary>
    ''' The four EDI text boxes mark mmTabGalraNoEDI rather than the budget tab, along with mbDirty.
    ''' </summary>
    Private Sub txtEDIAccount_Change(sender As Object, e As EventArgs) Handles txtEDIAccount.Change
        If Not mbLoading Then mabTabDirty(mmTabGalraNoEDI) = True : mbDirty = True
    End Sub

    Private Sub txtEDIUsername_Change(sender As Object, e As EventArgs) Handles txtEDIUsername.Change
        If Not mbLoading Then mabTabDirty(mmTabGalraNoEDI) = True : mbDirty = True
    End Sub

    Private Sub txtEDIPracticeID_Change(sender As Object, e As EventArgs) Handles txtEDIPracticeID.Change
        If Not mbLoading Then mabTabDirty(mmTabGalraNoEDI) = True : mbDirty = True
    End Sub

    ''' <summary>
    ''' Any change to the password text outside loading marks the EDI tab, the same as the account,
    ''' username and practice ID boxes.
    ''' </summary>
    Private Sub txtEDIPassword_Change(sender As Object, e As EventArgs) Handles txtEDIPassword.Change
        If Not mbLoading Then mabTabDirty(mmTabGalraNoEDI) = True : mbDirty = True
    End Sub

    ''' <summary>
    ''' Sets only mbDirty; no mabTabDirty entry or SetTabDirty call is made for this check box.
    ''' </summary>
    Private Sub chkAutoAdjChargeOvr_CheckStateChanged(sender As Object, e As EventArgs) Handles chkAutoAdjChargeOvr.CheckStateChanged
        If Not mbLoading Then mbDirty = True
    End Sub

    ''' <summary>
    ''' Second handler for txtMinPay; see the Change handler above for why both firing is harmless.
    ''' </summary>
    Private Sub txtMinPay_TextChanged(sender As Object, e As EventArgs) Handles txtMinPay.TextChanged
        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    ''' <summary>
    ''' Second handler for txtPercentOfSelfPay, setting the same flags as its Change handler.
    ''' </summary>
    Private Sub txtPercentOfSelfPay_TextChanged(sender As Object, e As EventArgs) Handles txtPercentOfSelfPay.TextChanged
        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

    ''' <summary>
    ''' Each value change of _spnData_2 outside loading marks the budget tab and the form as dirty.
    ''' </summary>
    Private Sub _spnData_2_ValueChanged(sender As Object, e As EventArgs) Handles _spnData_2.ValueChanged
        If Not mbLoading Then mabTabDirty(mmTabBudget) = True : mbDirty = True
    End Sub

End Class
