' Handles the per-patient detail of the insurance form. It loads payer rules and patient policy
' overrides from the database, validates required fields, keeps the insurance-card order and the
' copay lists in step with their tables, and opens eligibility and referral screens. Each query is
' built on a MITAREXTransType object and run through mcODBC; mcMisc.Process handles the result and
' mcMisc.MMErrorMsg reports trapped errors. ValidateData reads the mbReq* flags that
' SetReqFormatData loads from payer_mstr, so those flags reflect whichever payer was last loaded.
' Edits to key fields set the shared mbDirty flag.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Shared
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmAMIns
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	'*******************************************************************************************
	'The container for all aspects of insurance data for a patient in the claim.
	'*******************************************************************************************
	
	Private Sub RetrievePatientPolNbr()
        ' Two-dimensional result filled by DBLoadArray and read as (column, row), both starting at
        ' 1.
        Dim vResult As String(,)
        Dim batchId As Short
        ' Receives the fourth DBLoadArray argument, which PlanNameOverrideInd reads as the row
        ' count; the lookup below is used only when it equals 1.
        Dim asyncCallCount As Integer
		
        Dim transInst As New MITAREXTransType
		
		
        '*****************************************************************************
        ' Purpose : This subroutine will load the patient copay.
        '*****************************************************************************
        mbPatientPolicyNbrExists = False
		' Cleared first so a coverage that has no override row never shows values left over from a
		' previous coverage.
		txtOverridePolNbr.Text = vbNullString
		txtOverridePatCopay.Text = vbNullString
		cboOverridePatCopay.CtlText = vbNullString
		
		
		'******************************************************************************
		'only run if the person_id on the patient coverage form is different.
		'******************************************************************************
		If (msPersonID <> msPatientPersonID) And (msPatientPersonID <> vbNullString) And (msPersonPayerID <> vbNullString) Then
			With transInst
				.Init()
				.Trans = "select"
				.Table = "person_payers_pat_pol_nbrs"
				.Columns = "patient_policy_nbr, patient_copay_amt"
				.FormatCol(2) = TransTypeFormat.mmFormatMoney
				' Single quotes in the IDs are doubled before they are embedded in the literal.
				.Where = "where person_id = '" & Replace(msPatientPersonID, "'", "''") & "' and person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
			End With
			With mcMisc
				.Process(mcODBC.DBLoadArray(transInst, vResult, batchId, asyncCallCount))
			End With
			' Zero rows leaves the fields blank, and more than one row is treated the same way, so
			' an ambiguous match fills nothing.
			If asyncCallCount = 1 Then
				'****************************************************************************
				'if billing_tx nbr, copay_amount is used.
				'****************************************************************************
				mbPatientPolicyNbrExists = True
				txtOverridePolNbr.Text = vResult(1, 1)
				If Not mbMultiCopay Then
					' Single-copay mode shows a formatted amount in the text box; for example,
					' 1234.5 is shown as $1,234.50. Multi-copay mode puts the raw value into the
					' combo instead.
					txtOverridePatCopay.Text = VB6.Format(vResult(2, 1), "$###,###,###.00")
				Else
					cboOverridePatCopay.Text = vResult(2, 1)
				End If
			End If
		End If
		
		transInst = Nothing
		vResult = Nothing
	End Sub

	Private Sub txtPracCoPay_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracCoPay.Enter
        ' Selects the whole stored value when the field gains focus, so typing replaces it instead
        ' of appending to it.
        txtPracCoPay.SelectionStart = 0
		txtPracCoPay.SelectionLength = Len(txtPracCoPay.RawData)
	End Sub

	Private Sub txtPracCoPay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracCoPay.Leave
        ' Collapses the selection on exit so the field does not stay highlighted.
        txtPracCoPay.SelectionStart = 0
		txtPracCoPay.SelectionLength = 0
	End Sub

	Private Sub txtPracDeductible_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracDeductible.Enter
        txtPracDeductible.SelectionStart = 0
		txtPracDeductible.SelectionLength = Len(txtPracDeductible.RawData)
	End Sub

	Private Sub txtPracDeductible_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracDeductible.Leave
        txtPracDeductible.SelectionStart = 0
		txtPracDeductible.SelectionLength = 0
	End Sub

	Private Sub txtPracCoPay_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracCoPay.Change
		' Any edit marks the form as having unsaved changes.
		mbDirty = True
	End Sub

	Private Sub txtPracDeductible_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPracDeductible.Change
		mbDirty = True
	End Sub
	
	''' <summary>
	''' Returns True when every required field has a value; bFlag is passed through to
	''' mcMisc.ValidateForm. Slot 0 of both arrays is never filled, and slots for rules that do not
	''' apply stay Nothing.
	''' </summary>
	Private Function ValidateData(ByRef bFlag As Boolean) As Boolean
        Dim iValidateFields As Short
        Dim bResult As Boolean
        Dim objControls() As Object
        Dim objCaptions() As Object
        Dim bRequirePat As Boolean
		
        ReDim objControls(5)
        ReDim objCaptions(5)
		'******************************************************************************
		'check for encounter cap dollar amt
		'******************************************************************************
		If mbEncounterInd = True Then
			If lblEncounterCopayAmt.Visible = True Then
				If chkCopayExempt.CheckState = CheckState.Unchecked Then
					bRequirePat = RequirencounterCopay()
				End If
			End If
		End If
		
		' Shortcut: when no number or copay is required and the plan name is not blank, validation
		' passes without calling ValidateForm.
		If (Not mbReqPolNbr) And (Not mbReqPatPolNbr) And (Not mbReqGrpNbr) And (Not bRequirePat) And (Trim(txtPlanName.Text) <> vbNullString) Then
			bResult = True
		Else
			' The group number takes slot 2 when no policy number is required and slot 3
			' otherwise. With both required, the plan name, policy number and group number fill
			' slots 1, 2 and 3; with only the group number required, they fill slots 1 and 2.
			If Not mbReqPolNbr Then
				iValidateFields = 2
			Else
				iValidateFields = 3
			End If
			objControls(1) = txtPlanName
			If mbReqPolNbr Then
				objControls(2) = txtPolicyNbr
			End If
			If mbReqGrpNbr Then
				objControls((iValidateFields)) = txtGroupNbr
			End If
			' The copay control is added when the label is visible or cboEncounterCopayAmtChange
			' is true, and the copay is required. The matching caption below checks only the
			' label's visibility.
			If ((lblEncounterCopayAmt.Visible) Or (cboEncounterCopayAmtChange)) And (bRequirePat) Then
				If mbMultiCopay Then
					objControls(4) = cboEncounterCopayAmt
				Else
					objControls(4) = txtEncounterCopayAmt
				End If
			End If
			
			' The patient policy number override is required only when this coverage's person
			' differs from the patient, as in RetrievePatientPolNbr.
			If (mbReqPatPolNbr) And ((msPersonID <> msPatientPersonID)) Then
				objControls(5) = txtOverridePolNbr
			End If
			
			' The captions must sit in the same slots as their controls so ValidateForm can name
			' the field that failed.
			objCaptions(1) = lblLabel((1))
			If mbReqPolNbr Then
				objCaptions(2) = lblLabel((5))
			End If
			If mbReqGrpNbr Then
				objCaptions((iValidateFields)) = lblLabel((4))
			End If
			If (lblEncounterCopayAmt.Visible) And (bRequirePat) Then
				objCaptions(4) = lblEncounterCopayAmt
			End If
			If (mbReqPatPolNbr) And ((msPersonID <> msPatientPersonID)) Then
				objCaptions(5) = lblOverridePolNbr
			End If
			
			bResult = mcMisc.ValidateForm(objControls, objCaptions, bFlag)
			' Clears the references to the form's controls once validation is done.
			Array.Clear(objControls, 0, objControls.Length)
			Array.Clear(objCaptions, 0, objCaptions.Length)
		End If
		ValidateData = bResult
	End Function
	
	''' <summary>
	''' Loads the current payer's numbering rules into the mbReq* flags and format-ID fields that
	''' ValidateData and the form rely on.
	''' </summary>
	Private Sub SetReqFormatData()
        Dim iError As Short
        Dim sSQL As String
		
        Dim RetValue As Object
        Dim Params(5) As Object
        Dim transInst As New MITAREXTransType
		
		
        With transInst
            .Init()
            .Trans = "SELECT"
            .Table = "payer_mstr"
            ' VarColumns binds each selected column, in order, to Vars(1) through Vars(5), which
            ' are preloaded with the current values.
            .VarColumns = "require_policy_nbr_ind, policy_nbr_format_id, require_group_nbr_ind, group_nbr_format_id, " & "pat_pol_nbr_req_ind"
            .Vars(1) = CStr(mbReqPolNbr)
            .Vars(2) = msPolNbrFormatID
            .Vars(3) = CStr(mbReqGrpNbr)
            .Vars(4) = msGrpNbrFormatID
            .Vars(5) = CStr(mbReqPatPolNbr)
            .Where = "WHERE payer_id = '" & Replace(msPayerID, "'", "''") & "'"
        End With
        With mcMisc
            iError = .Process(mcODBC.DBTransSingle(Params, transInst, RetValue))
            ' CStr turns a preloaded Boolean into "True" or "False", neither of which equals "Y",
            ' so a flag ends up True only when the payer row holds "Y".
            mbReqPolNbr = (transInst.Vars(1) = "Y")
            msPolNbrFormatID = Trim(transInst.Vars(2))
            mbReqGrpNbr = (transInst.Vars(3) = "Y")
            msGrpNbrFormatID = Trim(transInst.Vars(4))
            mbReqPatPolNbr = (transInst.Vars(5) = "Y")
        End With
		transInst = Nothing
        Params = Nothing
		
	End Sub
	
	''' <summary>
	''' Returns False only when the payer's nonoverride_payer_name_ind is "Y". A missing payer row
	''' or an error returns True, so the plan name stays editable by default.
	''' </summary>
	Private Function PlanNameOverrideInd() As Boolean
        Dim iRowCount As Integer
        Dim iColCount As Short
        Dim sResult(,) As String
		
        On Error GoTo PlanNameOverrideIndErr
		
		With mcTrans
			.Init()
			.Table = "payer_mstr"
			.Trans = "SELECT"
			.Columns = "nonoverride_payer_name_ind"
			.Where = "WHERE payer_id = '" & Replace(msPayerID, "'", "''") & "'"
		End With
		
		With mcMisc
            .Process(mcODBC.DBLoadArray(mcTrans, sResult, iColCount, iRowCount))
		End With
		
        If iRowCount > 0 Then
            If sResult(1, 1) = "Y" Then
                PlanNameOverrideInd = False
            Else
                PlanNameOverrideInd = True
            End If
        Else
            PlanNameOverrideInd = True
        End If
PlanNameOverrideIndEnd:
        sResult = Nothing
		On Error GoTo 0
		Exit Function
		
PlanNameOverrideIndErr: 
        ' The error path returns True and reports the error; the end label then clears the array.
        PlanNameOverrideInd = True
		
		With mcMisc
			.MMErrorMsg(Err, TypeName(Me), "PlanNameOverrideInd")
		End With
		
        GoTo PlanNameOverrideIndEnd
	End Function
	
	'****************************************************************************************
    ' Name:     MoveInsCard
    ' Purpose:  Called when the user clicks on the Promote or Demote buttons
    '           Called by the event handler.
    '****************************************************************************************
    Private Sub MoveInsCard(ByRef bMoveUp As Boolean, ByRef bMoveFirstLast As Boolean)

        ' Static guard against re-entry: a second call while a move is running returns at once.
        ' The end label resets it on both the normal path and the error path.
        Static bFlag As Boolean
        Dim bSwitch As Boolean
        Dim offset As Short
        Dim sInsCard As String
        Dim sInsCardID As String
        Dim sError As String


        On Error GoTo MoveInsCardErr

        If bFlag = True Then
            Exit Sub
        End If
        bFlag = True

        With mclstInsCards
            If Not bMoveUp Then
                ' A card can be demoted only when one is selected and it is not the last; it can
                ' be promoted only when it is not the first. For example, with 4 cards and index 3
                ' selected, demote is refused.
                bSwitch = .ListIndex > -1 And .ListIndex + 1 <> .ListCount
                sError = "The selected item cannot be demoted further."
            Else
                bSwitch = .ListCount > 0 And .ListIndex > 0
                sError = "The selected item cannot be promoted further."
            End If

            If bSwitch Then
                If Not bMoveUp Then
                    If Not bMoveFirstLast Then
                        ' Worked example with 4 cards and index 1 selected: demote gives 2, demote
                        ' to last gives 3, promote gives 0, and promote to first gives 0. The
                        ' offset is computed before the removal, so inserting at the old ListCount
                        ' - 1 puts the card at the end of the shortened list.
                        offset = .ListIndex + 1
                    Else
                        offset = .ListCount - 1
                    End If
                Else
                    If Not bMoveFirstLast Then
                        offset = .ListIndex - 1
                    Else
                        offset = 0
                    End If
                End If

                'saves listbox index and data
                sInsCard = .List(.ListIndex)
                ' The item data is saved before RemoveItem and written back at the new position,
                ' because the row loses it when it is removed and added again.
                sInsCardID = .ItemDataString(.ListIndex)

                'removes row
                .RemoveItem(.ListIndex)
                'adds row
                .AddItem(sInsCard, offset)
                'puts back the data string
                .ItemDataString(offset) = sInsCardID

                ' Keeps the moved card selected so repeated clicks keep moving the same card.
                .Selected(offset) = True

                ' Writes the new order to the database straight away.
                ReorderInsCardList()
            Else
                mcMisc.ShowMessageBox(sError, MsgBoxStyle.Exclamation, "")
            End If
        End With

MoveInsCardEnd:
        bFlag = False
        Exit Sub

MoveInsCardErr:

        With mcMisc
            .MMErrorMsg(Err, TypeName(Me), "MoveInsCard")
        End With

        GoTo MoveInsCardEnd

    End Sub
	
    ''' <summary>
    ''' Writes each card's list position to seq_nbr, using the card ID from column 0 of each row.
    ''' For example, three cards get seq_nbr 0, 1 and 2 from top to bottom.
    ''' </summary>
    Private Sub ReorderInsCardList()
        Dim iRowCount As Integer
        Dim iColCount As Short
        Dim sInsCardID As String
        Dim sUpdate As String
        Dim sResult() As MITAREXTransTSType
        Dim iError As Short
        Dim iID As Short

        On Error GoTo ReorderInsCardListErr


        ' Statements are stored from index 1 upward; element 0 is left empty.
        ReDim sResult(0)

        For iID = 0 To mclstInsCards.ListCount - 1
            ' DBFormat prepares the card ID as text before it is placed between quotes in the
            ' UPDATE.
            sInsCardID = mcODBC.DBFormat(mclstInsCards.TextMatrix(iID, 0), TransTypeFormat.mmFormatText)

            ReDim Preserve sResult(iID + 1)
            sResult(iID + 1) = New MITAREXTransTSType
            sUpdate = "UPDATE person_payer_ins_cards SET seq_nbr = " & Trim((iID)) & " "
            sUpdate = sUpdate & "WHERE ins_card_id = '" & sInsCardID & "' "
            sResult(iID + 1).Sql = sUpdate
        Next iID

        With mcMisc
            'Non-Performing call
            iError = mcODBC.DBExecManyTS(sResult, False, False)
            iError = .Process(iError)
        End With

ReorderInsCardListEnd:
        sResult = Nothing
        On Error GoTo 0
        Exit Sub

ReorderInsCardListErr:

        With mcMisc
            .MMErrorMsg(Err, TypeName(Me), "ReorderInsCardList")
        End With

        GoTo ReorderInsCardListEnd

    End Sub

    ''' <summary>
    ''' Builds the copay popup menu, anchoring it to the menu button when bButton is True, and then
    ''' runs the chosen action.
    ''' </summary>
    Private Sub ShowCoPayMenu(ByRef bButton As Boolean)

        Dim iMenu As Short
        Dim MnuPopup As MITAREXPopupMenuList
        Dim transInst As MITAREXTransType


        MnuPopup = New MITAREXPopupMenuList
        transInst = New MITAREXTransType

        With MnuPopup
            ' The menu has three items, numbered 1 to 3 in the same order the Select Case below
            ' reads them.
            .AddItem("New...", 0, True, meMode <> InsListMode.ngModeNew, False)
            .AddItem("Open...", 0, True, False, False)
            .AddItem("Delete...", 0, True, False, False)
            If mclstCoPays.SelectCount > 0 Then
                ' Column 5 of the list is allow_override_ind and column 0 is
                ' person_payer_copay_id, which LoadCoPays leaves null for payer-level rows. Open
                ' needs "Y" and a form that is not in new mode; Delete also needs a person-level
                ' row.
                .Item(2).Enabled = mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 5) = "Y" And meMode <> InsListMode.ngModeNew
                .Item(3).Enabled = mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 5) = "Y" And (mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 0) <> vbNullString) And meMode <> InsListMode.ngModeNew
            End If
            .Refresh()

            If bButton Then
                iMenu = .PopupMenu(2, cmdMenu(4)) ' Display menu.
            Else
                iMenu = .PopupMenu(2, Nothing)
            End If
        End With

        Select Case iMenu
            Case 1
                NewCoPay()
            Case 2
                OpenCoPay()
            Case 3
                ' The confirmation names the copay by column 3, its description. The list is
                ' reloaded only after the user confirms the delete.
                If mcMisc.ShowMessageBox("Confirm delete of Co-Pay " & mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 3), MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Ok Then
                    SQL(SQLCallTypes.ngSQLDeleteCopay)
                    LoadCoPays()
                End If
        End Select

        MnuPopup.Destroy()
        'UPGRADE_NOTE: Object MnuPopup may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        MnuPopup = Nothing
        'UPGRADE_NOTE: Object transInst may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        transInst = Nothing

    End Sub

    ''' <summary>
    ''' Refills the copay grid and the four copay combos for the current payer. When a person payer
    ''' is set, payer-level copays that this person payer already overrides are excluded, and the
    ''' person's own copays are appended.
    ''' </summary>
    Private Sub LoadCoPays()
        Dim iRowCount As Integer
        Dim iColCount As Short
        Dim iError As Short
        Dim trans As MITAREXTransType

        On Error GoTo LoadCoPaysErr

        Cursor.Current = Cursors.WaitCursor


        lstCoPays.Clear()

        trans = New MITAREXTransType

        ' The combo texts are saved before DBTransMulti refills the combos, so the user's current
        ' entries can be put back afterwards.
        Dim sPracCopayAmt As String = cboPracCopayAmt.CtlText
        Dim sOverridePlanCopayAmt As String = cboOverridePatCopay.CtlText

        Dim sCopayAmt As String = cboCopay.CtlText
        Dim sEncounterCopayAmt As String = cboEncounterCopayAmt.CtlText
        With trans
            .Init()
            .Trans = "SELECT"
            ' The two null columns line up with person_payer_copay_id and person_payer_id in the
            ' UNION branch, so column 0 is filled only for person-level copays.
            .Columns = " null, null, payer_copay_id, description, copay_amt, allow_override_ind, create_timestamp "
            .Table = "payer_copay "
            .Where = "WHERE payer_id = '" & Replace(msPayerID, "'", "''") & "' "
            If Len(msPersonPayerID) > 0 Then
                .Where = .Where & "and payer_copay_id not in (select payer_copay_id from person_payer_copay "
                .Where = .Where & "WHERE not payer_copay_id is null and person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "') "
                .Where = .Where & "UNION ALL " & "SELECT person_payer_copay_id, person_payer_id, payer_copay_id, " & "description, copay_amt, allow_override_ind, create_timestamp FROM person_payer_copay " & "WHERE person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
            End If
            .OrderBy = "ORDER BY description"
            ' FormatCol is 1-based, so 5 is copay_amt and 7 is create_timestamp.
            .FormatCol(5) = TransTypeFormat.mmFormatMoney  'fix nbr format
            .FormatCol(7) = TransTypeFormat.ngFmtLocalDateAndTime    'fix nbr format
        End With

        With mcMisc
            iError = .Process(mcODBC.DBTransMulti(mclstCoPays, trans, iColCount, iRowCount))
        End With

        With trans
            .Init()
            .Trans = "SELECT"
            ' Each combo row shows the amount as text prefixed with "$", joined with the
            ' database's own concatenation operator, and DISTINCT removes repeated rows.
            .Columns = "DISTINCT '$' " & mcODBC.GetDBConcat & " cast(copay_amt as varchar(20)), copay_amt, description "
            .Table = "payer_copay "
            .Where = "WHERE payer_id = '" & Replace(msPayerID, "'", "''") & "' "
            If Len(msPersonPayerID) > 0 Then
                .Where = .Where & "and payer_copay_id not in (select payer_copay_id from person_payer_copay "
                .Where = .Where & "WHERE not payer_copay_id is null and person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "') "
                .Where = .Where & "UNION ALL " & "SELECT DISTINCT '$' " & mcODBC.GetDBConcat & " cast(copay_amt as varchar(20)), copay_amt, description " & "FROM person_payer_copay " & "WHERE person_payer_id = '" & Replace(msPersonPayerID, "'", "''") & "'"
            End If
            .OrderBy = "ORDER BY description"
            .FormatCol(2) = TransTypeFormat.mmFormatMoney  'fix nbr format
        End With

        With mcMisc
            ' The same query object fills all four combos, so they always offer the same choices.
            iError = .Process(mcODBC.DBTransMulti(cboEncounterCopayAmt, trans, iColCount, iRowCount))
            iError = .Process(mcODBC.DBTransMulti(cboOverridePatCopay, trans, iColCount, iRowCount))
            iError = .Process(mcODBC.DBTransMulti(cboPracCopayAmt, trans, iColCount, iRowCount))
            iError = .Process(mcODBC.DBTransMulti(cboCopay, trans, iColCount, iRowCount))
        End With

        ' During form load the saved texts are not put back, leaving the combos as the load code
        ' sets them.
        If Not mbFormLoading Then ' mbFormLoading
            cboPracCopayAmt.CtlText = sPracCopayAmt
            cboOverridePatCopay.CtlText = sOverridePlanCopayAmt
            cboCopay.CtlText = sCopayAmt
            cboEncounterCopayAmt.CtlText = sEncounterCopayAmt
        End If

