' Sets up the numeric spin controls on the practice preferences form and routes each combo box's
' UI events into one handling path per combo. MMSetupSpinControls walks the spnData control array
' and gives each index its own range, starting text and step. Index 15 takes its range from the
' current cboInterval selection. For most combos, the Change, CloseUp and Leave events forward to
' that combo's ClickEvent handler, which passes the control to gcEventSettings with the ItemData
' action and raises mbDirty unless mbLoading is set. The Down arrow key instead sends the MoveNext
' action, and the shared mbLoading flag keeps values filled in by code from counting as user
' edits.
Partial Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' Assigns range, starting text and step to spnData indices 0 to 15 and to
	''' spnCheckFutureApptDays. CtlText is written for every index except 15, so calling this after
	''' saved values are put into the spinners would replace them with these defaults. cboInterval
	''' should already have its selection when this runs, because index 15 reads it.
	''' </summary>
	Private Sub MMSetupSpinControls()
		Dim i As Short
		' Each pass indexes spnData(i) directly, so the bound of 15 assumes the array holds at
		' least sixteen entries.
		For i = 0 To 15
			With spnData(i)
				' The cases are not in numeric order (11 comes right after 0), so find an index by
				' its value rather than its position in the list.
				Select Case i
					Case 0
						' Index 0 runs from 0 to 120, starts at 30 and steps by one.
						.MinValue = 0 : .MaxValue = 120 : .CtlText = 30 : .Increment = 1
					Case 11
						.MinValue = 0 : .MaxValue = 20 : .CtlText = 1 : .Increment = 1
					Case 1
						.MinValue = 0 : .MaxValue = 30 : .CtlText = 5 : .Increment = 1
					' Indices 2 and 3 share the 0 to 120 range of index 0 but start at 5 instead
					' of 30.
					Case 2, 3, 17
						.MinValue = 0 : .MaxValue = 120 : .CtlText = 5 : .Increment = 1
					Case 4, 5, 6, 7, 8, 9
						' Indices 4 through 9 share the signed range -80 to 80 and all start at
						' -15. They are the only fixed ranges here that go below zero.
						.MinValue = -80 : .MaxValue = 80 : .CtlText = -15 : .Increment = 1
					Case 10
						.MinValue = 0 : .MaxValue = 30 : .CtlText = 0 : .Increment = 1
					Case 12
						' Index 12 is the only spinner with a floor of 1. Index 13, next, has the
						' same 360 ceiling and start of 30 but can go down to 0.
						.MinValue = 1 : .MaxValue = 360 : .CtlText = 30 : .Increment = 1
					Case 13
						.MinValue = 0 : .MaxValue = 360 : .CtlText = 30 : .Increment = 1
					Case 14
						' Index 14 steps by 15 across 0 to 600, so from 0 it reaches 15, 30, 45
						' and so on, and 600 after 40 steps. It is also the one spinner given
						' LockEdit = True below.
						.MinValue = 0 : .MaxValue = 600 : .CtlText = 0 : .Increment = 15
					Case 15
						' ListIndex is -1 when cboInterval has nothing selected. In that case the
						' interval-driven limits are skipped and the fallback gives a plain 0 to
						' 1200 range in steps of one.
						If cboInterval.ListIndex >= 0 Then
							' Val reads the leading number of the string the helper returns for
							' the selected row. A value of "15" makes the minimum 15, and text
							' with no leading digits gives 0.
							.MinValue = Val(gcMisc.MMGetCurrentComboValue(cboInterval, 1, cboInterval.ListIndex))
							.MaxValue = 1200
							' The same value also becomes the step, so with "15" the spinner moves
							' 15, 30, 45 from its minimum toward the 1200 ceiling. CtlText is not
							' assigned for this index in either branch.
							.Increment = Val(gcMisc.MMGetCurrentComboValue(cboInterval, 1, cboInterval.ListIndex))
						Else
							' With no interval chosen, index 15 falls back to a free range of 0 to
							' 1200 in single steps.
							.MinValue = 0
							.MaxValue = 1200
							.Increment = 1
						End If
					' An index with no case of its own shows a message and leaves the method at
					' once, so later indices and spnCheckFutureApptDays stay unconfigured.
					Case Else
						gcMisc.ShowMessageBox("Internal error formatting form.", MsgBoxStyle.Exclamation, "")
						Exit Sub
				End Select
				' LockEdit is written on every pass, True only for index 14 and False for the
				' rest, so running setup again also clears any lock left on the other spinners.
				If i = 14 Then .LockEdit = True Else .LockEdit = False
			End With

			'Restrict the min & max value for the following spin box
			With spnCheckFutureApptDays
				' spnCheckFutureApptDays is outside the array but is set inside the loop. It gets
				' 0 to 1200 in steps of one and is reset to 0 on each of the sixteen passes,
				' ending in the same state a single pass would leave.
				.MinValue = 0 : .MaxValue = 1200 : .Increment = 1
				.CtlText = 0
			End With
		Next i

	End Sub


	''' <summary>
	''' Typing raises Change. Forwarding it to the click handler makes text edits follow the same
	''' update and dirty-marking path as choosing an item.
	''' </summary>
	Private Sub cboAccountAdjust_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountAdjust.Change
		cboAccountAdjust_ClickEvent(cboAccountAdjust, New System.EventArgs())
	End Sub

	''' <summary>
	''' Central handler for cboAccountAdjust, reached directly and from Change, CloseUp and Leave.
	''' It ignores eventSender and eventArgs and always acts on cboAccountAdjust, which is why the
	''' forwarding calls can pass a fresh EventArgs.
	''' </summary>
	Private Sub cboAccountAdjust_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountAdjust.ClickEvent
		' UseObject runs before the loading check, so it is called even while the form is being
		' filled by code.
		gcEventSettings.UseObject(cboAccountAdjust, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		' mbLoading keeps values loaded by code from setting the dirty flag. These handlers only
		' ever set mbDirty to True and never clear it.
		If Not mbLoading Then mbDirty = True
	End Sub

	''' <summary>
	''' Closing the dropdown runs the click handler again. One selection can therefore reach
	''' UseObject several times, through click, close-up and leave, each with the ItemData action.
	''' </summary>
	Private Sub cboAccountAdjust_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountAdjust.CloseUp
		cboAccountAdjust_ClickEvent(cboAccountAdjust, New System.EventArgs())
	End Sub

	''' <summary>
	''' Only the Down arrow is handled. It sends MoveNext instead of ItemData and leaves mbDirty
	''' alone, and other keys get no handling here.
	''' </summary>
	Private Sub cboAccountAdjust_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAccountAdjust.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboAccountAdjust, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	''' <summary>
	''' Leaving focus sends the current value through the click handler again. Outside loading, this
	''' marks the form dirty even when the value did not change.
	''' </summary>
	Private Sub cboAccountAdjust_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAccountAdjust.Leave
		cboAccountAdjust_ClickEvent(cboAccountAdjust, New System.EventArgs())
	End Sub

	''' <summary>
	''' For cboAgingDates, typing is routed to the same handler as clicking. It has only these two
	''' handlers in this file.
	''' </summary>
	Private Sub cboAgingDates_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgingDates.Change
		cboAgingDates_ClickEvent(cboAgingDates, New System.EventArgs())
	End Sub

	''' <summary>
	''' Unlike the other combos here, this handler does not call gcEventSettings.UseObject. It
	''' reports the edit through SetTabDirty instead of setting mbDirty directly, again only outside
	''' loading.
	''' </summary>
	Private Sub cboAgingDates_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAgingDates.ClickEvent
		If Not mbLoading Then SetTabDirty(True)
	End Sub

	''' <summary>
	''' cboArchivePath uses the same four-event wiring as cboAccountAdjust, with Change, CloseUp and
	''' Leave all forwarding to ClickEvent.
	''' </summary>
	Private Sub cboArchivePath_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboArchivePath.Change
		cboArchivePath_ClickEvent(cboArchivePath, New System.EventArgs())
	End Sub

	Private Sub cboArchivePath_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboArchivePath.ClickEvent
		' The ItemData update comes first and the dirty flag second. The mbLoading guard covers
		' only the flag.
		gcEventSettings.UseObject(cboArchivePath, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboArchivePath_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboArchivePath.CloseUp
		cboArchivePath_ClickEvent(cboArchivePath, New System.EventArgs())
	End Sub

	''' <summary>
	''' For the archive path combo, the Down arrow sends MoveNext and does not mark the form dirty.
	''' </summary>
	Private Sub cboArchivePath_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboArchivePath.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboArchivePath, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboArchivePath_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboArchivePath.Leave
		cboArchivePath_ClickEvent(cboArchivePath, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboBillClassification splits the roles. Change sets mbDirty directly and does not call the
	''' click handler, so typing marks the form dirty without calling UseObject.
	''' </summary>
	Private Sub cboBillClassification_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBillClassification.Change
		If Not mbLoading Then mbDirty = True
	End Sub

	''' <summary>
	''' This click handler only calls UseObject and never touches mbDirty. In this file, the dirty
	''' flag for this combo comes only from its Change handler.
	''' </summary>
	Private Sub cboBillClassification_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBillClassification.ClickEvent
		gcEventSettings.UseObject(cboBillClassification, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
	End Sub

	''' <summary>
	''' Closing the dropdown reaches UseObject through the click handler but, given the split above,
	''' sets no dirty flag.
	''' </summary>
	Private Sub cboBillClassification_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBillClassification.CloseUp
		cboBillClassification_ClickEvent(cboBillClassification, New System.EventArgs())
	End Sub

	''' <summary>
	''' The Down arrow sends MoveNext, the same as for the other combos.
	''' </summary>
	Private Sub cboBillClassification_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboBillClassification.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboBillClassification, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	''' <summary>
	''' cboECheckTranCode and the transaction-code combos after it, through cboPPOtherTranCode,
	''' repeat the cboAccountAdjust wiring and differ only in the control they name.
	''' </summary>
	Private Sub cboECheckTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboECheckTranCode.Change
		cboECheckTranCode_ClickEvent(cboECheckTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Each of these click handlers names its own combo, both in UseObject and in the forwarding
	''' calls. When copying a block for a new combo, update every reference, or another combo's
	''' value would be processed.
	''' </summary>
	Private Sub cboECheckTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboECheckTranCode.ClickEvent
		gcEventSettings.UseObject(cboECheckTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboECheckTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboECheckTranCode.CloseUp
		cboECheckTranCode_ClickEvent(cboECheckTranCode, New System.EventArgs())
	End Sub

	Private Sub cboECheckTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboECheckTranCode.KeyDownEvent
		' The Down arrow moves with MoveNext instead of selecting, and mbDirty is not touched on
		' this path.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboECheckTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboECheckTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboECheckTranCode.Leave
		cboECheckTranCode_ClickEvent(cboECheckTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboEDebitTranCode is wired the same way: typing, closing the list and leaving focus all go
	''' through its click handler.
	''' </summary>
	Private Sub cboEDebitTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEDebitTranCode.Change
		cboEDebitTranCode_ClickEvent(cboEDebitTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Sends the ItemData action for cboEDebitTranCode, then marks the form dirty unless mbLoading
	''' is set.
	''' </summary>
	Private Sub cboEDebitTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEDebitTranCode.ClickEvent
		gcEventSettings.UseObject(cboEDebitTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboEDebitTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEDebitTranCode.CloseUp
		cboEDebitTranCode_ClickEvent(cboEDebitTranCode, New System.EventArgs())
	End Sub

	Private Sub cboEDebitTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboEDebitTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboEDebitTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboEDebitTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEDebitTranCode.Leave
		cboEDebitTranCode_ClickEvent(cboEDebitTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboDiscoverTranCode forwards Change to its click handler, so typed codes are processed like
	''' picked ones.
	''' </summary>
	Private Sub cboDiscoverTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiscoverTranCode.Change
		cboDiscoverTranCode_ClickEvent(cboDiscoverTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Same order as the other code combos: ItemData update first, then the dirty flag guarded by
	''' mbLoading.
	''' </summary>
	Private Sub cboDiscoverTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiscoverTranCode.ClickEvent
		gcEventSettings.UseObject(cboDiscoverTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboDiscoverTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiscoverTranCode.CloseUp
		cboDiscoverTranCode_ClickEvent(cboDiscoverTranCode, New System.EventArgs())
	End Sub

	Private Sub cboDiscoverTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboDiscoverTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboDiscoverTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboDiscoverTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiscoverTranCode.Leave
		cboDiscoverTranCode_ClickEvent(cboDiscoverTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboAmerExpTranCode routes Change, CloseUp and Leave to ClickEvent, each with a new empty
	''' EventArgs that the handler does not read.
	''' </summary>
	Private Sub cboAmerExpTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAmerExpTranCode.Change
		cboAmerExpTranCode_ClickEvent(cboAmerExpTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Processing lives here alone, so a change in behaviour for this combo needs an edit only in
	''' this handler.
	''' </summary>
	Private Sub cboAmerExpTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAmerExpTranCode.ClickEvent
		gcEventSettings.UseObject(cboAmerExpTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub


	Private Sub cboAmerExpTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAmerExpTranCode.CloseUp
		cboAmerExpTranCode_ClickEvent(cboAmerExpTranCode, New System.EventArgs())
	End Sub

	Private Sub cboAmerExpTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboAmerExpTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboAmerExpTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboAmerExpTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAmerExpTranCode.Leave
		cboAmerExpTranCode_ClickEvent(cboAmerExpTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboMstrCrdTranCode follows the same pattern. Its forwarding handlers ignore their own
	''' eventSender and pass the named control instead.
	''' </summary>
	Private Sub cboMstrCrdTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMstrCrdTranCode.Change
		cboMstrCrdTranCode_ClickEvent(cboMstrCrdTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Every route into this handler calls UseObject with ItemData, and during loading it stops
	''' short of setting mbDirty.
	''' </summary>
	Private Sub cboMstrCrdTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMstrCrdTranCode.ClickEvent
		gcEventSettings.UseObject(cboMstrCrdTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboMstrCrdTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMstrCrdTranCode.CloseUp
		cboMstrCrdTranCode_ClickEvent(cboMstrCrdTranCode, New System.EventArgs())
	End Sub

	Private Sub cboMstrCrdTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboMstrCrdTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboMstrCrdTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboMstrCrdTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMstrCrdTranCode.Leave
		cboMstrCrdTranCode_ClickEvent(cboMstrCrdTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboVisaTranCode forwards typing to its click handler like the other code combos.
	''' </summary>
	Private Sub cboVisaTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVisaTranCode.Change
		cboVisaTranCode_ClickEvent(cboVisaTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' ItemData update for cboVisaTranCode, then the loading-guarded dirty flag.
	''' </summary>
	Private Sub cboVisaTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVisaTranCode.ClickEvent
		gcEventSettings.UseObject(cboVisaTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboVisaTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVisaTranCode.CloseUp
		cboVisaTranCode_ClickEvent(cboVisaTranCode, New System.EventArgs())
	End Sub

	Private Sub cboVisaTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboVisaTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboVisaTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboVisaTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboVisaTranCode.Leave
		cboVisaTranCode_ClickEvent(cboVisaTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' The PP-prefixed combos from here on use the same handlers as their unprefixed counterparts,
	''' each bound to its own control.
	''' </summary>
	Private Sub cboPPVisaTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPVisaTranCode.Change
		cboPPVisaTranCode_ClickEvent(cboPPVisaTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Sends cboPPVisaTranCode through UseObject and marks the form dirty outside loading.
	''' </summary>
	Private Sub cboPPVisaTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPVisaTranCode.ClickEvent
		gcEventSettings.UseObject(cboPPVisaTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboPPVisaTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPVisaTranCode.CloseUp
		cboPPVisaTranCode_ClickEvent(cboPPVisaTranCode, New System.EventArgs())
	End Sub

	Private Sub cboPPVisaTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPPVisaTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboPPVisaTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboPPVisaTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPVisaTranCode.Leave
		cboPPVisaTranCode_ClickEvent(cboPPVisaTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboPPMstrCardTranCode follows the same four-event wiring, with Change, CloseUp and Leave all
	''' ending in ClickEvent.
	''' </summary>
	Private Sub cboPPMstrCardTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPMstrCardTranCode.Change
		cboPPMstrCardTranCode_ClickEvent(cboPPMstrCardTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Handles every route for this combo the same way, so repeated calls for one selection are
	''' expected.
	''' </summary>
	Private Sub cboPPMstrCardTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPMstrCardTranCode.ClickEvent
		gcEventSettings.UseObject(cboPPMstrCardTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboPPMstrCardTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPMstrCardTranCode.CloseUp
		cboPPMstrCardTranCode_ClickEvent(cboPPMstrCardTranCode, New System.EventArgs())
	End Sub

	Private Sub cboPPMstrCardTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPPMstrCardTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboPPMstrCardTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboPPMstrCardTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPMstrCardTranCode.Leave
		cboPPMstrCardTranCode_ClickEvent(cboPPMstrCardTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboPPAmerExpTranCode routes typing to the click handler like the other PP code combos.
	''' </summary>
	Private Sub cboPPAmerExpTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPAmerExpTranCode.Change
		cboPPAmerExpTranCode_ClickEvent(cboPPAmerExpTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' ItemData update for cboPPAmerExpTranCode first, then the dirty flag unless mbLoading is set.
	''' </summary>
	Private Sub cboPPAmerExpTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPAmerExpTranCode.ClickEvent
		gcEventSettings.UseObject(cboPPAmerExpTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboPPAmerExpTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPAmerExpTranCode.CloseUp
		cboPPAmerExpTranCode_ClickEvent(cboPPAmerExpTranCode, New System.EventArgs())
	End Sub

	Private Sub cboPPAmerExpTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPPAmerExpTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboPPAmerExpTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboPPAmerExpTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPAmerExpTranCode.Leave
		cboPPAmerExpTranCode_ClickEvent(cboPPAmerExpTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboPPDiscTranCode forwards Change so that typed and picked values take one path.
	''' </summary>
	Private Sub cboPPDiscTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPDiscTranCode.Change
		cboPPDiscTranCode_ClickEvent(cboPPDiscTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Calls UseObject with ItemData on every route in and skips the dirty flag while loading.
	''' </summary>
	Private Sub cboPPDiscTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPDiscTranCode.ClickEvent
		gcEventSettings.UseObject(cboPPDiscTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboPPDiscTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPDiscTranCode.CloseUp
		cboPPDiscTranCode_ClickEvent(cboPPDiscTranCode, New System.EventArgs())
	End Sub

	Private Sub cboPPDiscTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPPDiscTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboPPDiscTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboPPDiscTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPDiscTranCode.Leave
		cboPPDiscTranCode_ClickEvent(cboPPDiscTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboPPOtherTranCode is wired the same way as the other PP transaction-code combos.
	''' </summary>
	Private Sub cboPPOtherTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPOtherTranCode.Change
		cboPPOtherTranCode_ClickEvent(cboPPOtherTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' The ItemData update and the loading-guarded dirty flag, in the same order as the other
	''' combos.
	''' </summary>
	Private Sub cboPPOtherTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPOtherTranCode.ClickEvent
		gcEventSettings.UseObject(cboPPOtherTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboPPOtherTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPOtherTranCode.CloseUp
		cboPPOtherTranCode_ClickEvent(cboPPOtherTranCode, New System.EventArgs())
	End Sub

	Private Sub cboPPOtherTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPPOtherTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboPPOtherTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

	Private Sub cboPPOtherTranCode_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPOtherTranCode.Leave
		cboPPOtherTranCode_ClickEvent(cboPPOtherTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' cboPPCheckTranCode routes Change and CloseUp to its click handler. Leaving the control is
	''' not routed through that handler in this file.
	''' </summary>
	Private Sub cboPPCheckTranCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPCheckTranCode.Change
		cboPPCheckTranCode_ClickEvent(cboPPCheckTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' Sends cboPPCheckTranCode through UseObject with ItemData and marks the form dirty unless
	''' mbLoading is set.
	''' </summary>
	Private Sub cboPPCheckTranCode_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPCheckTranCode.ClickEvent
		gcEventSettings.UseObject(cboPPCheckTranCode, GalraNo.Epm.Components.EventSettings.EventAction.ItemData)
		If Not mbLoading Then mbDirty = True
	End Sub

	Private Sub cboPPCheckTranCode_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPPCheckTranCode.CloseUp
		cboPPCheckTranCode_ClickEvent(cboPPCheckTranCode, New System.EventArgs())
	End Sub

	''' <summary>
	''' The Down arrow sends MoveNext for cboPPCheckTranCode, matching the other combos, and leaves
	''' mbDirty unchanged.
	''' </summary>
	Private Sub cboPPCheckTranCode_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboPPCheckTranCode.KeyDownEvent
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventSettings.UseObject(cboPPCheckTranCode, GalraNo.Epm.Components.EventSettings.EventAction.MoveNext)
		End If
	End Sub

End Class
