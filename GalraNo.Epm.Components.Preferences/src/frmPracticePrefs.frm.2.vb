' Reacts to edits on the practice preferences form by recording that settings changed and by
' keeping dependent controls enabled, disabled or cleared to match. Most combo boxes route their
' Change, CloseUp and Leave events into one ClickEvent handler. That handler reports the control
' to gcEventSettings.UseObject with eaClick, while a Down-arrow key press reports it with
' eeaKeyDown. The shared mbLoading flag separates programmatic population from user edits: while
' it is set, handlers skip marking anything dirty, and some also skip the gcEventSettings call. A
' change is recorded in one of three ways: through SetTabDirty, by setting the form-level mbDirty
' directly, or by setting one tab's entry in the mabTabDirty array.
#Region "Imports..."

Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.UI
#End Region

Partial Friend Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Event Handlers..."

	''' <summary>
	''' Leaving the check tran-code combo replays its click handling, so a value that was typed or
	''' picked without a click still goes through the same path.
	''' </summary>
	Private Sub cboPPCheckTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPCheckTranCode.Leave
		
		Call cboPPCheckTranCode_ClickEvent(cboPPCheckTranCode, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Marks the tab dirty before notifying gcEventSettings. CloseUp and Leave both route here, so
	''' one user selection can run this handler more than once.
	''' </summary>
	Private Sub cboBudgetTypeDefault_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBudgetTypeDefault.ClickEvent
		
		If Not mbLoading Then  SetTabDirty(True)
		
		Call gcEventSettings.UseObject(cboBudgetTypeDefault, EventAction.eaClick, Nothing)
		
	End Sub
	
	Private Sub cboBudgetTypeDefault_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBudgetTypeDefault.CloseUp
		
		Call cboBudgetTypeDefault_ClickEvent(cboBudgetTypeDefault, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Only the Down arrow is reported. Other keys are ignored here and neither notify
	''' gcEventSettings nor mark anything dirty.
	''' </summary>
	Private Sub cboBudgetTypeDefault_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboBudgetTypeDefault.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboBudgetTypeDefault, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	''' <summary>
	''' Leaving the combo repeats the click handling, so the dirty mark and notification happen even
	''' if the user never opened the list.
	''' </summary>
	Private Sub cboBudgetTypeDefault_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBudgetTypeDefault.Leave
		
		Call cboBudgetTypeDefault_ClickEvent(cboBudgetTypeDefault, New System.EventArgs())
		
	End Sub

	''' <summary>
	''' Notifies gcEventSettings first and marks the tab dirty afterwards, the reverse of
	''' cboBudgetTypeDefault's order. The remit, eligibility and claim-status profile helpers below
	''' follow this same order.
	''' </summary>
	Private Sub cboPatPayTransCodeClick()
		
		Call gcEventSettings.UseObject(cboPatPayTransCode, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboRemitProfileLibClick()
		
		Call gcEventSettings.UseObject(cboRemitProfileLib, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub

	
	Private Sub cboEligProfileLibClick()
		
		Call gcEventSettings.UseObject(cboEligProfileLib, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboClmStatusProfileLibClick()
		
		Call gcEventSettings.UseObject(cboClmStatusProfileLib, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	''' <summary>
	''' Only marks the tab dirty; this combo sends no gcEventSettings notification here.
	''' </summary>
	Private Sub cboLetterDefunct_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLetterDefunct.Change
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	''' <summary>
	''' Text edits are treated as a click, so typed values follow the same path as list picks.
	''' </summary>
	Private Sub cboMedNecState_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMedNecState.Change
		
		Call cboMedNecState_ClickEvent(cboMedNecState, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Returns at once while loading, so filling the list neither reports to gcEventSettings nor
	''' dirties the tab. cboSlideRounding, cboSlideType and cboSearchBy use the same early exit.
	''' </summary>
	Private Sub cboMedNecState_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMedNecState.ClickEvent
		
		If mbLoading Then Exit Sub
		
		Call gcEventSettings.UseObject(cboMedNecState, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboMedNecState_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboMedNecState.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboMedNecState, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	Private Sub cboSlideRounding_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSlideRounding.Change
		
		Call cboSlideRounding_ClickEvent(cboSlideRounding, New System.EventArgs())
		
	End Sub
	
	Private Sub cboSlideRounding_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSlideRounding.ClickEvent
		
		If mbLoading Then Exit Sub
		
		Call gcEventSettings.UseObject(cboSlideRounding, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboSlideRounding_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSlideRounding.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboSlideRounding, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	Private Sub cboSlideType_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSlideType.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboSlideType, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	
	Private Sub cboSlideType_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSlideType.Change
		
		Call cboSlideType_ClickEvent(cboSlideType, New System.EventArgs())
		
	End Sub
	
	Private Sub cboSlideType_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSlideType.ClickEvent
		
		If mbLoading Then Exit Sub
		
		Call gcEventSettings.UseObject(cboSlideType, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboPatientReasonCodeLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientReasonCodeLib.Change
		
		Call cboPatientReasonCodeLib_ClickEvent(cboPatientReasonCodeLib, New System.EventArgs())
		
	End Sub
	
	
	''' <summary>
	''' Unlike the combos above, this sets the form-level mbDirty directly instead of going through
	''' SetTabDirty, and it notifies gcEventSettings even while loading. cboPayerReasonCodeLib and
	''' cboReleaseInfo behave the same way.
	''' </summary>
	Private Sub cboPatientReasonCodeLib_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientReasonCodeLib.ClickEvent
		
		Call gcEventSettings.UseObject(cboPatientReasonCodeLib, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  mbDirty = True
		
	End Sub
	
	''' <summary>
	''' Closing the dropdown reuses the click handling, so picking with the mouse and leaving the
	''' list both end in the same notification.
	''' </summary>
	Private Sub cboPatientReasonCodeLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientReasonCodeLib.CloseUp
		
		Call cboPatientReasonCodeLib_ClickEvent(cboPatientReasonCodeLib, New System.EventArgs())
		
	End Sub
	
	Private Sub cboPatientReasonCodeLib_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPatientReasonCodeLib.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboPatientReasonCodeLib, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	
	Private Sub cboPatientReasonCodeLib_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientReasonCodeLib.Leave
		
		Call cboPatientReasonCodeLib_ClickEvent(cboPatientReasonCodeLib, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Routes text changes to this combo's click handler.
	''' </summary>
	Private Sub cboPatSIMExc_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatSIMExc.Change
		
		Call cboPatSIMExc_ClickEvent(cboPatSIMExc, New System.EventArgs())
		
	End Sub
	
	Private Sub cboPayerReasonCodeLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPayerReasonCodeLib.Change
		
		Call cboPayerReasonCodeLib_ClickEvent(cboPayerReasonCodeLib, New System.EventArgs())
		
	End Sub
	
	
	Private Sub cboPayerReasonCodeLib_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPayerReasonCodeLib.ClickEvent
		
		Call gcEventSettings.UseObject(cboPayerReasonCodeLib, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  mbDirty = True
		
	End Sub
	
	Private Sub cboPayerReasonCodeLib_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPayerReasonCodeLib.CloseUp
		
		Call cboPayerReasonCodeLib_ClickEvent(cboPayerReasonCodeLib, New System.EventArgs())
		
	End Sub
	
	Private Sub cboPayerReasonCodeLib_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPayerReasonCodeLib.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboPayerReasonCodeLib, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	Private Sub cboPayerReasonCodeLib_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPayerReasonCodeLib.Leave
		
		Call cboPayerReasonCodeLib_ClickEvent(cboPayerReasonCodeLib, New System.EventArgs())
		
	End Sub
	
	
	Private Sub cboPrintOne_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPrintOne.Change
		
		Call cboPrintOne_ClickEvent(cboPrintOne, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Notifies gcEventSettings even during loading, but the dirty mark goes through SetTabDirty
	''' only when not loading.
	''' </summary>
	Private Sub cboPrintOne_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPrintOne.ClickEvent
		
		Call gcEventSettings.UseObject(cboPrintOne, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboReleaseInfo_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReleaseInfo.Change
		
		Call cboReleaseInfo_ClickEvent(cboReleaseInfo, New System.EventArgs())
		
	End Sub
	
	Private Sub cboReleaseInfo_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReleaseInfo.ClickEvent
		
		Call gcEventSettings.UseObject(cboReleaseInfo, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  mbDirty = True
		
	End Sub
	
	Private Sub cboReleaseInfo_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReleaseInfo.CloseUp
		
		Call cboReleaseInfo_ClickEvent(cboReleaseInfo, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Only marks the tab dirty; no gcEventSettings notification is made.
	''' </summary>
	Private Sub cboReportFirstQtr_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboReportFirstQtr.Change
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	
	Private Sub cboSearchBy_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSearchBy.Change
		
		Call cboSearchBy_ClickEvent(cboSearchBy, New System.EventArgs())
		
	End Sub
	
	Private Sub cboSearchBy_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSearchBy.ClickEvent
		
		If mbLoading Then Exit Sub
		
		Call gcEventSettings.UseObject(cboSearchBy, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub cboSearchBy_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboSearchBy.KeyDownEvent
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboSearchBy, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	Private Sub cboTranSpreadSource_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTranSpreadSource.Change
		
		Call cboTranSpreadSource_ClickEvent(cboTranSpreadSource, New System.EventArgs())
		
	End Sub
	
	''' <summary>
	''' Works out the ItemData of the chosen spread source, switches OptFIFOPRD on or off, and
	''' refills the dependent controls through PopulateTransSpreadControls. It then notifies
	''' gcEventSettings and marks the form dirty. Change and Leave both route here.
	''' </summary>
	Private Sub cboTranSpreadSource_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTranSpreadSource.ClickEvent
		
		Dim liSpreadSource As Integer
		
		'SS-1290 When the combo value is clicked thru enter key, getting the index of the first combovalue.
		If cboTranSpreadSource.ListIndex <> -1 Then
			' Remembers the last real selection so that a later call seeing ListIndex -1, as in
			' the Enter-key case described above, can still look up an item.
			miSpreadSourceIndex = CShort(cboTranSpreadSource.ListIndex)
		End If
		'SS-1290
		
		If cboTranSpreadSource.ListIndex = -1 Then
			' With no current selection the remembered index is used. For example, after the user
			' picks index 2, a later call arriving with ListIndex -1 reads item 2's ItemData
			' again.
			liSpreadSource = CInt(cboTranSpreadSource.ListItems(miSpreadSourceIndex).ItemData)
		Else
			liSpreadSource = CInt(cboTranSpreadSource.ListItems(cboTranSpreadSource.ListIndex).ItemData)
        End If
        ' An ItemData of 2 disables OptFIFOPRD, and any other value re-enables it, so switching to
        ' another source restores the option. For example, ItemData 2 gives liSpreadSource 2,
        ' disables the option, then calls PopulateTransSpreadControls(2).
        If liSpreadSource = 2 Then
            'DEV-59030
            OptFIFOPRD.Enabled = False
        Else
            OptFIFOPRD.Enabled = True
        End If
        ' Runs on every call, loading included, so the dependent controls match the resolved
        ' source before the dirty check.
        Call PopulateTransSpreadControls(liSpreadSource)
		
		Call gcEventSettings.UseObject(cboTranSpreadSource, EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  mbDirty = True
		
	End Sub
	
	
	Private Sub chkCCProcessing_CheckStateChanged(ByVal eventsender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCCProcessing.CheckedChanged
		
		If Not mbLoading Then  SetTabDirty(True)
		
		' Turning processing off sets the processor back to the first list entry and applies that
		' entry's vendor fields before disabling the combo. The stored processor is therefore
		' reset rather than left at the earlier choice.
		If chkCCProcessing.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			
			cboProcessor.ListIndex = 0
			
			SetPayProcVendorFields(cboProcessor.ItemData(cboProcessor.ListIndex))
			
			cboProcessor.Enabled = False
			
		Else
			
			cboProcessor.Enabled = True
			
			' The guard means ItemData is only read, and vendor fields only reapplied, when the
			' processor combo has a real selection.
			If cboProcessor.ListIndex >= 0 Then SetPayProcVendorFields(cboProcessor.ItemData(cboProcessor.ListIndex))
			
		End If
		
	End Sub
	
	Private Sub chkSaveETranHist_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSaveETranHist.CheckStateChanged
	End Sub
	
	Private Sub chkETPartialCredit_CheckStateChanged(ByVal eventsender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkETPartialCredit.CheckedChanged
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	''' <summary>
	''' Each element of the chkElectPayMethod control array, index 0 to 5, controls one tran-code
	''' combo. Checking an element enables its combo. Unchecking disables the combo and clears both
	''' its selection and its text, so no old code stays behind.
	''' </summary>
	Private Sub chkElectPayMethod_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkElectPayMethod.CheckStateChanged
		Dim Index As Short = chkElectPayMethod.GetIndex(eventSender)
		Select Case Index
			Case 0
				If chkElectPayMethod(0).Checked Then
					
					cboVisaTranCode.Enabled = True
				Else
					
					cboVisaTranCode.Enabled = False
					cboVisaTranCode.ListIndex = -1
					cboVisaTranCode.CtlText = vbNullString
				End If
			Case 1
				If chkElectPayMethod(1).Checked Then
					
					cboMstrCrdTranCode.Enabled = True
				Else
					
					cboMstrCrdTranCode.Enabled = False
					cboMstrCrdTranCode.ListIndex = -1
					cboMstrCrdTranCode.CtlText = vbNullString
				End If
			Case 2
				If chkElectPayMethod(2).Checked Then
					
					cboAmerExpTranCode.Enabled = True
				Else
					
					cboAmerExpTranCode.Enabled = False
					cboAmerExpTranCode.ListIndex = -1
					cboAmerExpTranCode.CtlText = vbNullString
				End If
			Case 3
				If chkElectPayMethod(3).Checked Then
					
					cboDiscoverTranCode.Enabled = True
				Else
					
					cboDiscoverTranCode.Enabled = False
					cboDiscoverTranCode.ListIndex = -1
					cboDiscoverTranCode.CtlText = vbNullString
				End If
			Case 4
				If chkElectPayMethod(4).Checked Then
					
					cboEDebitTranCode.Enabled = True
				Else
					
					cboEDebitTranCode.Enabled = False
					cboEDebitTranCode.ListIndex = -1
					cboEDebitTranCode.CtlText = vbNullString
				End If
			Case 5
				If chkElectPayMethod(5).Checked Then
					
					cboECheckTranCode.Enabled = True
				Else
					
					cboECheckTranCode.Enabled = False
					cboECheckTranCode.ListIndex = -1
					cboECheckTranCode.CtlText = vbNullString
				End If
		End Select
		' Marks the form dirty for every index, including any outside 0 to 5 that the Select Case
		' skips.
		If Not mbLoading Then mbDirty = True
	End Sub
	
	Private Sub chkApptDetailEncComplaint_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkApptDetailEncComplaint.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	
	Private Sub chkBillMod_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBillMod.CheckStateChanged
		Dim Index As Short = chkBillMod.GetIndex(eventSender)
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	Private Sub chkBulkRebillInd_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBulkRebillInd.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	
	Private Sub chkDefRefFrmAppt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDefRefFrmAppt.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
    End Sub
	
	Private Sub chkCaseManAllowPayerEdit_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCaseManAllowPayerEdit.CheckStateChanged
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub chkDispLst4SSNChrs_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDispLst4SSNChrs.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	Private Sub chkDupePayer_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDupePayer.CheckStateChanged
		
		' The force-existing-payer box is only available while duplicate-payer is checked.
		' Unchecking the parent also unchecks the child; if the child was checked, that change
		' raises the child's own handler, which marks the tab dirty as well.
		If chkDupePayer.Checked = True Then
			
			chkForceExistingPayer.Enabled = True
		Else
			
			chkForceExistingPayer.CheckState = System.Windows.Forms.CheckState.Unchecked
			chkForceExistingPayer.Enabled = False
		End If
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	Private Sub chkForceExistingPayer_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkForceExistingPayer.CheckStateChanged
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub chkRequireDobSexForGuar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRequireDobSexForGuar.CheckStateChanged
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	Private Sub chkEnableCaseMan_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEnableCaseMan.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
    End Sub
	
	Private Sub chkExcludeSSNAll_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExcludeSSNAll.CheckStateChanged
		
		' Acts only while this box is enabled, so a state change made while it is disabled leaves
		' the SSN text box and label alone.
		If chkExcludeSSNAll.Enabled = True Then
			If chkExcludeSSNAll.CheckState = System.Windows.Forms.CheckState.Checked Then
				
				' When all SSNs are excluded, the specific entry box is cleared and disabled, and
				' its label at lblInfo index 18 is greyed and set to non-bold. Unchecking
				' re-enables both but does not restore bold.
				txtExcludeSSN.Enabled = False
				txtExcludeSSN.Text = vbNullString
				lblInfo(18).Enabled = False
				lblInfo(18).Font = VB6.FontChangeBold(lblInfo(18).Font, False)
			Else
				
				txtExcludeSSN.Enabled = True
				lblInfo(18).Enabled = True
			End If
			' The general tab is flagged and ValidateData(False) runs even during loading, unlike
			' the SetTabDirty call below, which respects mbLoading.
			mabTabDirty(mmTabGeneral) = True
			ValidateData(False)
		End If
		
		If Not mbLoading Then  SetTabDirty(True)
		
	End Sub
	
	''' <summary>
	''' One handler serves all five resource grids. Any cell edit outside loading sets both the
	''' resources entry in mabTabDirty and the form-level mbDirty.
	''' </summary>
	Private Sub grdResources_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grdResourcesDiagnosis.CellValueChanged, grdResourcesProcedure.CellValueChanged, grdResourcesAllergy.CellValueChanged, grdResourcesMedication.CellValueChanged, grdResourcesLab.CellValueChanged
		If mbLoading = True Then Return
		mabTabDirty(mmTabResources) = True
		mbDirty = True
	End Sub
	
	Private Sub chkExternal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkExternal.CheckStateChanged
		Dim Index As Short = chkExternal.GetIndex(eventSender)
		If Not mbLoading Then
			' Elements 1 and 3 set only the external tab's entry in mabTabDirty; every other
			' element goes through SetTabDirty.
			If Index = 1 Or Index = 3 Then
				mabTabDirty(mmTabExternal) = True
			Else
				SetTabDirty(True)
			End If
		End If
	End Sub
	
	Private Sub chkFeeTicket_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkFeeTicket.CheckStateChanged
		
		Dim Index As Short = chkFeeTicket.GetIndex(eventSender)
		If Not mbLoading Then mbDirty = True
		
	End Sub
	
	Private Sub chkPatPayBadDebt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPatPayBadDebt.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	Private Sub chkPatPayDesc_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPatPayDesc.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
		
		' The six patient-payment tran-code combos are enabled or disabled together with this box.
		' Unlike the electronic pay-method combos, their selections are kept when they are
		' disabled.
		If chkPatPayDesc.Checked = True Then
			
			cboPPVisaTranCode.Enabled = True
			
			cboPPMstrCardTranCode.Enabled = True
			
			cboPPAmerExpTranCode.Enabled = True
			
			cboPPDiscTranCode.Enabled = True
			
			cboPPOtherTranCode.Enabled = True
			cboPPCheckTranCode.Enabled = True
		Else
			
			cboPPVisaTranCode.Enabled = False
			
			cboPPMstrCardTranCode.Enabled = False
			
			cboPPAmerExpTranCode.Enabled = False
			
			cboPPDiscTranCode.Enabled = False
			
			cboPPOtherTranCode.Enabled = False
			
			cboPPCheckTranCode.Enabled = False
			
		End If
	End Sub
	
	Private Sub chkPatPayBudCheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPatPayBudget.CheckStateChanged
		If Not mbLoading Then  SetTabDirty(True)
	End Sub
	
	Private Sub chkCharges_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCharges.CheckStateChanged
		Dim Index As Short = chkCharges.GetIndex(eventSender)
		
		If Not mbLoading Then mbDirty = True
		' Element 4 recalculates the mid-level indicators through SetChargeMidLevelInds on every
		' change, loading included.
		If Index = 4 Then SetChargeMidLevelInds()
		
		' Element 15 controls the maximum amount box. Any state other than Unchecked, including
		' Indeterminate, enables it; Unchecked sets it to 0 and disables it.
		If Index = 15 Then
			If chkCharges(15).CheckState <> System.Windows.Forms.CheckState.Unchecked Then
				txtMaxExtChgAmt.Enabled = True
			Else
				txtMaxExtChgAmt.Value = 0
				txtMaxExtChgAmt.Enabled = False
			End If
		End If
	End Sub
	
	''' <summary>
	''' Sets the form-level mbDirty directly; no tab entry is flagged here.
	''' </summary>
	Private Sub chkDefaultExpiredPatients_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDefaultExpiredPatients.CheckStateChanged
		If Not mbLoading Then mbDirty = True
	End Sub
	
	Private Sub cboTranSpreadSource_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboTranSpreadSource.KeyDownEvent
		
		' Same Down-arrow rule as the other combos; this path does not recompute the spread
		' source.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			Call gcEventSettings.UseObject(cboTranSpreadSource, EventAction.eeaKeyDown, Nothing)
		End If
		
	End Sub
	
	Private Sub cboTranSpreadSource_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTranSpreadSource.Leave
		
		Call cboTranSpreadSource_ClickEvent(cboTranSpreadSource, New System.EventArgs())
		
	End Sub
	
	
	''' <summary>
	''' cboWriteOffBal is a control array. The sender's index selects the element, so the click
	''' handler receives that same element and resolves the same index from it.
	''' </summary>
	Private Sub cboWriteOffBal_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWriteOffBal.Change
		
		Dim Index As Short = cboWriteOffBal.GetIndex(eventSender)
		Call cboWriteOffBal_ClickEvent(cboWriteOffBal(Index), New System.EventArgs())
		
	End Sub
	
	
	Private Sub cboWriteOffBal_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWriteOffBal.ClickEvent
		
		Dim Index As Short = cboWriteOffBal.GetIndex(eventSender)
		
		' The notification names the specific array element, not the whole array.
		Call gcEventSettings.UseObject(cboWriteOffBal(Index), EventAction.eaClick, Nothing)
		
		If Not mbLoading Then  mbDirty = True
		
	End Sub
	
	''' <summary>
	''' CloseUp on any element reuses that element's click handling, giving the same notification
	''' and dirty mark as a click.
	''' </summary>
	Private Sub cboWriteOffBal_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboWriteOffBal.CloseUp
		
		Dim Index As Short = cboWriteOffBal.GetIndex(eventSender)
		Call cboWriteOffBal_ClickEvent(cboWriteOffBal(Index), New System.EventArgs())
		
	End Sub
	
#End Region 'Event Handlers...
End Class