LoadCoPaysEnd:

        ' Reached on both the normal path and the error path, so the wait cursor is always reset.
        Cursor.Current = Cursors.Default
        'UPGRADE_NOTE: Object trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        trans = Nothing
        On Error GoTo 0
        Exit Sub

LoadCoPaysErr:

        With mcMisc
            .MMErrorMsg(Err, TypeName(Me), "LoadCoPays")
        End With

        GoTo LoadCoPaysEnd

    End Sub

    ''' <summary>
    ''' Opens the system copay form to add a copay for this person payer. The list is reloaded only
    ''' when StatusCoPay returns 3011.
    ''' </summary>
    Private Sub NewCoPay()
        Dim objSysForm As MITAREXSystemForms

        On Error GoTo NewCoPayErr

        objSysForm = New MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, SourceApplication.FromPE)
        With objSysForm
            .DisplayForm = .ModeCoPay
            .CoPayMode = SystemFormsCoPayMode.ngSysFormNewInsMaintCoPay
            .PersonPayerID = msPersonPayerID
            .PayerCoPayID = vbNullString
            .Go()
            If .StatusCoPay = 3011 Then
                LoadCoPays()
            End If
        End With

NewCoPayEnd:
        'UPGRADE_NOTE: Object objSysForm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objSysForm = Nothing
        On Error GoTo 0
        Exit Sub

