' Event handlers for the practice preferences form, most of which return early while mbLoading is
' set and otherwise record that something changed, either by setting mbDirty directly or by
' calling SetTabDirty. A few handlers also keep dependent controls in step: the
' display-patient-status box enables or clears the require-status box, element 1 of
' chkPayEntryDefaults reloads a code list, and the encounter facility box refreshes its
' indicators. The contract edits grid moves a row within its contract group, whose first and last
' rows are read from columns 5 and 6 of that row. Column 8 of that grid toggles a lock picture
' that also changes the column 9 background, and the right-click handler checks that background
' before showing its menu. The printing tree opens a popup on right click and toggles node
' expansion on other clicks, rebuilding the tree only when the popup reports a change.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.EventSettings

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    '******************************************************************************
    'Form:      frmPracticePrefs
    '
    'Purpose:   Maintains setting used throughout program
    '******************************************************************************
    '******************************************************************************
    ' Form Variables
    '******************************************************************************

    '*******************************************************************************
    '       WriteOffBalance Events
    '*******************************************************************************

    ' If the user presses "key down" when the drop down is selected, the
    ' down action is eaten by the drop down window, capture the code and
    ' open the drop down.
    Private Sub cboWriteOffBal_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboWriteOffBal.KeyDownEvent
        ' Index identifies which element of the cboWriteOffBal control array raised the event, so
        ' the same element is passed on to UseObject.
        Dim Index As Short = cboWriteOffBal.GetIndex(eventSender)

        ' Only the Down key is handled; every other key falls through the Select with no action.
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Down
                gcEventSettings.UseObject(cboWriteOffBal(Index), e_valDropDown, Nothing)

        End Select
    End Sub
    Private Sub cboWriteOffBal_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cboWriteOffBal.Leave
        Dim Index As Short = cboWriteOffBal.GetIndex(eventSender)
        ' Leaving the combo replays the click handler for the same element, so whatever that
        ' handler does with the selection also runs when focus moves away without a click.
        cboWriteOffBal_ClickEvent(cboWriteOffBal.Item(Index), New System.EventArgs())
    End Sub

    Private Sub chkAllowOnTheFlyReasonCode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAllowOnTheFlyReasonCode.CheckStateChanged
        ' While mbLoading is set, changes to the box do not mark the form dirty; the same guard
        ' opens most handlers below.
        If mbLoading = True Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkASSrchAhead_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkASSrchAhead.CheckStateChanged
        Dim Index As Short = chkASSrchAhead.GetIndex(eventSender)

        If mbLoading = True Then Exit Sub
        mbDirty = True
    End Sub
    Private Sub chkBillable_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBillable.CheckStateChanged
        If mbLoading Then Exit Sub
        ' Here the change is recorded through SetTabDirty rather than by setting mbDirty directly,
        ' as the handlers above do.
        SetTabDirty(True)
    End Sub
    Private Sub chkClinical_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkClinical.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    Private Sub chkDisplayPatStatus_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayPatStatus.CheckStateChanged
        If mbLoading = True Then Exit Sub

        mbDirty = True
        ' The require-status box follows this one: unchecking display first clears the requirement
        ' and then disables it, so it can never stay checked while display is off. Clearing it
        ' raises its own CheckStateChanged, which sets mbDirty again.
        If chkDisplayPatStatus.CheckState = System.Windows.Forms.CheckState.Checked Then
            chkRqPatStatus.Enabled = True
        Else
            chkRqPatStatus.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkRqPatStatus.Enabled = False
        End If

    End Sub

    Private Sub chkPayEntryDefaults_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPayEntryDefaults.CheckStateChanged
        Dim Index As Short = chkPayEntryDefaults.GetIndex(eventSender)
        If mbLoading = True Then Exit Sub

        mbDirty = True
        ' Only element 1 of the chkPayEntryDefaults array reloads the credit transaction codes;
        ' other elements only mark the form dirty.
        If Index = 1 Then
            LoadUtilizeCreditTransCodes()
        End If

    End Sub
    Private Sub chkSchedViewOptions_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSchedViewOptions.CheckStateChanged
        Dim Index As Short = chkSchedViewOptions.GetIndex(eventSender)

        If mbLoading = True Then Exit Sub

        mbDirty = True

    End Sub
    Private Sub chkAllowIntervalOverride_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkAllowIntervalOverride.CheckStateChanged
        ' The warning comes before the mbLoading check, so it appears whenever the box becomes
        ' unchecked while mbASAllowIntervalOverrides is True, even during load. And, not AndAlso,
        ' is used, so both sides are always evaluated.
        If mbASAllowIntervalOverrides = True And chkAllowIntervalOverride.CheckState = CheckState.Unchecked Then
            gcMisc.ShowMessageBox("Disabling the Allow Interval Overrides practice preference can significantly impact the ability to schedule appointments in this practice. " & vbNewLine & "Please verify that all intervals and increments on events, event chains, resources and templates are increments of the practice's default time interval prior to making this change.", MsgBoxStyle.Exclamation, "")
        End If
        If mbLoading = True Then Exit Sub

        mbDirty = True
    End Sub
    Private Sub chkSchedAppts_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSchedAppts.CheckStateChanged
        Dim Index As Short = chkSchedAppts.GetIndex(eventSender)

        If mbLoading = True Then Exit Sub

        mbDirty = True

    End Sub
    Private Sub chkOptical_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOptical.CheckStateChanged
        If mbLoading = True Then Exit Sub
        SetTabDirty(True)
    End Sub

    '*******************************************************************************
    ' DemoPatPref Events
    '*******************************************************************************

    Private Sub chkPatTypeReq_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPatTypeReq.CheckStateChanged
        If mbLoading = True Then Exit Sub
        SetTabDirty(True)
    End Sub
    Private Sub ChkRqPatStatus_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRqPatStatus.CheckStateChanged
        If mbLoading = True Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub chkEncounterReqFacility_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkEncounterReqFacility.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
        ' SetEncounterRequireFacilityInds runs after the tab is marked dirty, and only for changes
        ' made outside loading.
        SetEncounterRequireFacilityInds()
    End Sub


    Private Sub chkSlidingFee_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSlidingFee.CheckStateChanged
        Dim Index As Short = chkSlidingFee.GetIndex(eventSender)

        If mbLoading = True Then Exit Sub

        mbDirty = True

    End Sub

    Private Sub chkStmtRemitPhone_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStmtRemitPhone.CheckStateChanged
        If mbLoading = True Then Exit Sub
        SetTabDirty(True)
    End Sub

    '*******************************************************************************
    '       Waitlist Processing Events
    '*******************************************************************************
    Private Sub chkWaitlistProcessing_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWaitlistProcessing.CheckStateChanged
        If mbLoading = True Then Exit Sub
        mbDirty = True
    End Sub

    Private Sub cmdContractEditDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContractEditDemote.ClickEvent
        'Demote button
        Dim Index As Short = cmdContractEditDemote.GetIndex(eventSender)
        ' A is the active row, B the first row and C the last row of that row's contract group.
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer

        On Error GoTo ErrorHandler

        A = sprContractEdits.ActiveRow
        ' An ActiveRow below 0 means no row is selected, so nothing is moved.
        If A < 0 Then Exit Sub 'invalid selection
        sprContractEdits.GetInteger(5, A, B)
        sprContractEdits.GetInteger(6, A, C)
        ' Rows outside the range B to C are ignored without a message; for example with B = 3 and
        ' C = 6, only rows 3 through 6 can be demoted.
        If A < B Then Exit Sub 'not valid
        If A > C Then Exit Sub 'not valid
        ' A row already at the end of its group cannot move down, so the user is told instead.
        If A = C Then
            gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        ' Element 0 moves the row down by one; any other element sends it straight to the last row
        ' of the group. With B = 3, C = 6 and A = 4, element 0 moves it to row 5 and the other
        ' element to row 6.
        If Index = 0 Then
            With sprContractEdits
                ' Columns 1 through 9 of row A form the source block, and DestRow sets where it
                ' goes before Action 21 is applied.
                .Col = 1 : .Row = A : .Col2 = 9 : .Row2 = A
                .DestCol = 1 : .DestRow = A + 1
                .Action = 21
                ' Row is set to the destination before Action 0, so that action works on the row's
                ' new position rather than its old one.
                .Col = .ActiveCol : .Row = A + 1 : .Action = 0
            End With
        Else
            With sprContractEdits
                .Col = 1 : .Row = A : .Col2 = 9 : .Row2 = A
                .DestCol = 1 : .DestRow = C
                .Action = 21
                .Col = .ActiveCol : .Row = C : .Action = 0
            End With

        End If
        Call SetTabDirty(True)


