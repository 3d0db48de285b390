' Prepares the form's controls and loads and saves two per-user preference lists: the daily fields
' in sched_user_daily and the multi-view resources in sched_user_resources. Every query filters on
' msKeyID as user_pref_id, and on the current user, or -97 when mbDefaultUserPrefMode is set.
' KeyID and DefaultUserPrefMode should therefore be set before loading or saving. Loading puts the
' saved rows, in seq_nbr order and checked, at the top of the list. Saving deletes the stored rows
' for that user and key, then inserts one row for each checked list row, numbered in list order,
' in a single DBExecManyTS batch.
#Region ".----- Imports -----."
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.UI
#End Region

Partial Friend Class frmApptPref
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region ".----- Member Variables -----."
	'
#End Region

#Region "Form Processing"

	''' ----------------------------------------------------------------------------
	''' MMFormUseObjects
	''' 
	''' 	Setup form and controls.
	''' ----------------------------------------------------------------------------
	Private Sub MMFormUseObjects()
		'
		With modPass.gcMisc
			.SetFormDefaults(Me, True)
		End With
		'
		Call MITAREXImages.SetupCommandButton(cmdPromote(0), "UP")
		' Indexes 3, 5, 7 and 9 of both button arrays get the all-the-way images; every other
		' index gets the single-step image.
		Call MITAREXImages.SetupCommandButton(cmdPromote(1), "UP")
		Call MITAREXImages.SetupCommandButton(cmdPromote(2), "UP")
		Call MITAREXImages.SetupCommandButton(cmdPromote(3), "UPALL")
		Call MITAREXImages.SetupCommandButton(cmdPromote(4), "UP")
		Call MITAREXImages.SetupCommandButton(cmdPromote(5), "UPALL")
		Call MITAREXImages.SetupCommandButton(cmdPromote(6), "UP")
		Call MITAREXImages.SetupCommandButton(cmdPromote(7), "UPALL")
		Call MITAREXImages.SetupCommandButton(cmdPromote(8), "UP")
		Call MITAREXImages.SetupCommandButton(cmdPromote(9), "UPALL")
		Call MITAREXImages.SetupCommandButton(cmdDemote(0), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(2), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(3), "DOWNALL")
		Call MITAREXImages.SetupCommandButton(cmdDemote(4), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(5), "DOWNALL")
		Call MITAREXImages.SetupCommandButton(cmdDemote(6), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(7), "DOWNALL")
		Call MITAREXImages.SetupCommandButton(cmdDemote(8), "DOWN")
		Call MITAREXImages.SetupCommandButton(cmdDemote(9), "DOWNALL")
		Call MITAREXImages.SetupCommandButton(cmdClose, "CANCEL")
		Call MITAREXImages.SetupCommandButton(cmdOK, "")
		Call MITAREXImages.SetupCommandButton(cmdMenu, "Menu")
		'
		With spnDuration(0)
			' Text that is below the lower bound is raised to it before Minimum and Maximum are
			' set. Only values that are too low are corrected; text above Maximum is left as it
			' is.
			If Val(.Text) < 0 Then .Text = CStr(0)
			.Minimum = 0
			.Maximum = 30
		End With
		'
		With spnDuration(1)
			If Val(.Text) < 1 Then .Text = CStr(1)
			.Minimum = 1
			.Maximum = 9
		End With
		'
		With spnSearchNextAppt
			If Val(.Text) < 5 Then .Text = CStr(5)
			.Minimum = 5
			.Maximum = 25
		End With
		'
		With spnNearestFacility
			If Val(.Text) < 1 Then .Text = CStr(1)
			.Minimum = 1
			.Maximum = 1000
		End With
		'
		With mnuPopup
			Call .AddItem("&Select All", 0, True, True, False)
			Call .AddItem("D&eselect All", 0, True, True, False)
		End With
	End Sub
#End Region
#Region "User's Daily Fields"
	''' <summary>
	''' Load the user's Daily selected fields for display and personalization.
	''' </summary>
	Private Sub MMLoadDailyItems()
		'
		Dim i As Short
		Dim lCtr As Short
		Dim j As Short
		Dim sText As String
		Dim sTempText As String
		Dim sItemData As String
		'
		With mclstDaily
			' Each row is tab-separated: column 0 holds the field ID that is compared with and
			' saved to day_field_id, and column 2 holds the display label.
			Call .Clear()
			'Default to the sched_settings fields
			'This allows each field to show up only once
			Call .AddItem(mcSchedMisc.mmDayFieldWorkPhone & vbTab & vbTab & "Work Phone", -333)

			' When no practice label is returned for a user-defined field, the fixed text "User
			' Defined1" or "User Defined2" is shown instead.
			If Not modPass.gcOdbc.GetPracticePref(PreferenceKeyID.mmAppts_UserDefined1_Label, False) = Nothing Then
				Call .AddItem(mcSchedMisc.mmDayFieldUserDef1 & vbTab & vbTab & modPass.gcOdbc.GetPracticePref(PreferenceKeyID.mmAppts_UserDefined1_Label, False), -333)
			Else
				Call .AddItem(mcSchedMisc.mmDayFieldUserDef1 & vbTab & vbTab & "User Defined1", -333)
			End If

			If Not modPass.gcOdbc.GetPracticePref(PreferenceKeyID.mmAppts_UserDefined2_Label, False) = Nothing Then
				Call .AddItem(mcSchedMisc.mmDayFieldUserDef2 & vbTab & vbTab & modPass.gcOdbc.GetPracticePref(PreferenceKeyID.mmAppts_UserDefined2_Label, False), -333)
			Else
				Call .AddItem(mcSchedMisc.mmDayFieldUserDef2 & vbTab & vbTab & "User Defined2", -333)
			End If

			Call .AddItem(mcSchedMisc.mmDayFieldEncounterID & vbTab & vbTab & "Encounter Number", -333)

			Call .AddItem(mcSchedMisc.mmContactPrefPhoneEmail & vbTab & vbTab & "Contact Preference & Primary Phone", -333)

		End With

		'Now load up the sched_user_daily table for the selected user's selections
		'
		With mcTrans
			' Reads the saved field IDs as column 1 of masSQLData, with rows 1 to mlNumRows in
			' seq_nbr order.
			Call .Init()
			.Trans = "select"
			.Table = "sched_user_daily"
			.Columns = "day_field_id, seq_nbr"
			' -97 replaces the current user's ID when in default-user mode. The same user and key
			' filter is repeated in the save routines, so load and save act on the same rows.
			.Where = "where user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & " and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
			.OrderBy = "order by seq_nbr"
		End With
		'
		lCtr = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))
		With mclstDaily
			' Each saved ID is found by column 0, removed, re-added at position i - 1 and checked,
			' so saved fields end up first in saved order. Example: saved EncounterID then Work
			' Phone moves EncounterID to row 0, and Work Phone, now at row 1, is re-added at row
			' 1. Saved IDs that match no row are skipped, and unsaved rows stay unchecked below.
			For i = 1 To mlNumRows
				sTempText = Trim(masSQLData(1, i))
				For j = 0 To .ListCount - 1
					If .TextMatrix(j, 0, Nothing) = sTempText Then
						.ListIndex = j
						sText = .TextMatrix(j, 0, Nothing)
						sItemData = .TextMatrix(j, 2, Nothing)
						Call .RemoveItem(j, Nothing, False)
						Call .AddItem(sText & vbTab & vbTab & sItemData, (i - 1))
						.ListIndex = i - 1
						.Checked(i - 1) = True
						Exit For
					End If
				Next j
			Next i
			' Row 0 is selected whether or not any rows were saved.
			.ListIndex = 0
			.Selected(.ListIndex) = True
		End With
		System.Windows.Forms.Cursor.Current = Cursors.Default
	End Sub
	''' <summary>
	''' Save the user's daily fields seq order and personalization.
	''' </summary>
	Private Sub MMUpdateDailyFields()
		'
		Dim lTS() As MITAREXTransTSType
		Dim i As Short
		Dim lCtr As Short
		Dim lIdx As Short
		Dim lResult As Short
		Dim sHold As String
		'
		lIdx = mclstDaily.ListCount
		' With an empty list nothing is deleted, so the stored fields remain.
		If lIdx < 1 Then Exit Sub
		'
		ReDim lTS(lIdx + 1)
		For i = 1 To UBound(lTS)
			lTS(i) = New MITAREXTransTSType
		Next i
		'
		lTS(1).Sql = "Delete from sched_user_daily where user_id = " & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & " and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
		lCtr = 1
		' seq_nbr follows list order, counting only checked rows. Example: with three rows where
		' rows 0 and 2 are checked, slot 2 stores row 0 as seq 1 and slot 3 stores row 2 as seq 2.
		' Str adds a leading space, which is harmless inside the SQL.
		For i = 0 To (lIdx - 1)
			If mclstDaily.Checked(i) = True Then
				lCtr = lCtr + 1
				sHold = "Insert into sched_user_daily (user_id, day_field_id, seq_nbr, user_pref_id) values ('" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "','" & modPass.gcOdbc.DBCheckSingleQuotes(mclstDaily.TextMatrix(i, 0, Nothing)) & "', " & Str(lCtr - 1) & ",'" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
				lTS(lCtr).Sql = sHold
				lTS(lCtr).Signature = SignatureFormat.mmSigUnInit
			End If
		Next i
		'
		lResult = modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(lTS, False, False))
		Erase lTS
	End Sub
	''' <summary>
	''' Saves the multis to the sched_user_resources
	''' table for the selected user.
	''' </summary>
	''' <param name="sCurrMultiGroup"></param>
	''' <remarks>If the sCurrMultiGroup is NULL then set it
	''' to the string 'Default'</remarks>
	Private Sub MMUpdateMultiGroups(ByRef sCurrMultiGroup As String)
		'
		Dim lTS() As MITAREXTransTSType
		Dim i, lIdx, lCtr, lResult As Short
		Dim sHold As String
		Dim sMultiGroup As String
		'
		modPreferences.gbFromDialog = False
		' The empty check uses the raw argument; only the escaped copy becomes "Default", and the
		' argument itself is not changed.
		sMultiGroup = modPass.gcOdbc.DBCheckSingleQuotes(sCurrMultiGroup)
		If sCurrMultiGroup = vbNullString Then sMultiGroup = "Default"
		'If this is not multiview then the delete the entire user multiview entry
		'for this user and only save a single entry marked as default for the group.
		'This is for the case when Demonstration was NOT toggled first and then changed
		'to Basic
		If Not mbMultiView Then
			' Without multi-view, the group is reduced to one row holding ngDefaultSingleUserGuid
			' with seq 0 and width 0, whatever the resource list contains.
			ReDim lTS(2)
			lTS(1) = New MITAREXTransTSType
			lTS(1).Sql = "delete from sched_user_resources where practice_id = '" & modPass.gcMisc.PracticeID & "' and user_id = '" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "' and multiview_id = '" & sMultiGroup & "' and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
			lTS(2) = New MITAREXTransTSType
			lTS(2).Sql = "insert into sched_user_resources (practice_id,user_id,resource_id, seq_nbr,column_width, multiview_id, user_pref_id) values ('" & modPass.gcMisc.PracticeID & "','" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "','" & ngDefaultSingleUserGuid & "', 0, 0,'" & sMultiGroup & "','" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
			lTS(2).Signature = SignatureFormat.mmSigUnInit
			lResult = modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(lTS, False, False))
		Else
			'
			With mclstResource
				lIdx = .ListCount
				If lIdx < 1 Then Exit Sub
				' Uses the same slot layout as the daily save: the delete in slot 1 and the
				' inserts from slot 2 onward.
				ReDim lTS(lIdx + 1)
				For i = 1 To UBound(lTS)
					lTS(i) = New MITAREXTransTSType
				Next i
				lTS(1).Sql = "delete from sched_user_resources where practice_id = '" & modPass.gcMisc.PracticeID & "' and user_id = '" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "' and multiview_id = '" & sMultiGroup & "' and user_pref_id = '" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "'"
				lCtr = 1
				' Rebuilt as a comma-separated list of the checked resource IDs, each in single
				' quotes, for example 'A', 'B'. It is left untouched when the list is empty and
				' stays empty when nothing is checked.
				modPreferences.gsTempResources = vbNullString
				For i = 0 To (lIdx - 1)
					If .Checked(i) = True Then
						lCtr = lCtr + 1
						sHold = "insert into sched_user_resources (practice_id,user_id,resource_id,seq_nbr,column_width,multiview_id,user_pref_id) values ('" & modPass.gcMisc.PracticeID & "','" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "','" & modPass.gcOdbc.DBCheckSingleQuotes(.TextMatrix(i, 0, Nothing)) & "', " & Str(lCtr - 1) & ", 0, '" & sMultiGroup & "','" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
						lTS(lCtr).Sql = sHold
						lTS(lCtr).Signature = SignatureFormat.mmSigUnInit
						If modPreferences.gsTempResources = vbNullString Then
							modPreferences.gsTempResources = "'" & .TextMatrix(i, 0, Nothing) & "'"
						Else
							modPreferences.gsTempResources = modPreferences.gsTempResources & ", '" & .TextMatrix(i, 0, Nothing) & "'"
						End If
					End If
				Next i
				'if no resources are check then just save the first resource and make it the default..
				If lCtr = 1 Then
					' When no rows are checked, slot 2 receives list row 0 with seq 1, so the
					' group always keeps at least one resource.
					sHold = "insert into sched_user_resources (practice_id,user_id,resource_id,seq_nbr,column_width,multiview_id,user_pref_id) values ('" & modPass.gcMisc.PracticeID & "','" & IIf(mbDefaultUserPrefMode, -97, modPass.gcMisc.User) & "','" & modPass.gcOdbc.DBCheckSingleQuotes(.TextMatrix(0, 0, Nothing)) & "', 1, 0, '" & sMultiGroup & "','" & modPass.gcOdbc.DBCheckSingleQuotes(msKeyID) & "')"
					lTS(2).Sql = sHold
					lTS(2).Signature = SignatureFormat.mmSigUnInit
				End If
				'
				lResult = modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(lTS, False, False))
				'
			End With
		End If
		Erase lTS
	End Sub
