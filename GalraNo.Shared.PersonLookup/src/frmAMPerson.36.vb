' Manages part of the person edit form: the race list with its saved order, five contact phone
' fields, the Cancel button and the immune home location combo. LoadUDSRaceOrder reads the
' person's linked races from person_race_xref and then the remaining race master-list entries, and
' fills the multi-select race combo from both. Phone validation runs when a contact phone field
' loses focus. A flag set by the Cancel button's mouse events can skip that check. Every path
' through the immune home location combo ends in one click handler, which marks the form dirty.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].Consent
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.[Shared].Insurance
Imports GalraNo.[Shared].Licensing.License
Imports System.Windows.Forms
Imports System.ComponentModel

Partial Friend Class frmAMPerson
	Inherits NGEPMBaseForm

	''' <summary>
	''' Fills cboUDS.Item(5) in two passes. The first pass adds the person's linked races and
	''' pre-selects the ones with a saved order. The second pass appends unlinked active races,
	''' which stay unselected.
	''' </summary>
	Private Sub LoadUDSRaceOrder()
		Dim lTrans As MITAREXTransType = New MITAREXTransType
		Dim sCodeList(,) As String
		Dim sCodeListUDS(,) As String
		Dim lR As Short
		Dim lR1 As Short
		Dim lRet As Short
		Dim lRawFile As Integer
		' With no person loaded there is nothing to query, so the list is left as it is.
		If msPersonID = vbNullString Then Exit Sub
		On Error GoTo PROC_ERR
		lstSelectRaceOrder.Clear()
		With lTrans
			.Init()
			.Trans = "SELECT DISTINCT "
			.Table = " person_race_xref prx INNER JOIN mstr_lists ml ON prx.race_item_id = ml.mstr_list_item_id "
			.Columns = " race_item_id, LTRIM(RTRIM(ml.mstr_list_item_desc)) as race, race_order "
			' Doubling single quotes keeps the person ID a literal inside the SQL string.
			.Where = " WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' AND ml.mstr_list_type = 'race' "
			.OrderBy = " ORDER BY race_order asc  "
		End With
		' Loads the same linked races, sorted by race_order, into lstSelectRaceOrder.
		lRet = gcODBC.DBTransMulti(lstSelectRaceOrder, lTrans, miNumCols, mlNumRows)
		lR = gcMisc.Process(lRet)
		ReDim sCodeListUDS(0, 0)
		With mcTrans
			.Init()
			.Trans = "SELECT DISTINCT "
			.Table = " person_race_xref prx INNER JOIN mstr_lists ml ON prx.race_item_id = ml.mstr_list_item_id "
			.Columns = " race_item_id, LTRIM(RTRIM(ml.mstr_list_item_desc)) as race, race_order "
			.Where = " WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' AND ml.mstr_list_type = 'race' "
			.OrderBy = " order by race_order asc"
			' Which combo is stored in moTrans(1) depends on two enterprise preferences, which are
			' checked in order; if both are off, nothing is assigned.
			If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ObsoleteRaceUdsMultiselectInd, False) Then
				moTrans(1) = cboUDS.Item(5)
			ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ObsoleteRaceMultiselectInd, False) Then
				moTrans(1) = cboRace
			End If
		End With
		lRet = gcODBC.DBLoadArray(mcTrans, sCodeListUDS, miNumCols, mlNumRows, vbNullString)
		lR = gcMisc.Process(lRet)
		' cboUDS.Item(5) is not cleared here, so items from an earlier call remain.
		If mlNumRows > 0 Then
			lR1 = -1
			For lR = 1 To mlNumRows
				With cboUDS.Item(5)
					.mbProcessing = True
					.ListItems.Add(-1, vbNullString, Trim(sCodeListUDS(2, lR)), vbNullString, Nothing, 0, False, True, Trim(sCodeListUDS(1, lR)), Nothing)
					' A race_order of "0" means no saved order, so that race is not selected. For
					' example, rows "Asian" with order 1 and "White" with order 2 are both
					' selected, and the text becomes "Asian;White".
					If Trim(sCodeListUDS(3, lR)) <> "0" Then
						.ListItems(lR).Selected = True
						.Text = IIf(.Text = String.Empty, .Items(lR).Text, .Text & ";" & .Items(lR).Text)
					End If
				End With
			Next
		End If
		With mcTrans
			.Init()
			.Trans = "SELECT "
			.Columns = "mstr_list_item_desc, mstr_list_item_id  "
			.Table = "mstr_lists"
			' The enterprise filter takes the fixed enterprise ID or the current one. Only cached,
			' undeleted race entries are returned, and the NOT EXISTS clause drops races already
			' linked to this person so the first pass's entries are not repeated.
			.Where = "  WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & "') AND mstr_list_type='race' and delete_ind = 'N'  and not exists (Select race from person_race_xref where person_id = '" & Replace(msPersonID, "'", "''") & "' and mstr_lists.mstr_list_item_id = person_race_xref.race_item_id ) "
			.OrderBy = " order by mstr_lists.mstr_list_item_desc"
			If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ObsoleteRaceUdsMultiselectInd, False) Then
				moTrans(1) = cboUDS.Item(5)
			ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ObsoleteRaceMultiselectInd, False) Then
				moTrans(1) = cboRace
			End If
			' The query result is also tied to the ml_race code list file in the ngCodeList
			' format.
			.CodeListFile(1) = "ml_race"
			.CodeListFileFormat(1) = TransTypeFormat.ngCodeList
		End With
		lRet = gcODBC.DBLoadArray(mcTrans, sCodeList, miNumCols, mlNumRows, vbNullString)
		lR = gcMisc.Process(lRet)
		If mlNumRows > 0 Then
			For lR1 = 1 To mlNumRows
				With cboUDS.Item(5)
					.mbProcessing = True
					.ListItems.Add(-1, vbNullString, Trim(sCodeList(1, lR1)), vbNullString, Nothing, 0, False, True, Trim(sCodeList(2, lR1)), Nothing)
				End With
			Next
		End If
PROC_EXIT:
		Exit Sub
' Any runtime error after the early exit is reported with the form's type name and this method's
' name, and then execution resumes at PROC_EXIT.
PROC_ERR:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadUDSRaceOrder")
		'UPGRADE_WARNING: Resume has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="197A1AE0-A4D9-476F-9AC5-F14E6CC76BE7"'
		Resume PROC_EXIT
	End Sub

	''' <summary>
	''' The first member is set to 1, so ngUpdatePerson is 2 and ngUpdateHOH is 13.
	''' </summary>
	Public Enum ModificationMode
		ngAddPerson = 1
		ngUpdatePerson
		ngAddPatient
		ngUpdatePatient
		ngUpdateGuarantor
		ngUpdateContact
		ngUpdateRelationship
		ngUpdateInsured
		ngUpdateEncounterGuarantor
		ngUpdateEncounterAutoFlow
		ngUpdateApptSched
		ngUpdateCaseGuarantor
		ngUpdateHOH
	End Enum

	''' <summary>
	''' ngCancel is 0; the later members count up from there to ngIgnore at 3.
	''' </summary>
	Public Enum EMPIReturnTypes
		ngCancel = 0
		ngMatch
		ngNoMatch
		ngIgnore
	End Enum

	Private Enum SupportRoleMode
		ngCreateFromRelationship = 1
		ngNew
		ngOpen
	End Enum



	''' <summary>
	''' Checks the five contact phone fields in a fixed order. At the first field that
	''' ValidatePhoneNumber flags, it focuses that field, writes its index to i and returns True. If
	''' no field is flagged, i keeps the caller's value (-1 by default) and the function returns
	''' False.
	''' </summary>
	Private Function IsContactNumberInvalid(Optional ByRef i As Integer = -1) As Boolean
		If ValidatePhoneNumber(0, ngHomePhoneDesc) Then
			txtContactPhone(0).Focus()
			i = 0
			Return True
		ElseIf ValidatePhoneNumber(1, ngDayPhoneDesc) Then
			txtContactPhone(1).Focus()
			i = 1
			Return True
		ElseIf ValidatePhoneNumber(2, ngAltPhoneDesc) Then
			txtContactPhone(2).Focus()
			i = 2
			Return True
		ElseIf ValidatePhoneNumber(3, "Secondary Home Phone") Then
			txtContactPhone(3).Focus()
			i = 3
			Return True
		ElseIf ValidatePhoneNumber(4, ngCellPhoneDesc) Then
			txtContactPhone(4).Focus()
			i = 4
			Return True
		End If
		Return False
	End Function

	''' <summary>
	''' While the pointer is over Cancel, the phone check is skipped, so leaving a bad phone field
	''' to click Cancel is not held up.
	''' </summary>
	Private Sub cmdCancel_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseEnter
		_isCancleMouseEnter = True
	End Sub
	Private Sub cmdCancel_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseLeave
		_isCancleMouseEnter = False
	End Sub

	Private Sub txtContactPhone_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles _txtContactPhone_4.Validating, _txtContactPhone_0.Validating, _txtContactPhone_1.Validating, _txtContactPhone_2.Validating, _txtContactPhone_3.Validating
		If _isCancleMouseEnter Then
			Return
		End If
		Dim contactNumberIndex As Integer = -1
		If IsContactNumberInvalid(contactNumberIndex) Then
			' Switches to tab 0 before focusing the flagged field, so the focused control is on
			' the visible tab. The event is not cancelled.
			tabPerson.CurrTab = 0
			txtContactPhone(contactNumberIndex).Focus()
		End If
	End Sub


	''' <summary>
	''' Change, Leave and CloseUp all go through the click handler, so every way of picking a
	''' location records the use and marks the form dirty.
	''' </summary>
	Private Sub cboImmuneHomeLocation_change(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboImmuneHomeLocation.Change
		cboImmuneHomeLocation_ClickEvent(cboImmuneHomeLocation, New System.EventArgs())
	End Sub

	Private Sub cboImmuneHomeLocation_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboImmuneHomeLocation.Leave
		cboImmuneHomeLocation_ClickEvent(cboImmuneHomeLocation, New System.EventArgs())
	End Sub

	Private Sub cboImmuneHomeLocation_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboImmuneHomeLocation.ClickEvent
		gcEventsSettings.UseObject(cboImmuneHomeLocation, EventAction.Combo, Nothing)
		mbCboImmuneHomeLocation = True
		mbDirty = True
	End Sub

	Private Sub cboImmuneHomeLocation_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboImmuneHomeLocation.KeyDown
		' Only the Down arrow key is treated as opening the list.
		If e.KeyCode = System.Windows.Forms.Keys.Down Then
			gcEventsSettings.UseObject(cboImmuneHomeLocation, EventAction.ListOpen, Nothing)
		End If
	End Sub

	Private Sub cboImmuneHomeLocation_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboImmuneHomeLocation.CloseUp
		cboImmuneHomeLocation_ClickEvent(cboImmuneHomeLocation, New System.EventArgs())
	End Sub

End Class