ExitProc:
        Exit Sub

ErrorHandler:
        ' Any runtime error is reported with the handler's name, and Resume ExitProc then leaves
        ' without marking the tab dirty.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdContractEditDemote")
        Resume ExitProc

    End Sub
    Private Sub cmdContractEditPromote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdContractEditPromote.ClickEvent
        'Promote Button
        Dim Index As Short = cmdContractEditPromote.GetIndex(eventSender)
        Dim A As Integer
        Dim B As Integer
        Dim C As Integer

        On Error GoTo ErrorHandler

        A = sprContractEdits.ActiveRow
        ' This mirrors the demote handler: the same group bounds are read, and rows outside B to C
        ' are ignored.
        If A < 0 Then Exit Sub 'invalid selection
        sprContractEdits.GetInteger(5, A, B)
        sprContractEdits.GetInteger(6, A, C)
        If A < B Then Exit Sub 'not valid
        If A > C Then Exit Sub 'not valid
        ' A row already at the start of its group cannot move up.
        If A = B Then
            gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        ' Element 0 moves the row up one place; any other element sends it to the first row of the
        ' group. With B = 3 and A = 5, element 0 moves it to row 4 and the other element to row 3.
        If Index = 0 Then
            With sprContractEdits
                .Col = 1 : .Row = A : .Col2 = 9 : .Row2 = A
                .DestCol = 1 : .DestRow = A - 1
                .Action = 21
                .Col = .ActiveCol : .Row = A - 1 : .Action = 0
            End With
        Else
            With sprContractEdits
                .Col = 1 : .Row = A : .Col2 = 9 : .Row2 = A
                .DestCol = 1 : .DestRow = B
                .Action = 21
                .Col = .ActiveCol : .Row = B : .Action = 0
            End With
        End If
        Call SetTabDirty(True)