#End Region
	''' <summary>
	''' Holds the raw mode value; mmModeNew (1) and mmModeOpen (2) are the values that can be
	''' compared with it.
	''' </summary>
	Public Property Mode As Byte
		Get
			Return myMode
		End Get
		Set(ByVal value As Byte)
			myMode = value
		End Set
	End Property
	''' <summary>
	''' Becomes the user_pref_id in every load, delete and insert, after its single quotes are
	''' escaped.
	''' </summary>
	Public WriteOnly Property KeyID As String
		Set(ByVal value As String)
			msKeyID = value
		End Set
	End Property
	''' <summary>
	''' When set, -97 is stored and queried as user_id instead of the current user's ID.
	''' </summary>
	Public WriteOnly Property DefaultUserPrefMode As Boolean
		Set(ByVal value As Boolean)
			mbDefaultUserPrefMode = value
		End Set
	End Property
	Public ReadOnly Property mmModeNew As Byte
		Get
			Return 1
		End Get
	End Property
	Public ReadOnly Property mmModeOpen As Byte
		Get
			Return 2
		End Get
	End Property
	Private Sub MMAddComboViewItems()
		With cboView
			.Clear()
			' Adds five views in a fixed order, each passing its mcSchedMisc value to
			' ListItems.Add, then selects the first view, Daily.
			.ListItems.Add(-1, Nothing, "Daily", Nothing, Nothing, 0, False, True, mcSchedMisc.ngSchedBookDaily, Nothing)
			.ListItems.Add(-1, Nothing, "Weekly List", Nothing, Nothing, 0, False, True, mcSchedMisc.ngSchedBookWeekList, Nothing)
			.ListItems.Add(-1, Nothing, "Weekly Sched", Nothing, Nothing, 0, False, True, mcSchedMisc.ngSchedBookWeekSched, Nothing)
			.ListItems.Add(-1, Nothing, "Monthly", Nothing, Nothing, 0, False, True, mcSchedMisc.ngSchedBookMonthly, Nothing)
			.ListItems.Add(-1, Nothing, "Multi-View", Nothing, Nothing, 0, False, True, mcSchedMisc.ngSchedBookMulti, Nothing)
			.ListIndex = 0
		End With
	End Sub
End Class