NewCoPayErr:

        With mcMisc
            .MMErrorMsg(Err, TypeName(Me), "NewCoPay")
        End With

        GoTo NewCoPayEnd

    End Sub

    ''' <summary>
    ''' Opens the selected copay for editing, passing its person copay ID, payer copay ID and
    ''' creation time from columns 0, 2 and 6.
    ''' </summary>
    Private Sub OpenCoPay()
        Dim objSysForm As MITAREXSystemForms

        On Error GoTo OpenCoPayErr

        ' Does nothing for rows marked "N" in allow_override_ind, or while the form is in new
        ' mode.
        If mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 5) = "N" Or meMode = InsListMode.ngModeNew Then
            Exit Sub
        End If

        objSysForm = New MITAREXSystemForms(mcMisc, mcODBC, mcSecurity, mcPlaybook, mcEventSettings, SourceApplication.FromPE)
        With objSysForm
            .DisplayForm = .ModeCoPay
            .CoPayMode = SystemFormsCoPayMode.ngSysFormOpenInsMaintCoPay
            .PersonPayerID = msPersonPayerID
            .PersonPayerCoPayID = mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 0)
            .PayerCoPayID = mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 2)
            .CreateDate = mclstCoPays.TextMatrix(mclstCoPays.ListIndex, 6)
            .Go()
            If .StatusCoPay = 3011 Then
                LoadCoPays()
            End If
        End With

