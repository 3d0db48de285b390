' Runs a dialog for editing a report's header lines, footer lines, five addendum text lines and
' one extra checkbox option, and records whether the user saved. Three shared flags drive it:
' mbLoading makes handlers ignore events raised while the load routine fills the controls, mbDirty
' records unsaved edits and decides whether closing prompts, and mbCancelled starts True on load
' and is cleared only by the OK handler. Combo boxes send CloseUp and Leave through their click
' handlers, which report to mcEventSettings unless mcODBC.ReportServer is set. Alignment option
' buttons pass 0 for left, 1 for center and 2 for right, to the sync routines for header and
' footer lines or to the Position of the active addendum entry in macAddendum.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI
Partial Friend Class frmReportHeadFoot
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Closing the drop-down list goes through the footer combo's click handler, so a mouse
    ''' selection is handled the same way as a click.
    ''' </summary>
    Private Sub cboFooterPage_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterPage.CloseUp
        cboFooterPage_ClickEvent(cboFooterPage, New System.EventArgs())
    End Sub

    Private Sub cboFooterDate_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDate.CloseUp
        cboFooterDate_ClickEvent(cboFooterDate, New System.EventArgs())
    End Sub

    Private Sub cboFooterDateTime_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDateTime.CloseUp
        cboFooterDateTime_ClickEvent(cboFooterDateTime, New System.EventArgs())
    End Sub

    Private Sub cboFooterPage_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboFooterPage.KeyDownEvent
        Dim Shift As Short = eventArgs.KeyCode \ &H10000
        ' Masking with Keys.KeyCode strips any modifier bits, so Shift+Down or Ctrl+Down still
        ' matches the Down comparison below.
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode And System.Windows.Forms.Keys.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Down Then
            ' When running as a report server, no UI event setting is applied; the key press
            ' itself is not changed either way.
            If Not mcODBC.ReportServer Then
                mcEventSettings.UseObject(cboFooterPage, EventAction.ngEADownArrowCombo)
            End If
        End If
    End Sub

    Private Sub cboFooterDate_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboFooterDate.KeyDownEvent
        Dim Shift As Short = eventArgs.KeyCode \ &H10000
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode And System.Windows.Forms.Keys.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Down Then
            If Not mcODBC.ReportServer Then
                mcEventSettings.UseObject(cboFooterDate, EventAction.ngEADownArrowCombo)
            End If
        End If
    End Sub

    Private Sub cboFooterDateTime_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboFooterDateTime.KeyDownEvent
        Dim Shift As Short = eventArgs.KeyCode \ &H10000
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode And System.Windows.Forms.Keys.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Down Then
            If Not mcODBC.ReportServer Then
                mcEventSettings.UseObject(cboFooterDateTime, EventAction.ngEADownArrowCombo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the combo repeats the click handling, so a value chosen by keyboard is processed the
    ''' same way as a mouse pick.
    ''' </summary>
    Private Sub cboFooterPage_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterPage.Leave
        cboFooterPage_ClickEvent(cboFooterPage, New System.EventArgs())
    End Sub

    Private Sub cboFooterDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDate.Leave
        cboFooterDate_ClickEvent(cboFooterDate, New System.EventArgs())
    End Sub

    Private Sub cboFooterDateTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDateTime.Leave
        cboFooterDateTime_ClickEvent(cboFooterDateTime, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Header combo Change handlers do not check mbLoading, so filling the combos during load sets
    ''' mbDirty; the load routine clears it afterwards.
    ''' </summary>
    Private Sub cboHeaderPage_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderPage.Change
        mbDirty = True
    End Sub

    Private Sub cboHeaderDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDate.Change
        mbDirty = True
    End Sub

    Private Sub cboHeaderDateTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDateTime.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' The click is reported to mcEventSettings as ngEAClickCombo; the CloseUp and Leave handlers
    ''' below also end up here.
    ''' </summary>
    Private Sub cboHeaderPage_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderPage.ClickEvent
        If Not mcODBC.ReportServer Then
            mcEventSettings.UseObject(cboHeaderPage, EventAction.ngEAClickCombo)
        End If
    End Sub

    Private Sub cboHeaderDate_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDate.ClickEvent
        If Not mcODBC.ReportServer Then
            mcEventSettings.UseObject(cboHeaderDate, EventAction.ngEAClickCombo)
        End If
    End Sub

    Private Sub cboHeaderDateTime_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDateTime.ClickEvent
        If Not mcODBC.ReportServer Then
            mcEventSettings.UseObject(cboHeaderDateTime, EventAction.ngEAClickCombo)
        End If
    End Sub

    Private Sub cboHeaderPage_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderPage.CloseUp
        cboHeaderPage_ClickEvent(cboHeaderPage, New System.EventArgs())
    End Sub

    Private Sub cboHeaderDate_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDate.CloseUp
        cboHeaderDate_ClickEvent(cboHeaderDate, New System.EventArgs())
    End Sub

    Private Sub cboHeaderDateTime_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDateTime.CloseUp
        cboHeaderDateTime_ClickEvent(cboHeaderDateTime, New System.EventArgs())
    End Sub

    Private Sub cboHeaderPage_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboHeaderPage.KeyDownEvent
        Dim Shift As Short = eventArgs.KeyCode \ &H10000
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode And System.Windows.Forms.Keys.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Down Then
            If Not mcODBC.ReportServer Then
                mcEventSettings.UseObject(cboHeaderPage, EventAction.ngEADownArrowCombo)
            End If
        End If
    End Sub

    Private Sub cboHeaderDate_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboHeaderDate.KeyDownEvent
        Dim Shift As Short = eventArgs.KeyCode \ &H10000
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode And System.Windows.Forms.Keys.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Down Then
            If Not mcODBC.ReportServer Then
                mcEventSettings.UseObject(cboHeaderDate, EventAction.ngEADownArrowCombo)
            End If
        End If
    End Sub

    Private Sub cboHeaderDateTime_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboHeaderDateTime.KeyDownEvent
        Dim Shift As Short = eventArgs.KeyCode \ &H10000
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode And System.Windows.Forms.Keys.KeyCode
        If KeyCode = System.Windows.Forms.Keys.Down Then
            If Not mcODBC.ReportServer Then
                mcEventSettings.UseObject(cboHeaderDateTime, EventAction.ngEADownArrowCombo)
            End If
        End If
    End Sub

    Private Sub cboHeaderPage_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderPage.Leave
        cboHeaderPage_ClickEvent(cboHeaderPage, New System.EventArgs())
    End Sub

    Private Sub cboHeaderDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDate.Leave
        cboHeaderDate_ClickEvent(cboHeaderDate, New System.EventArgs())
    End Sub

    Private Sub cboHeaderDateTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboHeaderDateTime.Leave
        cboHeaderDateTime_ClickEvent(cboHeaderDateTime, New System.EventArgs())
    End Sub

    Private Sub chkFooter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFooter.CheckStateChanged
        ' The array index picks the header or footer line; during load the event returns before
        ' anything is marked dirty or toggled.
        Dim Index As Short = chkFooter.GetIndex(eventSender)
        If mbLoading Then Exit Sub
        mbDirty = True
        ' An unchecked box passes 1 and a checked box passes 0; for example, unchecking footer box
        ' 2 calls MMToggleFooterLine(2, 1).
        If chkFooter(Index).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MMToggleFooterLine(Index, 1)
        Else
            MMToggleFooterLine(Index, 0)
        End If
    End Sub

    Private Sub chkHeader_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHeader.CheckStateChanged
        Dim Index As Short = chkHeader.GetIndex(eventSender)
        If mbLoading Then Exit Sub
        mbDirty = True
        ' Same mapping as the footer: unchecked passes 1, checked passes 0, for the line at the
        ' box's index.
        If chkHeader(Index).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            MMToggleHeaderLine(Index, 1)
        Else
            MMToggleHeaderLine(Index, 0)
        End If
    End Sub

    Private Sub chkMisc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMisc.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closing raises FormClosing, which asks about saving if mbDirty is set; mbCancelled keeps
        ' the True value set at load.
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' With no edits, OK behaves like Cancel: nothing is written back and mbCancelled stays
        ' True.
        If Not mbDirty Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' mbDirty is cleared before Close so FormClosing returns at once instead of prompting
        ' again; when this runs from the save prompt, FormClosing checks mbDirty afterwards to
        ' decide whether to cancel the close.
        mbDirty = False
        mbCancelled = False
        ' Header box 7 and footer box 3 are read into their flags before the update routines run,
        ' separate from the per-line toggles.
        mbAlwaysPrintHdr = IIf(chkHeader(7).CheckState = System.Windows.Forms.CheckState.Checked, True, False)
        mbAlwaysPrintFoot = IIf(chkFooter(3).CheckState = System.Windows.Forms.CheckState.Checked, True, False)
        MMUpdateHeader()
        MMUpdateFooter()
        ' The extra checkbox is read only after the header and footer updates.
        mbPrintRptDefinitions = IIf(chkMisc.CheckState = System.Windows.Forms.CheckState.Checked, True, False)
        Me.Close()
        ' The wait cursor is reset after Close returns, so it stays visible through the closing
        ' handlers.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmReportHeadFoot_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Every handler that checks mbLoading returns early while the steps below fill the
        ' controls and set initial selections.
        mbLoading = True
        MMFormUseObjects()
        MMSetTabOrder()
        MMLoadCombos()
        MMSelectOptions()
        ' Text and combo Change handlers do not check mbLoading and set mbDirty while the controls
        ' are filled, so both dirty flags are reset here after loading.
        mbDirty = False
        mbDirtyAddend = False
        ' Each addendum line's text is limited to 90 characters, and only one line is edited at a
        ' time in this box.
        txtAddendum.MaxLength = 90
        mbLoading = False
        ' mbCancelled stays True unless cmdOK_Click saves, so any other way of closing reports the
        ' dialog as cancelled.
        mbCancelled = True
        ' The prompt in FormClosing is skipped whenever mbForceUnload is True; it starts False
        ' here.
        mbForceUnload = False
        mcPlaybook.MMStatusMsg(StatusMsgCalls.mmStatusReady, Nothing)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmReportHeadFoot_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancel is kept in a local and written back in Finally, so every exit path, including the
        ' Exit Sub lines inside the Try, applies the decision.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        Try
            If mbForceUnload Then Exit Sub
            If Not mbDirty Then Exit Sub
            ' A Cancel answer keeps the form open, No closes it without saving, and any other
            ' answer runs the OK handler to save.
            Select Case mcMisc.ShowMessageBox("Do you want to save your changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, "")
                Case System.Windows.Forms.DialogResult.Cancel
                    Cancel = True
                    Exit Sub
                Case System.Windows.Forms.DialogResult.No
                    Exit Sub
                Case Else
                    cmdOK_Click(cmdOK, New System.EventArgs())
                    ' If mbDirty is still set after the OK handler ran, the close is cancelled and
                    ' the form stays open.
                    If mbDirty Then Cancel = True
            End Select
        Catch ex As Exception
            ' The exception is rethrown after Finally has copied Cancel back to the event
            ' arguments.
            Throw (ex)
        Finally
            eventArgs.Cancel = Cancel
        End Try
    End Sub

    Private Sub optAddendumLine1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddendumLine1.CheckedChanged
        ' Option buttons raise CheckedChanged for the button losing its check too, so only the
        ' newly checked line goes on.
        If mbLoading Then Exit Sub
        If Not optAddendumLine1.Checked Then Exit Sub
        MMSetAddendumAlign(MMGetAddendumAlign(1))
        ' Setting Text raises txtAddendum_TextChanged, which copies the text back into the active
        ' entry and sets both dirty flags; switching lines alone therefore counts as an edit.
        txtAddendum.Text = macAddendum(1).TextInfo
        mbDirty = True
        mbDirtyAddend = True
    End Sub

    Private Sub optAddendumLine2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddendumLine2.CheckedChanged
        If mbLoading Then Exit Sub
        If Not optAddendumLine2.Checked Then Exit Sub
        MMSetAddendumAlign(MMGetAddendumAlign(2))
        txtAddendum.Text = macAddendum(2).TextInfo
        mbDirty = True
        mbDirtyAddend = True
    End Sub

    Private Sub optAddendumLine3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddendumLine3.CheckedChanged
        If mbLoading Then Exit Sub
        If Not optAddendumLine3.Checked Then Exit Sub
        MMSetAddendumAlign(MMGetAddendumAlign(3))
        txtAddendum.Text = macAddendum(3).TextInfo
        mbDirty = True
        mbDirtyAddend = True
    End Sub

    Private Sub optAddendumLine4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddendumLine4.CheckedChanged
        If mbLoading Then Exit Sub
        If Not optAddendumLine4.Checked Then Exit Sub
        MMSetAddendumAlign(MMGetAddendumAlign(4))
        txtAddendum.Text = macAddendum(4).TextInfo
        mbDirty = True
        mbDirtyAddend = True
    End Sub

    Private Sub optAddendumLine5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddendumLine5.CheckedChanged
        If mbLoading Then Exit Sub
        ' The check is made through the late-bound sender rather than the named control, with the
        ' same effect as the other four handlers.
        If Not sender.Checked Then Exit Sub
        MMSetAddendumAlign(MMGetAddendumAlign(5))
        txtAddendum.Text = macAddendum(5).TextInfo
        mbDirty = True
        mbDirtyAddend = True
    End Sub

    Private Sub MMSetAddendumAlign(ByVal iAlign As Integer)
        ' The codes match the Position values written by the alignment handlers: 1 selects center,
        ' 2 selects right, and 0 or any other value, for example 7, selects left.
        Select Case iAlign
            Case 1
                optAlignAddendumCenter.Checked = True
            Case 2
                optAlignAddendumRight.Checked = True
            Case Else
                optAlignAddendumLeft.Checked = True
        End Select
    End Sub

    Private Sub optAlignAddendumLeft_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAlignAddendumLeft.CheckedChanged
        If mbLoading Then Exit Sub
        If sender.Checked Then
            ' Left alignment is stored as Position 0 on whichever addendum entry is active, then
            ' the change is marked dirty.
            macAddendum(MMGetActiveAddendumLine()).Position = 0
            mbDirty = True
            mbDirtyAddend = True
        End If
    End Sub

    Private Sub optAlignAddendumCenter_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAlignAddendumCenter.CheckedChanged
        If mbLoading Then Exit Sub
        If sender.Checked Then
            ' Center is stored as Position 1 on the active addendum entry.
            macAddendum(MMGetActiveAddendumLine()).Position = 1
            mbDirty = True
            mbDirtyAddend = True
        End If
    End Sub

    Private Sub optAlignAddendumRight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAlignAddendumRight.CheckedChanged
        If mbLoading Then Exit Sub
        If sender.Checked Then
            ' Right is stored as Position 2 on the active addendum entry.
            macAddendum(MMGetActiveAddendumLine()).Position = 2
            mbDirty = True
            mbDirtyAddend = True
        End If
    End Sub

    Private Function MMGetActiveAddendumLine() As Integer
        ' The first checked button wins, so the result is always 1 to 5 and can index macAddendum
        ' directly.
        If optAddendumLine1.Checked Then
            MMGetActiveAddendumLine = 1
        ElseIf optAddendumLine2.Checked Then
            MMGetActiveAddendumLine = 2
        ElseIf optAddendumLine3.Checked Then
            MMGetActiveAddendumLine = 3
        ElseIf optAddendumLine4.Checked Then
            MMGetActiveAddendumLine = 4
        Else
            ' Entry 5 is also the result when none of the five buttons is checked.
            MMGetActiveAddendumLine = 5
        End If
    End Function

    Private Sub optFooterCenter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFooterCenter.CheckedChanged
        ' Only the button gaining the check is handled; the index, taken from the control array,
        ' selects which footer line is aligned, with 1 meaning center.
        If eventSender.Checked Then
            Dim Index As Short = optFooterCenter.GetIndex(eventSender)
            If mbLoading Then Exit Sub
            MMSyncFootingAlignment(Index, 1)
            mbDirty = True
        End If
    End Sub

    Private Sub optFooterLeft_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFooterLeft.CheckedChanged
        ' The footer line at this index gets alignment code 0, left.
        If eventSender.Checked Then
            Dim Index As Short = optFooterLeft.GetIndex(eventSender)
            If mbLoading Then Exit Sub
            MMSyncFootingAlignment(Index, 0)
            mbDirty = True
        End If
    End Sub

    Private Sub optFooterRight_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFooterRight.CheckedChanged
        ' The footer line at this index gets alignment code 2, right.
        If eventSender.Checked Then
            Dim Index As Short = optFooterRight.GetIndex(eventSender)
            If mbLoading Then Exit Sub
            MMSyncFootingAlignment(Index, 2)
            mbDirty = True
        End If
    End Sub

    Private Sub optHeaderCenter_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optHeaderCenter.CheckedChanged
        ' Same pattern as the footer buttons: the header line at this index gets code 1, center.
        If eventSender.Checked Then
            Dim Index As Short = optHeaderCenter.GetIndex(eventSender)
            If mbLoading Then Exit Sub
            MMSyncHeadingAlignment(Index, 1)
            mbDirty = True
        End If
    End Sub

    Private Sub optHeaderLeft_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optHeaderLeft.CheckedChanged
        ' The header line at this index gets code 0, left.
        If eventSender.Checked Then
            Dim Index As Short = optHeaderLeft.GetIndex(eventSender)
            If mbLoading Then Exit Sub
            MMSyncHeadingAlignment(Index, 0)
            mbDirty = True
        End If
    End Sub

    Private Sub optHeaderRight_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optHeaderRight.CheckedChanged
        ' The header line at this index gets code 2, right.
        If eventSender.Checked Then
            Dim Index As Short = optHeaderRight.GetIndex(eventSender)
            If mbLoading Then Exit Sub
            MMSyncHeadingAlignment(Index, 2)
            mbDirty = True
        End If
    End Sub

    Private Sub txtAddendum_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAddendum.TextChanged
        If mbLoading Then Exit Sub
        ' The text is stored on the entry picked by the checked line button, so switching lines
        ' before typing changes which entry receives the edits.
        macAddendum(MMGetActiveAddendumLine()).TextInfo = txtAddendum.Text
        mbDirty = True
        mbDirtyAddend = True
    End Sub

    Private Sub txtFooterFreeForm_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFooterFreeForm.Change
        ' Free-form and header text Change handlers only set mbDirty, and they also fire during
        ' load; the load routine clears the flag afterwards.
        mbDirty = True
    End Sub

    Private Sub txtHeaderMain_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHeaderMain.Change
        mbDirty = True
    End Sub

    Private Sub txtHeaderReport_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHeaderReport.Change
        mbDirty = True
    End Sub

    Private Sub txtHeaderSubtitle_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHeaderSubtitle.Change
        mbDirty = True
    End Sub

    Private Sub _optHeaderRight_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optHeaderRight_0.CheckedChanged

    End Sub

    Private Sub _optHeaderLeft_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optHeaderLeft_0.CheckedChanged

    End Sub

    Private Sub _optHeaderCenter_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _optHeaderCenter_0.CheckedChanged

    End Sub

    Private Sub txtHeaderSubtitle_MaskInputRejected(ByVal sender As Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles txtHeaderSubtitle.MaskInputRejected

    End Sub
End Class
