' Handles the person form's contact reordering, edit tracking, and the sliding fee, family info
' and support role lists. Contact slots are ranked by their vertical position in twips, and
' promoting finds the button at the target position and passes both indexes to ReorderList. The
' text and focus handlers share miContactIndex, mbContactPhoneGotFocus, mbDirty and mbAddrDirty,
' and mbLoading keeps loads from marking the form dirty. Each list is filled through mcTrans and
' gcODBC.DBTransMulti; menus and double-clicks open MITAREXSystemForms, and a status of 3011
' afterwards triggers a reload.
#Region "Imports"

Imports System.Collections.Generic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI


#End Region

Partial Friend Class frmAMPerson
	Inherits NGEPMBaseForm
	' The length of a person ID (a GUID as text), as the other person checks use it (frmAMPerson.33).
	Private Const nmcGuid As Integer = 36
#Region "Properties"

#End Region

#Region "Events"
       ''' <summary>
       ''' Index 2 moves the selected sliding fee row up. Any other index promotes the contact at
       ''' miContactIndex: 0 sends it to the top slot, and other values move it up one slot.
       ''' </summary>
       Private Sub cmdPromote_ClickEvent(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles cmdPromote.ClickEvent
           Dim Index As Short = cmdPromote.GetIndex(eventSender)

           Select Case Index
               Case 2
                   MoveAcctSlidingFee(True)
               Case Else 'Promote Contact...  
                   Dim sListTo As Short
                   Dim mvarListPos As Short
                   ' The top contact slot sits at 4065 twips, so a contact already there is
                   ' refused. Positions are converted from pixels because the slot positions are
                   ' fixed in twips.
                   If PixelsToTwipsY(cmdContact(miContactIndex).Top) = 4065 Then
                       gcMisc.ShowMessageBox("The selected item cannot be promoted further.", MsgBoxStyle.Exclamation, "")
                       Exit Sub
                   Else
                       If Index = 0 Then
                           'promote to the top
                           For mvarListPos = 0 To CShort(cmdContact.Count - 1)
                               ' Finds the button in the top slot. If several match, the last one
                               ' wins; if none matches, sListTo stays 0.
                               If PixelsToTwipsY(cmdContact(mvarListPos).Top) = 4065 Then
                                   sListTo = mvarListPos
                               End If
                           Next
                           ReorderList(miContactIndex, sListTo)
                       Else
                           'promote one level up
                           Dim tempTop As Short
                           ' Maps the current slot to the slot above it. Slots are 360 twips
                           ' apart, except the last gap, which is 345. Example: a contact at 4785
                           ' targets 4425. An unlisted position leaves tempTop at 0, no button
                           ' matches, and sListTo stays 0.
                           Select Case PixelsToTwipsY(cmdContact(miContactIndex).Top)
                               Case 4425
                                   tempTop = 4065
                               Case 4785
                                   tempTop = 4425
                               Case 5145
                                   tempTop = 4785
                               Case 5505
                                   tempTop = 5145
                               Case 5850
                                   tempTop = 5505
                           End Select
                           For mvarListPos = 0 To CShort(cmdContact.Count - 1)
                               If PixelsToTwipsY(cmdContact(mvarListPos).Top) = tempTop Then
                                   sListTo = mvarListPos
                               End If
                           Next
                           ReorderList(miContactIndex, sListTo)
                       End If
                       ' Focus goes back to the field for the moved slot. This matches the Enter
                       ' handlers: slot 4 is the email box, and slot 5 or above is phone box 4.
                       If miContactIndex < 5 Then
                           If miContactIndex = 4 Then
                               txtContactEmail.Focus()
                           Else
                               txtContactPhone(miContactIndex).Focus()
                           End If
                       Else
                           txtContactPhone(4).Focus()
                       End If
                   End If
           End Select
           ' Reached for both branches, including a refused sliding fee move. The early exit for a
           ' contact already at the top skips it.
           mbDirty = True
       End Sub
       Private Sub txtContactComment_TextChanged(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactComment.TextChanged
           Dim Index As Short = txtContactComment.GetIndex(eventSender)
           If Not mbLoading Then
               mbDirty = True
           End If
           ' Capitalization runs even while loading; only dirty marking is suppressed.
           gcEventsSettings.CapitalizeFirstCharacter(txtContactComment(Index))
       End Sub
       Private Sub txtContactComment_Enter(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactComment.Enter
           Dim Index As Short = txtContactComment.GetIndex(eventSender)
           ' Records the focused row so a later promote acts on it. Unlike the phone and email
           ' boxes, the comment box clears mbContactPhoneGotFocus.
           miContactIndex = Index
           mbContactPhoneGotFocus = False
       End Sub
       Private Sub txtContactEmail_TextChanged(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactEmail.TextChanged
           If Not mbLoading Then
               mbDirty = True
           End If
       End Sub
       Private Sub txtContactEmail_Enter(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactEmail.Enter
           ' The email box counts as contact slot 4, which is why phone box 4 maps to slot 5 on
           ' entry.
           miContactIndex = 4
           mbContactPhoneGotFocus = True
       End Sub
       Private Sub txtContactExt_Change(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactExt.Change
           ' The index is fetched but not needed; any change outside loading just marks the form
           ' dirty.
           Dim Index As Short = txtContactExt.GetIndex(eventSender)

           If mbLoading Then
               Exit Sub
           End If
           mbDirty = True
       End Sub

       Private Sub txtContactPhone_TextChanged(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactPhone.TextChanged
           Dim Index As Short = txtContactPhone.GetIndex(eventSender)

           If Not mbLoading Then
               ' The first phone box also flags the address as changed.
               If Index = 0 Then 'Dirty Address
                   mbAddrDirty = True
               End If
               mbDirty = True
           End If
       End Sub

       Private Sub txtContactPhone_Enter(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactPhone.Enter
           Dim Index As Short = txtContactPhone.GetIndex(eventSender)

           ' The caret is sent home both when the box is entered and when it is left.
           gcEventsSettings.UseObject(txtContactPhone(Index), GalraNo.Epm.Components.EventSettings.EventAction.mmCaretHome)

           If Index = 4 Then
               miContactIndex = Index + 1
           Else
               miContactIndex = Index
           End If

           mbContactPhoneGotFocus = True
       End Sub

       Private Sub txtContactPhone_Leave(ByVal Eventsender As System.Object, ByVal EventArgs As System.EventArgs) Handles txtContactPhone.Leave
           Dim Index As Short = txtContactPhone.GetIndex(eventSender)

           gcEventsSettings.UseObject(txtContactPhone(Index), GalraNo.Epm.Components.EventSettings.EventAction.mmCaretHome)
       End Sub
       Private Sub lstSlidingFees_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstSlidingFees.ItemDblClick
           ' Only double-clicks on an item's text open it; clicks on pictures or other areas are
           ' ignored.
           If AreaType <> GalraNo.Epm.Components.ListBox.ListBoxAreaType.constText Then
               Exit Sub
           End If

           'Open it
           MMOpenSlidingFeeVerification()
       End Sub
       Private Sub lstSlidingFees_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstSlidingFees.MouseUp
           If Button <> VB6.MouseButtonConstants.RightButton Then
               Exit Sub
           End If
           Dim Index As Short

           'if we get here the user clicked (down & up) on the right mouse btn.
           'for the list control - so we need to find out which item is selected
           With lstSlidingFees
               ' A negative hit means the pointer is over no item, so no menu is shown. The menu
               ' itself reads the selected row, not this index.
               Index = .HitTest(x, y)

               If Index < 0 Then
                   Exit Sub
               End If
           End With
           SlidingFeeMenu()
       End Sub

       Private Sub lstFamilyInfo_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstFamilyInfo.ItemDblClick
           If AreaType <> GalraNo.Epm.Components.ListBox.ListBoxAreaType.constText Then
               Exit Sub
           End If

           'Open it
           MMOpenFamilyInfo()
       End Sub
       Private Sub lstFamilyInfo_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles lstFamilyInfo.MouseUp
           If Button <> VB6.MouseButtonConstants.RightButton Then
               Exit Sub
           End If
           Dim Index As Short

           'if we get here the user clicked (down & up) on the right mouse btn.
           'for the list control - so we need to find out which item is selected
           With lstFamilyInfo
               ' Same rule as the sliding fee list: the menu appears only when the right-click
               ' lands on an item.
               Index = .HitTest(x, y)

               If Index < 0 Then
                   Exit Sub
               End If
           End With
           FamilyInfoMenu()
       End Sub
#End Region

#Region "Methods"

	'***************** private or helper functions
	Private Sub MoveAcctSlidingFee(ByRef bMoveUp As Boolean)
		'make sure properties and attributes exist
		Static bLock As Boolean
           ' A placeholder image, replaced only when the moved row has a picture.
           Dim pic As System.Drawing.Image = New Bitmap(1, 1)
		Dim bMovePossible As Boolean
		Dim nSwapWith As Short
		Dim nItemLevel As Short
		Dim sItemData As String
		Dim sNewItem As String
		Dim sErrorMsg As String
		Dim bPicture As Boolean

		On Error GoTo ErrorHandler

		' The static flag blocks re-entry while a move is in progress. It is cleared at
		' InitErrorsExit on both the normal path and the error path.
		If bLock Then Exit Sub
		bLock = True

		With mclstSlidingFees

			'check to see if it is possible to move the item
			If Not bMoveUp Then
				' A demote needs a selected row that is not the last. Example: with ListCount 3
				' and ListIndex 2, 2 + 1 equals 3, so the move is refused.
				bMovePossible = ((.ListIndex > -1) And (.ListIndex + 1 <> .ListCount))
				sErrorMsg = "The selected item cannot be demoted further."
			Else
				' A promote needs a selected row above the first; ListIndex 0 or -1 fails.
				bMovePossible = ((.ListCount > 0) And (.ListIndex > 0))
				sErrorMsg = "The selected item cannot be promoted further."
			End If

			If bMovePossible Then
				'switch items if the nLevel is the same else give message that the level is different
				If Not bMoveUp Then
					nSwapWith = CShort(.ListIndex + 1) 'if move down then just add to index
				Else
					nSwapWith = CShort(.ListIndex - 1) 'if move up then subtract from index
				End If

				nItemLevel = CShort(.ItemLevel(.ListIndex))

				' Rows swap only with a neighbour at the same ItemLevel; otherwise the same
				' cannot-move message is shown.
				If nItemLevel = .ItemLevel(nSwapWith) Then
					'ok, we need to swap - save item data
					sNewItem = .List(.ListIndex)

					'save the item data for later
					sItemData = .ItemDataString(.ListIndex)

					'save picture
					If .CellPicture(.ListIndex, 1) IsNot Nothing Then
						bPicture = True
						pic = .CellPicture(.ListIndex, 1)
					Else
						bPicture = False
					End If

					' The swap is a remove plus an insert. Example: moving row 2 up removes it,
					' then inserts it at 1, which pushes the old row 1 down to 2. Moving row 1
					' down removes it, the old row 2 becomes 1, and the reinsert at 2 lands after
					' it.
					.RemoveItem(.ListIndex)

					'reset the item data
                       .AddItem(sNewItem, nSwapWith)
                       ' AddItem restores only the text, so item data, picture, level, selection
                       ' and picture alignment are reapplied to the new position.
                       .ItemDataString(nSwapWith) = sItemData
                       If bPicture Then .CellPicture(nSwapWith, 1) = pic
                       .ItemLevel(nSwapWith) = nItemLevel
                       .Selected(nSwapWith) = True
                       If bPicture Then
                           .CellPictureAlign(nSwapWith, 1) = GalraNo.Epm.Components.ListBox.PictureHAlignments.Center
                       End If
					' Writes the new order to the database straight away.
					ReorderAcctSlidingFee()
				Else
					'give message
					gcMisc.ShowMessageBox(sErrorMsg, MsgBoxStyle.Exclamation, "")
				End If
			Else
				'give error message
				gcMisc.ShowMessageBox(sErrorMsg, MsgBoxStyle.Exclamation, "")
			End If
		End With

InitErrorsExit: 
		bLock = False
		Exit Sub

ErrorHandler: 
           gcMisc.MMErrorMsg(Err, TypeName(Me), "MoveAcctSlidingFee")
           GoTo InitErrorsExit
       End Sub

	Private Sub MMLoadSlidingFeeList()
		Dim nResult As Short

		On Error GoTo ErrorHandler

		' The list is always cleared, but it is only refilled when msPersonID has the length of a
		' GUID string; otherwise it stays empty.
		mclstSlidingFees.Clear()

		If Len(msPersonID) = nmcGuid Then
			With mcTrans
				Call .Init()
				.Trans = "SELECT"

				.Table = "practice_person_sliding_fee a, " & "sliding_fee_sched_mstr s"

				.Columns = "s.description, " & "a.eff_date, " & "a.exp_date, " & "a.seq_nbr, " & "a.sliding_fee_id, " & "a.person_sliding_fee_sched_id"

				' Embedded single quotes are doubled so each value sits inside a SQL string
				' literal.
				.Where = "WHERE a.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & "person_id = '" & Replace(msPersonID, "'", "''") & "' AND " & "a.sliding_fee_id = s.sliding_fee_id"

				' Sorting by seq_nbr shows the order that ReorderAcctSlidingFee saves.
				.OrderBy = "ORDER BY a.seq_nbr"

				' FormatCol counts columns from 1 here, so 2 and 3 are eff_date and exp_date.
				' TextMatrix elsewhere counts from 0, where those dates are columns 1 and 2 and
				' the schedule ID is column 5.
				.FormatCol(2) = TransTypeFormat.mmFormatDate
				.FormatCol(3) = TransTypeFormat.mmFormatDate

			End With

			nResult = gcODBC.DBTransMulti(lstSlidingFees, mcTrans, miNumCols, mlNumRows)

			nResult = gcMisc.Process(nResult)
		End If

InitErrorsExit: 
		Exit Sub

ErrorHandler: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadSlidingFeeList")
		GoTo InitErrorsExit
	End Sub


	Private Sub ReorderAcctSlidingFee()
		Dim nResult As Short
		Dim sqlTran() As MITAREXTransTSType
		Dim nListIndex As Short
		Dim sID As String
		Dim sSql As String

		On Error GoTo ErrorHandler

           ' Slot 0 is left empty, and statements start at index 1. Example: three rows fill
           ' sqlTran(1) to sqlTran(3), setting seq_nbr to 0, 1 and 2 in display order.
           ReDim sqlTran(0)

		With mclstSlidingFees
			For nListIndex = 0 To CShort(.ListCount - 1)
				' Column 5 holds person_sliding_fee_sched_id, which identifies the row to update.
				sID = gcODBC.DBFormat(.TextMatrix(nListIndex, 5), TransTypeFormat.mmFormatInt)

				ReDim Preserve sqlTran(nListIndex + 1)
				sqlTran(nListIndex + 1) = New MITAREXTransTSType
				sSql = "UPDATE practice_person_sliding_fee SET seq_nbr = " & Trim(CStr(nListIndex)) & " "
				sSql = sSql & "WHERE person_sliding_fee_sched_id = '" & Replace(sID, "'", "''") & "' "
				sqlTran(nListIndex + 1).Sql = sSql
			Next
		End With

		' All the updates go to DBExecManyTS as one batch. With an empty list, only the empty slot
		' 0 is passed.
		nResult = gcMisc.Process(gcODBC.DBExecManyTS(sqlTran, True, False))

InitErrorsExit: 
		sqlTran = Nothing
		Exit Sub

ErrorHandler: 
		gcMisc.MMErrorMsg(Err, TypeName(Me), "ReorderAcctSlidingFee")
		GoTo InitErrorsExit
	End Sub

	''' <summary>
	''' Open is enabled only when a row is selected, and Delete only when CanSlideBeDeleted allows
	''' it. The choice is matched by menu order: 1 New, 2 Open, 3 Delete. Any other value does
	''' nothing.
	''' </summary>
	Private Sub SlidingFeeMenu( Optional ByRef ctlTemp As Object = Nothing)
		Dim bRetValue As Boolean
		Dim PopUpMenu As New MITAREXPopupMenuList
		Dim cListBox As MITAREXListBox
		Dim nListIndex As Short
		Dim nChoice As Short

		cListBox = mclstSlidingFees

		With cListBox
			nListIndex = .ListIndex
		End With

		cListBox = Nothing

		With PopUpMenu
			.AddItem("&New...")
			.AddItem("&Open...",  , True, nListIndex > -1)
			.AddItem("&Delete",  , True, CanSlideBeDeleted())

			If ctlTemp Is Nothing Then
				nChoice = .PopupMenu()
			Else
				nChoice = .PopupMenu(, ctlTemp)
			End If

			.Destroy()
		End With

		PopUpMenu = Nothing

		Select Case nChoice
			Case 1 'New
				System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
				' New first tries MMDefaultSlidingFeeVerification. The blank new form opens only
				' when that returns False.
				bRetValue = MMDefaultSlidingFeeVerification()
				If Not bRetValue Then
					MMNewSlidingFeeVerification()
				End If
                   System.Windows.Forms.Cursor.Current = Cursors.Default
               Case 2 'Open
				System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
				MMOpenSlidingFeeVerification()
                   System.Windows.Forms.Cursor.Current = Cursors.Default
               Case 3 'Delete
				System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
				MMDeleteSlidingFeeVerification()
                   System.Windows.Forms.Cursor.Current = Cursors.Default
           End Select
	End Sub


	Private Sub MMNewSlidingFeeVerification()
		Dim cSystemForms As MITAREXSystemForms
		' The form is given the person as KeyID and the head of household as AltKeyID. Family info
		' is disabled when there is no head of household.
		cSystemForms = New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)

		With cSystemForms
			InitPass(cSystemForms)

			.Mode = .mmModeNew
			.KeyID = msPersonID
			.AltKeyID = msHOHID

			.Date1 = ""
			.Date2 = ""
			.SlidingFeeMode = 2
			.DisplayForm = .ModeSlidingFeeVerification
			.DisableFamilyInfo = IIf(msHOHID = "", True, False)
               .Go()

				' After status 3011 the list is reloaded and then renumbered, so seq_nbr matches
				' the displayed order including the new row. The open path reloads without
				' renumbering.
				If .StatusSlidingFee = CStr(3011) Then
					MMLoadSlidingFeeList()
					ReorderAcctSlidingFee()
                   End If
                   If .StatusFamilyInfo = CStr(3011) Then
                       MMLoadFamilyInfoList()
                   End If

           End With
           cSystemForms = Nothing
       End Sub

	Private Sub MMOpenSlidingFeeVerification()
		Dim cSystemForms As MITAREXSystemForms
		cSystemForms = New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)


		With cSystemForms
			InitPass(cSystemForms)

			.Mode = .mmModeOpen
			.KeyID = msPersonID
			.AltKeyID = msHOHID
			' The dates and schedule ID are read from the selected row (columns 1, 2 and 5), so a
			' row must be selected.
			.Date1 = gcODBC.DBFormat(mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 1), TransTypeFormat.mmFormatDate)
			.Date2 = gcODBC.DBFormat(mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 2), TransTypeFormat.mmFormatDate)
			.DisplayForm = .ModeSlidingFeeVerification
			.SlidingFeeSchedulesID = gcODBC.DBFormat(mclstSlidingFees.TextMatrix(mclstSlidingFees.ListIndex, 5), TransTypeFormat.mmFormatInt)
			.DisableFamilyInfo = IIf(msHOHID = "", True, False)
			.Go()

			If .StatusSlidingFee = CStr(3011) Then
				MMLoadSlidingFeeList()
			End If
               If .StatusFamilyInfo = CStr(3011) Then
                   MMLoadFamilyInfoList()
               End If

           End With
           cSystemForms = Nothing
       End Sub

       Private Sub MMNewFamilyInfo()
           ' The keys are the reverse of the sliding fee forms: the head of household is KeyID and
           ' the person is AltKeyID.
           Dim cSystemForms As New MITAREXSystemForms(gcMisc, gcODBC, gcSecurity, gcPlaybook, gcEventsSettings, gcODBC.SourceApp)
           With cSystemForms
               .Mode = .mmModeNew
               .KeyID = msHOHID
               .AltKeyID = msPersonID

               .Date1 = ""
               .Date2 = ""
               .DisplayForm = .ModeFamilyInfo
               .DisableSlidingFee = False
               .Go()

               If .StatusFamilyInfo = CStr(3011) Then
                   MMLoadFamilyInfoList()
               End If
               If .StatusSlidingFee = CStr(3011) Then
                   MMLoadSlidingFeeList()
               End If

           End With
           cSystemForms = Nothing
       End Sub

       Private Sub MMLoadFamilyInfoList()
           Dim nResult As Short

           On Error GoTo ErrorHandler

           ' The family rows are queried by msHOHID, so the list shows the head of household's
           ' records, not the person's own.
           mclstFamilyInfo.Clear()

           With mcTrans
               Call .Init()
               .Trans = "SELECT"

               .Table = "practice_person_family_info a"

               ' Income is returned as NULL when refused_to_report_ind is 'Y', so a refused report
               ' shows no amount.
               .Columns = "a.family_size_nbr, " & _
               "CASE WHEN a.refused_to_report_ind = 'Y' THEN NULL " & _
               "ELSE a.family_annual_income End As family_annual_income, " & _
               "a.refused_to_report_ind, a.verify_date, a.eff_date, " & _
               "a.exp_date, a.person_family_info_id"

               .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and " & _
               "person_id = '" & Replace(msHOHID, "'", "''") & "' "

               .OrderBy = "ORDER BY a.exp_date"

               ' FormatCol 2 formats income as money, 3 shows the refusal flag as text, and 4 to 6
               ' format the verify, effective and expiry dates.
               .FormatCol(2) = TransTypeFormat.mmFormatMoney
               .FormatCol(3) = TransTypeFormat.mmFormatText
               .FormatCol(4) = TransTypeFormat.mmFormatDate
               .FormatCol(5) = TransTypeFormat.mmFormatDate
               .FormatCol(6) = TransTypeFormat.mmFormatDate
           End With

           nResult = gcODBC.DBTransMulti(lstFamilyInfo, mcTrans, miNumCols, mlNumRows)
           nResult = gcMisc.Process(nResult)

           ' DisplayPercentPov runs after each successful load; an error jumps past it.
           DisplayPercentPov()


InitErrorsExit:
           Exit Sub

ErrorHandler:
           gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadFamilyInfoList")
           GoTo InitErrorsExit
       End Sub
       Private Sub SupportRoleMenu(Optional ByRef ctlTemp As Object = Nothing)
           Dim bRetValue As Boolean
           Dim PopUpMenu As New MITAREXPopupMenuList
           Dim cListBox As MITAREXListBox
           Dim nListIndex As Short
           Dim nChoice As Short

           cListBox = mclstSupportRoleInfo

           With cListBox
               nListIndex = .ListIndex
           End With

           cListBox = Nothing

           With PopUpMenu
               .AddItem("&New...")
               .AddItem("&Open...",  , True, (nListIndex > -1))
               .AddItem("&Hide",  , True, (nListIndex > -1))
               ' Item 3 is Hide. It is shown checked when the selected row's column 3 picture is
               ' pHide, meaning the row is already hidden.
               If .Item(3).Enabled Then
                   .Item(3).Checked = IIf((mclstSupportRoleInfo.CellPicture(nListIndex, 3) IsNot Nothing AndAlso mclstSupportRoleInfo.CellPicture(nListIndex, 3).Equals(pHide)), 1, 0)
               End If
               If ctlTemp Is Nothing Then
                   nChoice = .PopupMenu()
               Else
                   nChoice = .PopupMenu(, ctlTemp)
               End If
               .Destroy()
           End With

           PopUpMenu = Nothing

           Select Case nChoice
               Case 1 'New
                   gcPlaybook.MMStatusMsg(GalraNo.Epm.Components.Playbook.StatusMsgCalls.ngMMStatusMsgClear)

                   ' In an add mode with no saved person, the person must be validated and
                   ' inserted before a support role can be added. A duplicate reloads the
                   ' maintenance form instead. A True bRetValue from DuplicatePerson aborts.
                   If (meMode = ModificationMode.ngAddPatient Or meMode = ModificationMode.ngAddPerson Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateApptSched) And msPersonID = "" Then
                       If ValidateData(True) Then
                           If DuplicatePerson(bRetValue) Then
                               System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                               ReloadPersonMaint()
                               System.Windows.Forms.Cursor.Current = Cursors.Default
                               Exit Sub
                           Else
                               If bRetValue Then Exit Sub
                           End If
                           If Not InsertPerson() Then Exit Sub
                           ' After a successful insert, the form switches to the matching update
                           ' mode so later actions treat the person as saved.
                           If meMode = ModificationMode.ngAddPerson Then
                               meMode = ModificationMode.ngUpdatePerson
                           ElseIf meMode = ModificationMode.ngAddPatient Then
                               meMode = ModificationMode.ngUpdatePatient
                           End If
                           LaunchSupportRole(SupportRoleMode.ngNew)
                       End If
                   Else
                       LaunchSupportRole(SupportRoleMode.ngNew)
                   End If

               Case 2 'Open
                   LaunchSupportRole(SupportRoleMode.ngOpen)
               Case 3 'Hide
                   ' Hide toggles. A visible row is hidden after HideList confirms, using the
                   ' column 4 description and the column 0 key. An already hidden row is unhidden
                   ' without a prompt.
                   If mclstSupportRoleInfo.CellPicture(mclstSupportRoleInfo.ListIndex, 3) Is Nothing OrElse Not mclstSupportRoleInfo.CellPicture(mclstSupportRoleInfo.ListIndex, 3).Equals(pHide) Then
                       Dim sKeyID As String

                       With mclstSupportRoleInfo
                           If .ListIndex < 0 Then
                               gcMisc.ShowMessageBox("You must select an item from the list!", MsgBoxStyle.Exclamation, "")
                               Exit Sub
                           End If
                           msDescription = .TextMatrix(.ListIndex, 4)
                           sKeyID = .TextMatrix(.ListIndex, 0)
                       End With

                       If gcMisc.HideList(msDescription, True, 1) Then
                           gcAppHelper.Hide("person_support_role", True, msPersonID, sKeyID)
                       Else
                           Exit Sub
                       End If
                   Else
                       With mclstSupportRoleInfo
                           Dim sKeyID As String
                           sKeyID = .TextMatrix(.ListIndex, 0)
                           gcAppHelper.Hide("person_support_role", False, msPersonID, sKeyID)
                       End With

                   End If
           End Select

           ' Reloads the roles after every choice that does not exit early, including a dismissed
           ' menu.
           Call LoadSupportRoles()
       End Sub

       Private Sub FamilyInfoMenu(Optional ByRef ctlTemp As Object = Nothing)
           Dim PopUpMenu As New MITAREXPopupMenuList
           Dim cListBox As MITAREXListBox
           Dim nListIndex As Short
           Dim nChoice As Short

           cListBox = mclstFamilyInfo

           With cListBox
               nListIndex = .ListIndex
           End With

           cListBox = Nothing

           With PopUpMenu
               .AddItem("&New...")
               .AddItem("&Open...",  , True, nListIndex > -1)
               ' Delete is added but always disabled, so choice 3 below has no action.
               .AddItem("&Delete",  , True, False) ' no delete for family info yet.

               If ctlTemp Is Nothing Then
                   nChoice = .PopupMenu()
               Else
                   nChoice = .PopupMenu(, ctlTemp)
               End If

               .Destroy()
           End With

           PopUpMenu = Nothing

           Select Case nChoice
               Case 1 'New
                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                   MMNewFamilyInfo()
                   System.Windows.Forms.Cursor.Current = Cursors.Default
               Case 2 'Open
                   System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                   MMOpenFamilyInfo()
                   System.Windows.Forms.Cursor.Current = Cursors.Default
               Case 3 'Delete - no delete for family info yet.
           End Select
       End Sub

#End Region
   End Class
