' Collects practice-preference edits on a tabbed form, saves the contract-edits grid and keeps
' dependent controls consistent with one another. The dirty-tracking handlers either set mbDirty
' directly or call SetTabDirty, which also marks the current tab in mabTabDirty, and they do
' neither while mbLoading is true. Switching tabs loads a tab's data only when mabTabLoaded does
' not already mark it as loaded. MMContractEditsSQL walks the grid row by row, collecting the SQL
' for each update, delete and insert into a transaction set. It then executes that set in a single
' call and clears the contract-edits dirty flag when the call returns nonzero.
Partial Friend Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Private Variables "
#End Region

#Region " Private Subroutines "
	''' <summary>
	''' Builds sValues (passed ByRef as the output) by joining the TagVariant of the first selected
	''' item in each title-bar combo with "|", in the order GetTitleBarControls returns them. Combos
	''' with no selection are skipped, so tags A, none, C give "A|C". If nothing is selected, the
	''' result is empty.
	''' </summary>
	Private Sub SetTitleBarInfo(ByRef sValues As String)
		Dim aoCombos() As GalraNo.Epm.Components.UI.MITAREXComboEx
		Dim cboTemp As GalraNo.Epm.Components.UI.MITAREXComboEx
		
		aoCombos = GetTitleBarControls
		sValues = String.Empty
		For	Each cboTemp In aoCombos
			If cboTemp.SelectedItems.Count > 0 Then
				' The separator is added only before the second and later values, so the result
				' never starts with "|".
				If sValues <> String.Empty Then
					sValues = sValues & "|"
				End If
				sValues = sValues & cboTemp.SelectedItems(0).TagVariant.ToString
			End If
		Next 
	End Sub
	
	
	''' <summary>
	''' Saves the contract-edits grid. Column 1 holds the edit ID, 2 the module, 3 the security
	''' group ID, 4 a semicolon-separated group list, 8 the required picture and 9 the use-security
	''' value. Rows whose ID is not positive restart the sequence, so IDs 0, 5, 7, 0, 9 get seq_nbr
	''' 1, 2 and then 1.
	''' </summary>
	Private Sub MMContractEditsSQL()
		Dim nRet As Short
		Dim nCount As Integer
		Dim nSeq As Integer
		Dim nContractEditID As Integer
		' These are declared as Object because the grid's GetText fills them by reference.
		Dim sModule As Object = Nothing
		Dim sRequired As Object = Nothing
		Dim sGroupID As Object = Nothing
		Dim sGroups As Object = Nothing
		Dim sUseSec As Object = Nothing
		
		' Any runtime error jumps to the handler, which reports it and leaves through MMExit, so
		' the batch is not executed.
		On Error GoTo MMErrorHandler
		
		' Transaction Set
		Dim oTransSet(1) As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
		With sprContractEdits
			For nCount = 1 To .MaxRows
				' An ID of zero or less marks a row that resets nSeq instead of being saved.
				.GetInteger(1, nCount, nContractEditID)
				If nContractEditID > 0 Then
					Dim nSec As Integer
					Dim sGroup As String
					.GetText(2, nCount, sModule)
					.GetText(9, nCount, sUseSec)
					.GetText(4, nCount, sGroups)
					.GetText(3, nCount, sGroupID)
					
					' Col and Row must point at cell 8 of this row before TypePictPicture is read.
					.Col = 8
					.Row = nCount
					
					' A cell showing the check image gives "Y", and a cell with no picture gives
					' "N".
					If Not .TypePictPicture Is Nothing Then
						If .TypePictPicture.Equals(imgCheck.Image) Then
							sRequired = "Y"
						End If
					Else
						sRequired = "N"
					End If
					
					' A row that lists groups but has no group ID gets a new GUID, so the group
					' records written below share one ID with the contract edit.
					If Len(CStr(sGroups)) > 0 Then
						If Len(CStr(sGroupID)) = 0 Then
							sGroupID = gcOdbc.CreateGUID()
						End If
					End If
					
					' The ID is copied to sGroup before it may be cleared, because the delete
					' below builds its where clause from sGroup.
					sGroup = CStr(sGroupID)
					
					' With no group list, the ID is cleared, so CStr turns it into an empty value
					' for the update and the group block below is skipped.
					If Len(CStr(sGroups)) = 0 Then
						sGroupID = Nothing
					End If
					
					' Update the contract_edits section.
					With mcTrans
						' mcTrans is reused for every statement, so Init resets it before each new
						' statement is described.
						.Init()
						.Trans = "update"
						.Table = "practice_contract_edits"
						.VarColumns = "seq_nbr, required_ind, contract_edit_sec_grp_id, roles_display_only"
						' Single quotes in the module name are doubled so they stay inside the SQL
						' literal.
						.Where = "where practice_id = '" & gcMisc.PracticeID & "' and contract_edit_id = " & CStr(nContractEditID) & " and contract_edit_module = '" & Replace(CStr(sModule), "'", "''") & "'"
						.VarFormat(1) = GalraNo.Epm.Components.Odbc.TransTypeFormat.TransFormatNumber
						.VarFormat(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.TransFormatText
						.Vars(1) = CStr(nSeq)
						.Vars(2) = CStr(sRequired)
						.Vars(3) = CStr(sGroupID)
						.Vars(4) = CStr(sUseSec)
						.Signature = -2
						.GenSQL = -1
					End With
					' The SQL left in mcTrans.Sql after this call is copied into the batch. nRet
					' is overwritten by each call, and only the final batch result is checked.
					nRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
					' Only the very first statement finds the last slot empty; after that, the
					' array is extended before each new entry.
					If Not oTransSet(UBound(oTransSet)) Is Nothing Then
						ReDim Preserve oTransSet(UBound(oTransSet) + 1)
					End If
					oTransSet(UBound(oTransSet)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
					oTransSet(UBound(oTransSet)).Sql = mcTrans.Sql
					
					' When the row has a group list, the existing group records for this ID are
					' deleted and one record is inserted per listed group, all under the same
					' group ID.
					If Len(CStr(sGroupID)) > 0 Then
						With mcTrans
							.Init()
							.Trans = "delete"
							.Table = "contract_edit_sec_group"
							.Where = "where practice_id = '" & gcMisc.PracticeID & "' and contract_edit_sec_grp_id = '" & Replace(sGroup, "'", "''") & "'"
							.GenSQL = -1
						End With
						nRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
						ReDim Preserve oTransSet(UBound(oTransSet) + 1)
						oTransSet(UBound(oTransSet)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
						oTransSet(UBound(oTransSet)).Sql = mcTrans.Sql
						' nSec selects the nSec-th field of the semicolon list, so "10;20;30"
						' inserts 10, 20 and 30 and stops when field 4 comes back empty.
						nSec = 0
						Do 
							nSec = nSec + 1
							sGroup = gcMisc.StringParse(CStr(sGroups), ";", nSec, nSec)
							If Len(sGroup) > 0 Then
								' Insert the contract group records.
								With mcTrans
									.Init()
									.Trans = "insert"
									.Table = "contract_edit_sec_group"
									.VarColumns = "practice_id, contract_edit_sec_grp_id, sec_group_id"
									.Vars(1) = gcMisc.PracticeID
									.Vars(2) = CStr(sGroupID)
									.Vars(3) = sGroup
									.Signature = -2
									.GenSQL = -1
								End With
								nRet = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
								ReDim Preserve oTransSet(UBound(oTransSet) + 1)
								oTransSet(UBound(oTransSet)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
								oTransSet(UBound(oTransSet)).Sql = mcTrans.Sql
							End If
						Loop Until Len(sGroup) = 0
					End If
					' Only saved rows advance the sequence, so the next saved row gets the
					' following number.
					nSeq = nSeq + 1
				Else
					nSeq = 1
				End If
			Next nCount
			' Resets the grid's Row and Col selectors after the cell-by-cell reads.
			.Row = -1
			.Col = -1
		End With
		
		' All collected statements run together in one call.
		nRet = gcMisc.Process(gcOdbc.DBExecManyTS(oTransSet, False, False))
		If nRet <> 0 Then
			' Clear the dirty flag.
			mabTabDirty(mmTabContractEdits) = False
		End If
		
MMExit: 
		' Reached on both the normal path and the error path, so the set is released either way.
		Erase oTransSet
		Exit Sub
		
MMErrorHandler: 
		' Reports the error with the form's type name and this method's name. The contract-edits
		' dirty flag stays set.
		gcMisc.MMErrorMsg(CType(Err, ErrObject), TypeName(Me), "MMContractEditsSQL")
		GoTo MMExit
	End Sub
#End Region

#Region " Private Event Subroutines "
	Private Sub sprPreferences_EditChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles sprPreferences.EditChange
		If mbLoading = False Then mbDirty = True
	End Sub
	
	
	''' <summary>
	''' Loads a tab's data the first time it is shown. This method never sets mabTabLoaded itself,
	''' so whether a later switch reloads depends on the loader that was called.
	''' </summary>
	Private Sub tabPreferences_Switch(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXTabControl.TabSwitchEventArgs) Handles tabPreferences.Switch

		' Switch events that arrive before mabTabLoaded is allocated are ignored completely,
		' including the tab-order update.
		If mabTabLoaded Is Nothing Then
			Exit Sub
		End If

		' Set the tab order to this tab.
		SetTabOrder(eventArgs.newTab)
		
		' A tab already marked as loaded only gets its tab order set.
		If mabTabLoaded(eventArgs.newTab) Then
			Exit Sub
		End If
		
		' Most tabs load through SQL with a load constant; budget, state, flow, tasks, printing,
		' holidays and patient notification call their own loaders.
		Select Case eventArgs.newTab
			Case mmTabBudget ' Budget tab
				LoadBudgetInfo()
			Case mmTabState ' State tab
				LoadStateInfo()
			Case mmTabInvoice ' Contract tab
				SQL(mmSQLLoadInvInfo)
			Case mmTabBill ' Encounter tab
				SQL(mmSQLLoadBillInfo)
			Case mmTabForms ' Claims tab
				SQL(mmSQLLoadFormsInfo)
			Case mmTabTranCodes ' Charges tab
				SQL(mmSQLLoadTransInfo)
			Case mmTabReport ' Statements tab
				SQL(mmSQLLoadReportInfo)
			Case mmTabAutoFlow ' Flow tab
				MMLoadAutoFlowInfo()
			Case mmTabAlerts ' Payments tab
				SQL(mmSQLLoadAlertsInfo)
			Case mmTabData ' Electronic Remits
				SQL(mmSQLLoadDataInfo)
			Case mmTabTasks ' Tickets and Tasks
				' The tasks tab is reloaded only when it has no unsaved changes, so pending task
				' edits are not replaced.
				If (mabTabDirty(mmTabTasks) = False) Then
					MMLoadTasks()
				End If
			Case mmTabERA ' Time
				SQL(mmSQLLoadERAInfo)
			' The libraries tab loads nothing on switch.
			Case mmTabLibraries ' Appointments tab
			Case mmTabPrinting ' Printing
				' Builds the printing tree for the current practice at level "P" and then
				' refreshes it on this form.
				BuildPrintingTree(gcMisc.PracticeID, "P", mclstPrinting)
				RefreshPrintingTree(Me, "P")
			Case mmTabHolidays ' Holidays
				LoadHolidays()
			Case mmTabEMR ' Claims Inactivate
				SQL(mmSQLLoadEMRInfo)
			Case mmTabMedications ' Inventory tab
				SQL(mmSQLLoadMedicationInfo)
			Case mmTabOrderModule ' Items tab
				SQL(mmSQLLoadOrderModuleInfo)
			Case mmTabResources ' Image Docu Scan tab
				SQL(mmSQLLoadResourcesInfo)
			Case mmTabPatientNotification ' Patient Notification
				MMLoadPatientNotificationInfo()
		End Select
		
	End Sub
	
	
	''' <summary>
	''' cleanTxtAssignment returns the text to keep and sets _SurpassedMaximumText. Only when that
	''' flag is set is the box overwritten and the limits shown.
	''' </summary>
	Private Sub txtAssignment_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAssignment.TextChanged
		Dim newText As String
		If mbLoading = False Then
			SetTabDirty(True)
			newText = cleanTxtAssignment(txtAssignment.Text)
			If _SurpassedMaximumText = True Then
				txtAssignment.Text = newText
				System.Windows.Forms.MessageBox.Show("You have exceeded the allowed amount of text for the footer. You may use any combination of the maximum listed below." & vbNewLine & "Total number of lines allowed: 7" & vbNewLine & "Total number of characters: 826")
				' Clears the selection left after the text is replaced.
				txtAssignment.SelectionLength = 0
			End If
		End If
	End Sub
	
	
	Private Sub txtCEFieldCaption_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCEFieldCaption.Change
		If mbLoading = False Then mbDirty = True
	End Sub
	
	
	''' <summary>
	''' txtChartsUD is a control array, and the required checkbox at the same index depends on it.
	''' That checkbox is enabled only while the caption has non-blank text and is unchecked when
	''' disabled. Unlike the dirty flag, this runs during loading too.
	''' </summary>
	Private Sub txtChartsUD_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtChartsUD.Change
		Dim Index As Short = txtChartsUD.GetIndex(eventSender)
		
		If mbLoading = False Then mbDirty = True
		chkUDReqd(Index).Enabled = Len(Trim(txtChartsUD(Index).Text)) > 0
		If chkUDReqd(Index).Enabled = False Then chkUDReqd(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
	End Sub
	
	
	Private Sub txtClaims_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtClaims.TextChanged
        Dim Index As Short = txtClaims.GetIndex(eventSender)

        If mbLoading = False Then mbDirty = True
    End Sub


    Private Sub txtDefAreaCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDefAreaCode.Change
        If (mbLoading = False) Then
            mbDirty = True
        End If
    End Sub

    Private Sub txtDefEventSIMS_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDefEventSIMS.Change
		If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
	End Sub
	
	
	Private Sub txtDocuScanAgent_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDocuScanAgent.Change
		If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
	End Sub


    Private Sub txtEMPIUrl_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEMPIUrl.TextChanged
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub
	
	
	Private Sub txtExcludeSSN_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExcludeSSN.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
	End Sub


    ''' <summary>
    ''' Runs whether or not the form is loading. Fewer than 9 characters in RawData after trimming,
    ''' including an empty value, shows the message and returns focus when the box is enabled.
    ''' </summary>
    Private Sub txtExcludeSSN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtExcludeSSN.Leave
        If (Len(Trim(txtExcludeSSN.RawData)) < 9) Then
            gcMisc.ShowMessageBox("You must enter a valid social security number.", MsgBoxStyle.Information, "")
            If txtExcludeSSN.Enabled Then Me.txtExcludeSSN.Focus()
        Else

        End If
    End Sub

    Private Sub txtFeeTicketUser3Name_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFeeTicketUser3Name.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtInvUD1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInvUD1.TextChanged
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtInvUD2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInvUD2.TextChanged
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtItemBillUD1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtItemBillUD1.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtItemBillUD2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtItemBillUD2.TextChanged
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub cboAccountRcptBottom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountRcptBottom.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub cboAccountRcptBottom_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountRcptBottom.ClickEvent
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub cboAccountRcptBottom_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountRcptBottom.CloseUp
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub cboAccountRcptBottom_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAccountRcptBottom.KeyDownEvent
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub cboAccountRcptBottom_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountRcptBottom.Leave
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtMaxExtChgAmt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxExtChgAmt.Change
        If (mbLoading = False) Then
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' The description is cleared and reloaded on every change, even during loading. Only the dirty
    ''' flag depends on mbLoading.
    ''' </summary>
    Private Sub txtNYHCRASurSIM_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNYHCRASurSIM.Change

        Me.txtNYHCRASurSIMDesc.Text = Nothing
        LoadNYHCRASurchargeSIMDesc()
        If (mbLoading = False) Then
            mbDirty = True
        End If
    End Sub

    Private Sub txtMinAmt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinAmt.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtMinInvAmt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMinInvAmt.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtPayerU1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPayerU1.Change
        If (mbLoading = False) Then
            mbDirty = True
        End If
    End Sub

    Private Sub spnData_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnData.Change
        Dim Index As Short = spnData.GetIndex(eventSender)

        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub


    Private Sub txtStateUD1_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStateUD1.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtStateUD2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStateUD2.TextChanged
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtStateUD3_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStateUD3.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtStmtCountDollar_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStmtCountDollar.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    Private Sub txtStmtCountPercent_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtStmtCountPercent.Change
        If (mbLoading = False) Then
            Me.SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' Letters are swallowed, while digits, punctuation and control keys such as Backspace pass
    ''' through.
    ''' </summary>
    Private Sub txtStmtCountPercent_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtStmtCountPercent.KeyPress

        If Char.IsLetter(e.KeyChar) Then
            e.Handled = True
            Exit Sub
        Else
            e.Handled = False
            Exit Sub
        End If

    End Sub
#End Region

#Region " Misc Subroutines "

    ''' <summary>
    ''' Keeps the alert checkboxes consistent. Dependents 4 to 8 are usable only while at least one
    ''' of 0 to 3 is checked, and 14 and 15 only while one of 10 to 13 is checked. Otherwise they
    ''' are disabled and unchecked, so a dependent option is never saved without its parent.
    ''' </summary>
    Private Function SetAlertsInds() As Boolean
        ' Charge alerts.
        If chkAlerts(0).CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlerts(1).CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlerts(2).CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlerts(3).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            chkAlerts(4).Enabled = False
            chkAlerts(4).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkAlerts(5).Enabled = False
            chkAlerts(5).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkAlerts(8).Enabled = False
            chkAlerts(8).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkAlerts(7).Enabled = False
            chkAlerts(7).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkAlerts(6).Enabled = False
            chkAlerts(6).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkAlerts(4).Enabled = True
            chkAlerts(5).Enabled = True
            chkAlerts(7).Enabled = True
            chkAlerts(8).Enabled = True
            chkAlerts(6).Enabled = True
        End If

        'check if using this checkbox in production or not.
        Dim bState As Object = gcOdbc.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.MoveProvisionToDeposit, False)
        ' Checkbox 24 is shown only when the MoveProvisionToDeposit enterprise preference is true,
        ' read with False as the default.
        If CBool(bState) Then
            chkAlerts(24).Visible = True
        Else : chkAlerts(24).Visible = False
        End If

        If chkAlerts(10).CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlerts(11).CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlerts(12).CheckState = System.Windows.Forms.CheckState.Unchecked And chkAlerts(13).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            chkAlerts(14).Enabled = False
            chkAlerts(14).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkAlerts(15).Enabled = False
            chkAlerts(15).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkAlerts(14).Enabled = True
            chkAlerts(15).Enabled = True
        End If
    End Function

    ''' <summary>
    ''' Checking the box enables both facility options and selects option 0, so every call while it
    ''' is checked resets the choice to option 0. Unchecking clears and disables both options.
    ''' </summary>
    Private Sub SetEncounterRequireFacilityInds()
        If chkEncounterReqFacility.CheckState = System.Windows.Forms.CheckState.Checked Then
            optEncounterReqFacility(0).Enabled = True
            optEncounterReqFacility(1).Enabled = True
            optEncounterReqFacility(0).Checked = True
            optEncounterReqFacility(1).Checked = False
        Else
            optEncounterReqFacility(0).Checked = False
            optEncounterReqFacility(0).Enabled = False
            optEncounterReqFacility(1).Checked = False
            optEncounterReqFacility(1).Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' CheckState is used as a condition, so Checked and Indeterminate both count as on. While on,
    ''' sMidLevelOptions is set to "R", so option 0 is the one selected. While off, the options, the
    ''' caption box and chkCharges(16) are cleared and disabled.
    ''' </summary>
    Private Sub SetChargeMidLevelInds()
        Dim sMidLevelOptions As String
        If chkCharges(4).CheckState Then
            optChargeMidLevel(0).Enabled = True
            optChargeMidLevel(1).Enabled = True
            txtCEFieldCaption.Enabled = True

            sMidLevelOptions = "R"
            Select Case sMidLevelOptions
                Case "R"
                    optChargeMidLevel(0).Checked = True
                Case "A"
                    optChargeMidLevel(1).Checked = True
                Case Else
                    optChargeMidLevel(0).Checked = True
            End Select
            chkCharges(16).Enabled = True
        Else
            optChargeMidLevel(0).Checked = False
            optChargeMidLevel(0).Enabled = False
            optChargeMidLevel(1).Checked = False
            optChargeMidLevel(1).Enabled = False
            txtCEFieldCaption.Enabled = False
            chkCharges(16).Checked = False
            chkCharges(16).Enabled = False
        End If
    End Sub

    ' Turn on or off the dirty flag for this tab.
    Private Sub SetTabDirty(ByRef bFlag As Boolean)
        ' Ignored while loading. True sets both mbDirty and the current tab's flag, while False
        ' clears only the tab's flag and leaves mbDirty unchanged.
        If mbLoading = False Then
            If bFlag = True Then mbDirty = bFlag
            mabTabDirty(tabPreferences.CurrTab) = bFlag
        End If
    End Sub
#End Region

#Region "Designer Items"
#End Region
End Class