OpenCoPayEnd:
        'UPGRADE_NOTE: Object objSysForm may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objSysForm = Nothing


        On Error GoTo 0
        Exit Sub

OpenCoPayErr:

        With mcMisc
            .MMErrorMsg(Err, TypeName(Me), "OpenCoPay")
        End With

        GoTo OpenCoPayEnd

    End Sub
	
    ''' <summary>
    ''' Shows the stored eligibility/referral XML response for a submit number, passing the local
    ''' directory and the temporary directory from GetTempDirectory.
    ''' </summary>
    Public Sub MMShowMCEligRef(ByRef sSubmitNumber As String)
        Dim objEligRef As MITAREXEligRef
        Dim directory As String
        Dim tempSubDir As String

        On Error GoTo MMShowMCEligRefErr

        objEligRef = New MITAREXEligRef(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, mcSigEvents, mcLicense)

        With objEligRef
            directory = GetLocalDirectory(mcMisc)
            tempSubDir = GetTempDirectory()
            .MMShowXMLResponse(sSubmitNumber, directory, tempSubDir, False, "")
        End With

MMShowMCEligRefEnd:
        'UPGRADE_NOTE: Object objEligRef may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objEligRef = Nothing
        On Error GoTo 0
        Exit Sub

MMShowMCEligRefErr:

        With mcMisc
            .MMErrorMsg(Err, TypeName(Me), "MMShowMCEligRef")
        End With

        GoTo MMShowMCEligRefEnd

    End Sub
	
    ''' <summary>
    ''' Starts an eligibility or referral lookup. The person payer ID is passed on as
    ''' NetworkPayerID.
    ''' </summary>
    Public Sub MMCallMCEligRef(ByRef sPayerID As String, ByRef sPersonID As String, ByRef sMode As String, ByRef sRelationPersonID As String, ByRef sPriorTransID As String, ByRef sPersonPayerID As String)
        Dim objEligRef As MITAREXEligRef
		
		On Error GoTo MMCallMCEligRefErr
		
		objEligRef = New MITAREXEligRef(mcMisc, mcODBC, Nothing, mcPlaybook, mcEventSettings, mcSecurity, mcSigEvents, mcLicense)
		
		With objEligRef
			.PayerID = sPayerID
			.RelationPersonID = sRelationPersonID
			.NetworkPayerID = sPersonPayerID
			.PersonID = sPersonID
			.PriorTransID = sPriorTransID
			
			' "E" runs an eligibility check, "N" starts a new referral and "H" views referrals.
			' Any other value leaves Mode as the object sets it.
			Select Case sMode
				
				Case "E"
					.Mode = EligRefSearchType.ngEligRefEligibility
				Case "N"
					.Mode = EligRefSearchType.ngEligRefNewReferral
				Case "H"
					.Mode = EligRefSearchType.ngEligRefViewReferral
			End Select
			.Go()
		End With
		
