' Wires the practice preferences form's combo boxes into one shared pattern. Each user selection
' is reported to gcEventSettings.UseObject as eaChange and, unless mbLoading is set, marks the
' form dirty, either through SetTabDirty(True) or by setting mbDirty directly. CloseUp, Leave and
' Change handlers mostly call the control's ClickEvent handler, so closing, leaving or editing a
' combo ends in the same record-and-dirty step, while a Down arrow key is recorded only as
' eaClick. Combos in control arrays map the sender to its index with GetIndex and pass that item
' on, so the called handler finds the same index again. The interval combo asks the user to
' confirm a new scheduling increment and puts the stored value back on refusal, and the processor
' combo loads vendor fields from the ItemData of the selected row.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Base

Partial Friend Class frmPracticePrefs
	Inherits NGEPMBaseForm

	''' <summary>
	''' Closing this list runs cboFacilityType's click handler rather than one of its own and passes
	''' cboNumOfDXOnClaims as the sender, so that handler's code decides what is recorded and
	''' whether anything is marked dirty.
	''' </summary>
	Private Sub cboNumOfDXOnClaims_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNumOfDXOnClaims.CloseUp
		cboFacilityType_ClickEvent(cboNumOfDXOnClaims, New System.EventArgs())
	End Sub

	Private Sub cboNumOfDXOnClaims_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboNumOfDXOnClaims.KeyDownEvent
		' The Down arrow opens the list. It is recorded as a click, not a
		' change, and it does not mark the settings dirty.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboNumOfDXOnClaims, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	''' <summary>
	''' A typed edit is treated exactly like a pick from the list, so both paths record eaChange and
	''' mark the tab dirty in one place.
	''' </summary>
	Private Sub cboInvoiceSort_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboInvoiceSort.Change
		cboInvoiceSort_ClickEvent(cboInvoiceSort, New System.EventArgs())
	End Sub

	''' <summary>
	''' The change is recorded even while mbLoading is set. Only the dirty marking is skipped during
	''' load, so filling the combo from code does not count as a user edit.
	''' </summary>
	Private Sub cboInvoiceSort_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboInvoiceSort.ClickEvent
		gcEventSettings.UseObject(cboInvoiceSort, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then Call SetTabDirty(True)
	End Sub

	''' <summary>
	''' Unlike cboInvoiceSort, this combo sets mbDirty directly and does not go through SetTabDirty.
	''' It has no Change handler, so a typed edit reaches this code only through CloseUp or Leave.
	''' </summary>
	Private Sub cboPatSIMExc_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatSIMExc.ClickEvent
		gcEventSettings.UseObject(cboPatSIMExc, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	''' <summary>
	''' Closing the list repeats the click step. The value may be recorded twice for one pick, and
	''' the repeat sets mbDirty to True again.
	''' </summary>
	Private Sub cboPatSIMExc_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatSIMExc.CloseUp
		cboPatSIMExc_ClickEvent(cboPatSIMExc, New System.EventArgs())
	End Sub

	Private Sub cboPatSIMExc_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPatSIMExc.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboPatSIMExc, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	''' <summary>
	''' Leaving the control also runs the click step, so a value typed without opening the list is
	''' still recorded and marks the form dirty once focus moves on.
	''' </summary>
	Private Sub cboPatSIMExc_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatSIMExc.Leave
		cboPatSIMExc_ClickEvent(cboPatSIMExc, New System.EventArgs())
	End Sub

	Private Sub cboSort_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSort.Change
		cboSort_ClickEvent(cboSort, New System.EventArgs())
	End Sub

	''' <summary>
	''' Same shape as cboInvoiceSort: the change is recorded on every call, but SetTabDirty is
	''' called only after loading has finished.
	''' </summary>
	Private Sub cboSort_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSort.ClickEvent
		gcEventSettings.UseObject(cboSort, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then Call SetTabDirty(True)
	End Sub

	''' <summary>
	''' Here a Change only sets mbDirty and records nothing. The click handler below records without
	''' touching mbDirty, so a pick that raises no Change is recorded but does not mark the form
	''' dirty.
	''' </summary>
	Private Sub cboSourceAdmission_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSourceAdmission.Change
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboSourceAdmission_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSourceAdmission.ClickEvent
		gcEventSettings.UseObject(cboSourceAdmission, EventSettings.EventAction.eaChange, Nothing)
	End Sub

	''' <summary>
	''' Closing the list records the value through the click handler. Because that handler does not
	''' set mbDirty, closing alone never marks the form dirty.
	''' </summary>
	Private Sub cboSourceAdmission_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSourceAdmission.CloseUp
		cboSourceAdmission_ClickEvent(cboSourceAdmission, New System.EventArgs())
	End Sub

	Private Sub cboSourceAdmission_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSourceAdmission.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboSourceAdmission, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboStmtAging_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboStmtAging.Change
		cboStmtAging_ClickEvent(cboStmtAging, New System.EventArgs())
	End Sub

	Private Sub cboStmtAging_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboStmtAging.ClickEvent
		gcEventSettings.UseObject(cboStmtAging, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then Call SetTabDirty(True)
	End Sub

	''' <summary>
	''' cboVoidChargeAdjust handles Change, ClickEvent, CloseUp, KeyDown and Leave. Every path
	''' except KeyDown ends in the click handler below.
	''' </summary>
	Private Sub cboVoidChargeAdjust_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVoidChargeAdjust.Change
		cboVoidChargeAdjust_ClickEvent(cboVoidChargeAdjust, New System.EventArgs())
	End Sub

	''' <summary>
	''' During load the change is still recorded, but mbDirty is left as it is. After load, any of
	''' the four routed events sets it to True.
	''' </summary>
	Private Sub cboVoidChargeAdjust_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVoidChargeAdjust.ClickEvent
		gcEventSettings.UseObject(cboVoidChargeAdjust, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboVoidChargeAdjust_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVoidChargeAdjust.CloseUp
		cboVoidChargeAdjust_ClickEvent(cboVoidChargeAdjust, New System.EventArgs())
	End Sub

	Private Sub cboVoidChargeAdjust_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboVoidChargeAdjust.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboVoidChargeAdjust, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	''' <summary>
	''' Leaving the control runs the click step again, so a value typed into the combo is recorded
	''' before focus moves on.
	''' </summary>
	Private Sub cboVoidChargeAdjust_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVoidChargeAdjust.Leave
		cboVoidChargeAdjust_ClickEvent(cboVoidChargeAdjust, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboAccountPayment follows the same five-handler layout as cboVoidChargeAdjust, and its dirty
	''' flag is set directly through mbDirty.
	''' </summary>
	Private Sub cboAccountPayment_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountPayment.Change
		cboAccountPayment_ClickEvent(cboAccountPayment, New System.EventArgs())
	End Sub

	Private Sub cboAccountPayment_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountPayment.ClickEvent
		gcEventSettings.UseObject(cboAccountPayment, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboAccountPayment_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountPayment.CloseUp
		cboAccountPayment_ClickEvent(cboAccountPayment, New System.EventArgs())
	End Sub

	Private Sub cboAccountPayment_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAccountPayment.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboAccountPayment, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboAccountPayment_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountPayment.Leave
		cboAccountPayment_ClickEvent(cboAccountPayment, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboAppAcctCr, cboAppAcctDeb, cboAppVisCr and cboAppVisDeb share one shape: click records and
	''' sets mbDirty, while CloseUp and Leave rerun the click step. None of them handles Change, so
	''' a typed edit is caught only on CloseUp or Leave.
	''' </summary>
	Private Sub cboAppAcctCr_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppAcctCr.ClickEvent
		gcEventSettings.UseObject(cboAppAcctCr, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboAppAcctCr_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppAcctCr.CloseUp
		cboAppAcctCr_ClickEvent(cboAppAcctCr, New System.EventArgs())
	End Sub

	Private Sub cboAppAcctCr_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAppAcctCr.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboAppAcctCr, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboAppAcctCr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppAcctCr.Leave
		cboAppAcctCr_ClickEvent(cboAppAcctCr, New System.EventArgs())
	End Sub

	''' <summary>
	''' Same shape as cboAppAcctCr. It records eaChange on every call and sets mbDirty only when not
	''' loading.
	''' </summary>
	Private Sub cboAppAcctDeb_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppAcctDeb.ClickEvent
		gcEventSettings.UseObject(cboAppAcctDeb, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboAppAcctDeb_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppAcctDeb.CloseUp
		cboAppAcctDeb_ClickEvent(cboAppAcctDeb, New System.EventArgs())
	End Sub

	Private Sub cboAppAcctDeb_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAppAcctDeb.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboAppAcctDeb, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboAppAcctDeb_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppAcctDeb.Leave
		cboAppAcctDeb_ClickEvent(cboAppAcctDeb, New System.EventArgs())
	End Sub

	''' <summary>
	''' Same shape as cboAppAcctCr. Closing the list or leaving the control both record the value
	''' again.
	''' </summary>
	Private Sub cboAppVisCr_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppVisCr.ClickEvent
		gcEventSettings.UseObject(cboAppVisCr, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboAppVisCr_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppVisCr.CloseUp
		cboAppVisCr_ClickEvent(cboAppVisCr, New System.EventArgs())
	End Sub

	Private Sub cboAppVisCr_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAppVisCr.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboAppVisCr, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboAppVisCr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppVisCr.Leave
		cboAppVisCr_ClickEvent(cboAppVisCr, New System.EventArgs())
	End Sub

	''' <summary>
	''' Same shape as cboAppAcctCr. A Down arrow key is recorded as eaClick and does not mark
	''' anything dirty.
	''' </summary>
	Private Sub cboAppVisDeb_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppVisDeb.ClickEvent
		gcEventSettings.UseObject(cboAppVisDeb, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboAppVisDeb_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppVisDeb.CloseUp
		cboAppVisDeb_ClickEvent(cboAppVisDeb, New System.EventArgs())
	End Sub

	Private Sub cboAppVisDeb_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAppVisDeb.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboAppVisDeb, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboAppVisDeb_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAppVisDeb.Leave
		cboAppVisDeb_ClickEvent(cboAppVisDeb, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboBadDebt is a control array. GetIndex turns the sender into its slot number and
	''' Item(index) passes that same member on, so the click handler can call GetIndex again on it
	''' and get the same slot. For example, a Change on member 2 reaches ClickEvent with member 2 as
	''' the sender.
	''' </summary>
	Private Sub cboBadDebt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBadDebt.Change
		Dim index As Short = cboBadDebt.GetIndex(eventSender)
		cboBadDebt_ClickEvent(cboBadDebt.Item(index), New System.EventArgs())
	End Sub

	''' <summary>
	''' The record names the single member that fired. SetTabDirty marks the tab no matter which
	''' member changed.
	''' </summary>
	Private Sub cboBadDebt_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBadDebt.ClickEvent
		Dim Index As Short = cboBadDebt.GetIndex(eventSender)
		gcEventSettings.UseObject(cboBadDebt.Item(Index), EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then Call SetTabDirty(True)
	End Sub

	Private Sub cboBadDebt_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBadDebt.CloseUp
		Dim index As Short = cboBadDebt.GetIndex(eventSender)
		cboBadDebt_ClickEvent(cboBadDebt.Item(index), New System.EventArgs())
	End Sub

	''' <summary>
	''' The index is looked up for every key, but only the Down arrow uses it, to record eaClick for
	''' that member.
	''' </summary>
	Private Sub cboBadDebt_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboBadDebt.KeyDownEvent
		Dim Index As Short = cboBadDebt.GetIndex(eventSender)
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboBadDebt.Item(Index), EventSettings.EventAction.eaClick, Nothing)
	End Sub

	''' <summary>
	''' Leaving any member of the array records that member's value and marks the tab dirty, using
	''' the same index round trip as Change and CloseUp.
	''' </summary>
	Private Sub cboBadDebt_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBadDebt.Leave
		Dim index As Short = cboBadDebt.GetIndex(eventSender)
		cboBadDebt_ClickEvent(cboBadDebt.Item(index), New System.EventArgs())
	End Sub

	''' <summary>
	''' The default reminder, start time and end time combos have only a click handler. A pick
	''' records eaChange and sets mbDirty after load, and no CloseUp or Leave handler repeats that
	''' step.
	''' </summary>
	Private Sub cboDefApptReminder_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefApptReminder.ClickEvent
		gcEventSettings.UseObject(cboDefApptReminder, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboDefEndTime_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefEndTime.ClickEvent
		gcEventSettings.UseObject(cboDefEndTime, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboDefStartTime_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefStartTime.ClickEvent
		gcEventSettings.UseObject(cboDefStartTime, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	''' <summary>
	''' cboDiagCodeLib uses the same click, CloseUp, KeyDown and Leave layout as the
	''' application-account combos and sets mbDirty directly.
	''' </summary>
	Private Sub cboDiagCodeLib_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiagCodeLib.ClickEvent
		gcEventSettings.UseObject(cboDiagCodeLib, EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboDiagCodeLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiagCodeLib.CloseUp
		cboDiagCodeLib_ClickEvent(cboDiagCodeLib, New System.EventArgs())
	End Sub

	Private Sub cboDiagCodeLib_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDiagCodeLib.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboDiagCodeLib, EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboDiagCodeLib_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiagCodeLib.Leave
		cboDiagCodeLib_ClickEvent(cboDiagCodeLib, New System.EventArgs())
	End Sub

	''' <summary>
	''' A Change on any cboExport member is passed to the click handler with that member as the
	''' sender.
	''' </summary>
	Private Sub cboExport_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExport.Change
		Dim index As Short = cboExport.GetIndex(eventSender)
		cboExport_ClickEvent(cboExport.Item(index), New System.EventArgs())
	End Sub

	''' <summary>
	''' The early exit while mbLoading is set skips even the recording, unlike the other click
	''' handlers, which record during load. Because of the exit, the later mbLoading check always
	''' passes.
	''' </summary>
	Private Sub cboExport_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboExport.ClickEvent
		Dim Index As Short = cboExport.GetIndex(eventSender)
		If mbLoading = True Then Exit Sub
		gcEventSettings.UseObject(cboExport.Item(Index), EventSettings.EventAction.eaChange, Nothing)
		If Not mbLoading Then Call SetTabDirty(True)
	End Sub

	''' <summary>
	''' The order differs from the other handlers: the tab is marked dirty before the change is
	''' recorded, and no Change handler exists for this array.
	''' </summary>
	Private Sub cboFeeTicketUser_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFeeTicketUser.ClickEvent
		Dim Index As Short = cboFeeTicketUser.GetIndex(eventSender)
		If Not mbLoading Then Call SetTabDirty(True)
		gcEventSettings.UseObject(cboFeeTicketUser.Item(Index), EventSettings.EventAction.eaChange, Nothing)
	End Sub

	Private Sub cboFeeTicketUser_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFeeTicketUser.CloseUp
		Dim index As Short = cboFeeTicketUser.GetIndex(eventSender)
		cboFeeTicketUser_ClickEvent(cboFeeTicketUser.Item(index), New System.EventArgs())
	End Sub

	Private Sub cboFeeTicketUser_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboFeeTicketUser.KeyDownEvent
		Dim Index As Short = cboFeeTicketUser.GetIndex(eventSender)
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then gcEventSettings.UseObject(cboFeeTicketUser.Item(Index), EventSettings.EventAction.eaClick, Nothing)
	End Sub

	Private Sub cboFeeTicketUser_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFeeTicketUser.Leave
		Dim index As Short = cboFeeTicketUser.GetIndex(eventSender)
		cboFeeTicketUser_ClickEvent(cboFeeTicketUser.Item(index), New System.EventArgs())
	End Sub

	''' <summary>
	''' Compares the newly selected interval with the stored increment msASDefaultIncrement. A
	''' different value needs the user's confirmation before the tab counts as changed. No mbLoading
	''' check guards this handler.
	''' </summary>
	Private Sub cboInterval_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboInterval.Change
		Dim sInterval As String
		Dim iCounter As Short
		sInterval = vbNullString
		' Takes the TagVariant of the first selected list item as the new interval and ignores any
		' later selected items.
		For iCounter = 0 To cboInterval.ListCount - 1
			If cboInterval.ListItems(iCounter).Selected Then
				sInterval = CStr(cboInterval.ListItems(iCounter).TagVariant)
				Exit For
			End If
		Next
		' For example, if msASDefaultIncrement is 15 and the user picks the item tagged 10, the
		' values differ and the warning is shown. Picking the item tagged 15 again skips the whole
		' block and leaves the dirty state alone.
		If sInterval <> msASDefaultIncrement Then
			' The message shows the new value from MMGetCurrentComboValue at the current
			' ListIndex, while the comparison above used TagVariant. DefaultButton2 makes No the
			' default, so pressing Enter keeps the old interval.
			If modPass.gcMisc.ShowMessageBox("You have changed the Default Time Interval on the Appointment Scheduling Tab from " & msASDefaultIncrement & " to " & Trim(CStr(modPass.gcMisc.MMGetCurrentComboValue(CObj(Me.cboInterval), 1, Me.cboInterval.ListIndex))) & " minutes." & vbCrLf & vbCrLf & "This change makes it necessary for the System Administrator to run the Scheduling Update Process as well as modify all scheduling objects like events and templates to make them compliant with the new interval." & vbCrLf & vbCrLf & "Until these processes are completed, Appointment Scheduling, Appointment Search Ahead, Conflict Checking, and modifying existing appointments may not work correctly and could cause errors.  " & vbCrLf & vbCrLf & "NOTE:  The suggested steps to make this change are to change the practices interval from your old interval to 5 minutes, make the desired scheduling administration changes to accommodate the new interval and then change the practice's interval to the new interval.  " & vbCrLf & vbCrLf & "If GalraNo Healthcare Information Systems, Inc. is solicited to make this change for you, billable expenses may be incurred. " & vbCrLf & vbCrLf & "Are you sure you wish to continue?", MsgBoxStyle.Question + MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Yes Then
				Call SetTabDirty(True)
			Else
				' Handles pending window messages left by the closed message box before the list
				' selection is changed back from code.
				System.Windows.Forms.Application.DoEvents()
				' Selects the item whose TagVariant matches the stored increment. If this raises
				' Change again, the selected tag now equals msASDefaultIncrement, so the nested
				' call shows no prompt.
				For iCounter = 0 To cboInterval.ListCount - 1
					If cboInterval.ListItems(iCounter).TagVariant = msASDefaultIncrement Then
						cboInterval.ListItems(iCounter).Selected = True
						Exit For
					End If
				Next
				' After the old interval is restored, the tab is marked not dirty by passing False
				' to SetTabDirty.
				Call SetTabDirty(False)
			End If
		End If
	End Sub

	''' <summary>
	''' The processor combo does all its work in Change. Its Click and CloseUp handlers below have
	''' empty bodies.
	''' </summary>
	Private Sub cboProcessor_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProcessor.Change
		' mbDirty is set before the ListIndex check, so a Change that leaves no row selected still
		' marks the form dirty after load.
		If Not mbLoading Then mbDirty = True
		' ItemData at the current ListIndex holds the processor id passed to
		' SetPayProcVendorFields. A Change with no row selected leaves the vendor fields as they are.
		If cboProcessor.ListIndex >= 0 Then Call SetPayProcVendorFields(CInt(cboProcessor.ItemData(cboProcessor.ListIndex)))
	End Sub

	''' <summary>
	''' The body is empty, so a click on the processor list records nothing to gcEventSettings and
	''' changes no flag.
	''' </summary>
	Private Sub cboProcessor_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProcessor.ClickEvent
	End Sub

	Private Sub cboProcessor_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboProcessor.CloseUp
	End Sub

End Class