ExitProc:
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdContractEditPromote")
        Resume ExitProc

    End Sub

    Private Sub lstPrinting_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstPrinting.MouseUp
        Dim dirtyFlag As Boolean

        ' Button 2 with a selected item opens the printer popup, whose return value says whether
        ' anything changed. Any other click toggles expansion of the selected node, but only when
        ' that node has dependents.
        If Button = 2 And lstPrinting.ListIndex >= 0 Then
            dirtyFlag = ShowPrinterPopupMenu(Me, "P")
        Else
            ' The two branches form a toggle: a collapsed node with dependents is expanded, an
            ' expanded one is collapsed.
            If mclstPrinting.DependentCount(mclstPrinting.ListIndex, 1) > 0 And Not mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) Then
                mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) = True
            ElseIf mclstPrinting.DependentCount(mclstPrinting.ListIndex, 1) > 0 And mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) Then
                mclstPrinting.ItemExpand(mclstPrinting.ListIndex, Nothing) = False
            End If
        End If

        ' dirtyFlag stays False on the click-to-expand path, so only a change made through the
        ' popup marks the printing tab dirty and rebuilds the tree.
        If dirtyFlag Then
            mabTabDirty(mmTabPrinting) = True
            mbDirty = True
            RefreshPrintingTree(Me, "P")
        End If
    End Sub
    Private Sub optFeeTicket_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFeeTicket.CheckedChanged
        ' CheckedChanged fires both for the option losing its check and for the one gaining it.
        ' Testing Checked means only the newly selected option marks the tab dirty.
        If eventSender.Checked Then
            Dim Index As Short = optFeeTicket.GetIndex(eventSender)
            If mbLoading = False Then
                SetTabDirty(True)
            End If
        End If
    End Sub
    Private Sub optFeeTicketAppt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFeeTicketAppt.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optFeeTicketAppt.GetIndex(eventSender)
            If mbLoading = True Then Exit Sub
            SetTabDirty(True)
        End If
    End Sub
    Private Sub optFeeTicketEnc_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optFeeTicketEnc.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optFeeTicketEnc.GetIndex(eventSender)
            If mbLoading = True Then Exit Sub
            SetTabDirty(True)
        End If
    End Sub
    '*******************************************************************************
    '       Require User Defined #'s Replace Name
    '*******************************************************************************
    Private Sub optRequireUD1Name_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRequireUD1Name.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optRequireUD1Name.GetIndex(eventSender)
            If mbLoading = True Then Exit Sub
            SetTabDirty(True)
        End If
    End Sub
    Private Sub optRequireUD2Name_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRequireUD2Name.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optRequireUD2Name.GetIndex(eventSender)
            If mbLoading = True Then Exit Sub
            SetTabDirty(True)
        End If
    End Sub
    Private Sub optEncounterReqFacility_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles optEncounterReqFacility.CheckedChanged
        If eventSender.Checked Then
            Dim Index As Short = optEncounterReqFacility.GetIndex(eventSender)
            If mbLoading = True Then Exit Sub
            SetTabDirty(True)
        End If
    End Sub
    Private Sub sprAutoFlow_ComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As UI.MITAREXSpread.SpreadComboSelChangeArgs) Handles sprAutoFlow.ComboSelChange
        Dim Index As Short = sprAutoFlow.GetIndex(eventSender)
        If mbLoading = True Then Exit Sub

        ' Only the auto flow tab's entry in mabTabDirty is set here; mbDirty is left unchanged.
        mabTabDirty(mmTabAutoFlow) = True
    End Sub

    Private Sub sprContractEdits_ClickEvent(eventSender As Object, eventArgs As UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprContractEdits.ClickEvent
        Dim A As Integer
        Dim B As Integer

        On Error GoTo ErrorHandler

        ' Row 0 is the header row, so clicks there are ignored.
        If eventArgs.Row = 0 Then Exit Sub
        'get start and end row for Contract
        sprContractEdits.GetInteger(5, eventArgs.Row, B)
        sprContractEdits.GetInteger(6, eventArgs.Row, A)
        ' Clicks below MaxRows leave through ExitProc, which also skips MMForceAlertForCEEdits.
        If eventArgs.Row > sprContractEdits.MaxRows Then GoTo ExitProc
        Select Case eventArgs.Col
            Case 8
                ' Column 8 can only be toggled on rows from mlChargeEntryMinRange to
                ' mlChargeEntryMaxRange - 1. For example, with a minimum of 2 and a maximum of 10,
                ' rows 2 through 9 qualify, and the cell must also have a White background.
                If eventArgs.Row < mlChargeEntryMinRange Then Exit Sub
                If eventArgs.Row > mlChargeEntryMaxRange - 1 Then Exit Sub 'can not lock a non selectable row
                With sprContractEdits
                    .Col = eventArgs.Col
                    .Row = eventArgs.Row
                    If .BackColor <> System.Drawing.Color.White Then Exit Sub
                    ' With no picture, the cell gets the check image, columns 4 and 9 are cleared,
                    ' and column 9 gets the disabled background. Otherwise the picture is removed
                    ' and column 9 gets the enabled background again. The right-click handler only
                    ' shows its menu on a White column 9 cell, so the background set here decides
                    ' whether that menu opens.
                    If .TypePictPicture Is Nothing Then
                        .TypePictPicture = imgCheck.Image
                        .SetText(4, eventArgs.Row, Nothing)
                        .SetText(9, eventArgs.Row, Nothing)
                        .Col = 9 : .BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                    Else
                        .TypePictPicture = Nothing
                        .Col = 9 : .BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                    End If
                End With
                SetTabDirty(True)
        End Select
        ' This runs after any data-row click within MaxRows. It is skipped when a column 8 click
        ' leaves early through Exit Sub.
        MMForceAlertForCEEdits()

ExitProc:
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "sprContractEditsClick")
        Resume ExitProc

    End Sub

    Private Sub sprContractEdits_RightClick(eventSender As Object, eventArgs As UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprContractEdits.RightClick
        On Error GoTo ErrorHandler
        Select Case eventArgs.Col
            Case 9
                With sprContractEdits
                    .Col = eventArgs.Col
                    .Row = eventArgs.Row
                    ' The popup is only offered for column 9 cells whose background is White;
                    ' other columns do nothing.
                    If .BackColor <> System.Drawing.Color.White Then Exit Sub
                End With
                MMContractEditsShowPopupMenu(eventArgs.Col, eventArgs.Row)
        End Select

ExitProc:
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "sprContractEditRightClick")
        Resume ExitProc

    End Sub

    Private Sub sprPeopleProvider_EditChange(ByVal sender As Object, ByVal e As EventArgs) Handles sprPeopleProvider.EditChange
        ' Edits in the provider grid set mbDirty only and do not touch any tab's dirty flag.
        If mbLoading = True Then Exit Sub
        mbDirty = True
    End Sub

End Class