MMCallMCEligRefEnd: 
        'UPGRADE_NOTE: Object objEligRef may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objEligRef = Nothing
		On Error GoTo 0
		Exit Sub
		
MMCallMCEligRefErr: 
		
		With mcMisc
			.MMErrorMsg(Err, TypeName(Me), "MMCallMCEligRef")
		End With
		
        GoTo MMCallMCEligRefEnd
	End Sub
	
	''' <summary>
	''' Returns the Windows temporary folder from GetTempPath, read from a buffer of 260 null
	''' characters, or an empty string when the call returns 0.
	''' </summary>
	Public Function GetTempDirectory() As String
        Dim temp_path As String
        Const MAX_PATH As Short = 260
        Dim path_len As Integer

        'Allocate string space
        temp_path = New String(Chr(0), MAX_PATH)

        ' Get the temporary path.
        path_len = GetTempPath(MAX_PATH, temp_path)

        'Was there an error?
        If path_len <> 0 Then
            'No - strip any extra Chr$(0)s and return the path
            GetTempDirectory = VB.Left(temp_path, InStr(temp_path, Chr(0)) - 1)
        Else
            'Yes - return nothing
            GetTempDirectory = vbNullString
        End If
	End Function
	
	
    ''' <summary>
    ''' Editing the card name marks the form as having unsaved changes.
    ''' </summary>
    Private Sub txtInsCardName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtInsCardName.Change
        mbDirty = True
    End Sub
	
    Private Sub frmAMIns_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.S
                ' Ctrl+S, with neither Shift nor Alt, copies msSSN into the policy number field,
                ' puts the caret at the end and marks the form dirty.
                If Not e.Shift And e.Control And Not e.Alt Then
                    txtPolicyNbr.Text = msSSN
                    txtPolicyNbr.SelectionStart = Len(txtPolicyNbr.Text)
                    mbDirty = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A left click on either card picture swaps which of the two is visible. A right click
    ''' switches the card panel between filling its container and its normal layout.
    ''' </summary>
    Private Sub pvInsCard_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pvInsCard2.MouseDown, pvInsCard1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim b As Boolean = pvInsCard1.Visible
            pvInsCard1.Visible = pvInsCard2.Visible
            pvInsCard2.Visible = b
            pnlCard.Refresh()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            If pnlCard.Dock = DockStyle.None Then pnlCard.Dock = DockStyle.Fill Else pnlCard.Dock = DockStyle.None
            tabIns.Refresh()
        End If
    End Sub

End Class
