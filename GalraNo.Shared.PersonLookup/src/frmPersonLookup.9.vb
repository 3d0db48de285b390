' Handles part of the person lookup form's search work: it logs the entered criteria as a
' significant event, builds a query for documents that no person is attached to, collapses the
' result listing into distinct-document arrays, and reads or clears the enroll-status selections.
' The criteria routine joins each filled field into one comma-separated string and saves it
' through a temporary layer on the shared gcSigEvents. The document query routine reads the
' form-level filters msDocTypeList, msCategoryList and msAdvancedFilterSQL and passes the finished
' pieces to mcTrans. BuildICSArrays depends on listing columns 29, 30, 33 and 34 and writes column
' 35. The three routines with error handlers report through gcMisc.MMErrorMsg and return without
' rethrowing.
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents

Partial Friend Class frmPersonLookup
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	Implements System.Windows.Forms.IMessageFilter


	''' <summary>
	''' Saves a record of every filled search field as one event. The event has ID
	''' PersonPatientLookupCriteria, empty old data, and this text as new data. Every field after
	''' Last is prefixed with ", ", so the text is trimmed later. For example, an empty Last with
	''' First "Ann" builds ", (First/Nickname): Ann", which becomes "(First/Nickname): Ann".
	''' </summary>
	Private Sub MMSearchCriteriaSigEvent()
		'Create a Significant Event for the Search Criteria selected for the Patient Encounter Search
		Dim moEvt As MITAREXEvent
		Dim moEvts As MITAREXEvents
		Dim moLayer As MITAREXLayer
		'Parameters
		Dim lMsg As Object = Nothing
		On Error GoTo ErrHandler
		Dim sMsgData As String = Nothing
		'Text fields
		If Trim(txtLast.Text) <> vbNullString Then sMsgData = "(Last): " & Trim(txtLast.Text)
		If Trim(txtFirst.Text) <> vbNullString Then sMsgData = sMsgData & ", (First/Nickname): " & Trim(txtFirst.Text)
		If Trim(txtMiddle.Text) <> vbNullString Then sMsgData = sMsgData & ", (Middle): " & Trim(txtMiddle.Text)
		If Trim(txtPrev.Text) <> vbNullString Then sMsgData = sMsgData & ", (Previous): " & Trim(txtPrev.Text)
		If Trim(txtMaidenName.Text) <> vbNullString Then sMsgData = sMsgData & ", (Maiden Name): " & Trim(txtMaidenName.Text)
		If Trim(txtCity.Text) <> vbNullString Then sMsgData = sMsgData & ", (City): " & Trim(txtCity.Text)
		If Trim(txtAddress1.Text) <> vbNullString Then sMsgData = sMsgData & ", (Addr 1): " & Trim(txtAddress1.Text)
		If Trim(txtZipCode.Text) <> vbNullString Then sMsgData = sMsgData & ", (Zip): " & Trim(txtZipCode.Text)
		If Trim(txtSSN.Text) <> vbNullString Then sMsgData = sMsgData & ", (SSN): " & Trim(txtSSN.Text)
		' Emptiness is tested on RawData, but the value written to the log comes from Text.
		If Trim(txtBirthDate.RawData) <> vbNullString Then sMsgData = sMsgData & ", (DOB): " & Trim(txtBirthDate.Text)
		If cboSex.ListIndex <> -1 Then sMsgData = sMsgData & ", (Sex): " & Trim(cboSex.Text)
		If Trim(txtHomePhone.Text) <> vbNullString Then sMsgData = sMsgData & ", (Home Phone): " & Trim(txtHomePhone.Text)
		' Column 1 of the selected cboSearchBy item sets the label for the ID: "0" logs MRN, "1"
		' Person Nbr, and "2" Other ID Nbr. Any other value leaves the entered ID out of the log.
		If Trim(txtMedRec.Text) <> vbNullString Then
			If gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(0)) Then
				sMsgData = sMsgData & ", (MRN): " & Trim(txtMedRec.Text)
			ElseIf (gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(1))) Then
				sMsgData = sMsgData & ", (Person Nbr): " & Trim(txtMedRec.Text)
			ElseIf (gcMisc.MMGetCurrentComboValue(cboSearchBy, 1, cboSearchBy.ListIndex).Equals(CStr(2))) Then
				sMsgData = sMsgData & ", (Other ID Nbr): " & Trim(txtMedRec.Text)
			End If
		End If
		If Trim(txtPolicyNbr.Text) <> vbNullString Then sMsgData = sMsgData & ", (Policy Nbr): " & Trim(txtPolicyNbr.Text)
		If Trim(txtEncounterNbr.Text) <> vbNullString Then sMsgData = sMsgData & ", (Enc Nbr): " & Trim(txtEncounterNbr.Text)
		If Trim(txtSiteID.Text) <> vbNullString Then sMsgData = sMsgData & ", (Site ID): " & Trim(txtSiteID.Text)
		If cboViewBy.ListIndex <> -1 Then sMsgData = sMsgData & ", (View By): " & Trim(cboViewBy.Text)
		'Filter Criteria based on View By selection
		If gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(5)) Then
			If Trim(txtApptDate.RawData) <> vbNullString Then sMsgData = sMsgData & ", (Appt Date): " & Trim(txtApptDate.Text)
			If Trim(txtRoom.Text) <> vbNullString Then sMsgData = sMsgData & ", (Room): " & Trim(txtRoom.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(10))) Then
			If cboLocation.ListIndex <> -1 Then sMsgData = sMsgData & ", (Location): " & Trim(cboLocation.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(8))) Then
			If cboRendering.ListIndex <> -1 Then sMsgData = sMsgData & ", (Preferred Phys): " & Trim(cboRendering.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(9))) Then
			If cboRendering.ListIndex <> -1 Then sMsgData = sMsgData & ", (PCP): " & Trim(cboRendering.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(3))) Then
			If cboRendering.ListIndex <> -1 Then sMsgData = sMsgData & ", (Rendering Phys): " & Trim(cboRendering.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(4))) Then
			If cboRendering.ListIndex <> -1 Then sMsgData = sMsgData & ", (Rendering Phys): " & Trim(cboRendering.Text)
			If cboSpecialty.ListIndex <> -1 Then sMsgData = sMsgData & ", (Specialty): " & Trim(cboSpecialty.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(6))) Then
			If cboRendering.ListIndex <> -1 Then sMsgData = sMsgData & ", (Rendering Phys): " & Trim(cboRendering.Text)
			If Trim(txtRoom.Text) <> vbNullString Then sMsgData = sMsgData & ", (Room): " & Trim(txtRoom.Text)
		ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(2))) Then
			If Trim(txtProvider.Text) <> vbNullString Then sMsgData = sMsgData & ", (Referring Phys): " & Trim(txtProvider.Text)
		End If
		If cboExtType.ListIndex <> -1 Then sMsgData = sMsgData & ", (Ext Sys): " & Trim(cboExtType.Text)
		If Trim(txtExternalID.Text) <> vbNullString Then sMsgData = sMsgData & ", (Ext ID): " & Trim(txtExternalID.Text)
		If chkExpired.CheckState = System.Windows.Forms.CheckState.Checked Then sMsgData = sMsgData & ", (Exclude Expired): Yes"
		If Trim(txtDOBSecure.RawData) <> vbNullString Then sMsgData = sMsgData & ", (Secured DOB): " & Trim(txtDOBSecure.Text)
		If Trim(txtL4DSSN.Text) <> vbNullString Then sMsgData = sMsgData & ", (Secured SSN): " & Trim(txtL4DSSN.Text)
		If cboEnrollStatus.ListIndex <> -1 Then sMsgData = sMsgData & ", (Enroll Status): " & Trim(cboEnrollStatus.Text)
		'Trim first comma
		If (Strings.Left(sMsgData, 1) = vbNullString) Or (Strings.Left(sMsgData, 1) = ",") Then sMsgData = Strings.Right(sMsgData, Len(sMsgData) - 2)
		' A new layer is added only for this event. Its event collection is saved and then
		' cleared, and the layer is removed by its Index so gcSigEvents keeps no layer from this
		' call.
		moLayer = gcSigEvents.MMLayers.Add(Nothing)
		moEvts = moLayer.MMEvents
		moEvt = moEvts.Add(Nothing)
		With moEvt
			.ID = EventIDConstants.PersonPatientLookupCriteria
			.PracticeID = gcMisc.PracticeID
			.EnterpriseID = gcMisc.EnterpriseID
			.Message = "Person/Patient Lookup Criteria"
			.OldData = Nothing
			.NewData = sMsgData
		End With
		With moEvts
			.Save()
			.Clear()
		End With
		gcSigEvents.MMLayers.Remove(moLayer.Index)
' Reached on both the normal and the error path, so the event, collection and layer references are
' released either way.
ExitProc:
		moEvt = Nothing
		moEvts = Nothing
		moLayer = Nothing
		Exit Sub
' The error is reported with this method's name and is not rethrown.
ErrHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "MMSearchCriteriaSigEvent")
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Fills mcTrans with the parts of a query that lists documents with no person attached. The
	''' documents must be in closed batches, belong to the current practice and enterprise, and not
	''' be marked deleted. The column list copies the person result layout, using NULL for the
	''' person fields, so the document fields land in the positions after them.
	''' </summary>
	Private Sub ProcessICSNonPersonSearch()
		Dim masSelect As String
		Dim msFrom As String
		Dim msWhere As String
		Dim msSQL As String
		Dim mcSearchParse As MITAREXSearchParse
		Dim msStrValue As String
		msSQL = String.Empty
		msFrom = String.Empty
		msWhere = String.Empty

		masSelect = String.Empty
		msStrValue = String.Empty
		mcSearchParse = New MITAREXSearchParse
		On Error GoTo ErrHandler
		'Add Doc Nbr Criteria
		If txtDocNbr.Text <> vbNullString Then
			If gcODBC.DBMS = DBMSList.Oracle Then
				mcTrans.Trans = "Select "
			Else
				mcTrans.Trans = "Select TOP 1 "
			End If
		End If

		'SELECT portion of the SQL Query
		masSelect = masSelect & " NULL as person_id,NULL as prac,NULL as ent,NULL as first_name,"
		masSelect = masSelect & " NULL as middle_name,NULL as last_name,null as Portal,NULL as nickname,NULL as mother_maiden_name,NULL as addr1,NULL as addr2,NULL as city,NULL as state,NULL as zip,NULL as country,NULL as sex,"
		masSelect = masSelect & " NULL as dob,NULL as dob2,NULL as ssn,NULL as phone,null,null, NULL as per_id,NULL,NULL,NULL as per_nbr, NULL as oth_id, NULL, NULL, NULL, NULL,NULL, a.cat_desc,a.doc_type,"
		masSelect = masSelect & " a.value,NULL as doc_field_id,a.cat_id,a.doc_type_id,NULL as index_id,NULL as doc_field, a.document_id, a.doc_number ,null as doc_nbr_sort"
		'This section gives us the top row of each document
		msFrom = msFrom & " (select d.document_id,iv.person_id,vm.cat_desc,vm.cat_id,dt.description doc_type,dt.doc_type_id, d.doc_number,min(value) as value"
		msFrom = msFrom & " from index_value iv (nolock) inner join doc_field_mstr dm (nolock) on dm.doc_field_id=iv.doc_field_id"
		msFrom = msFrom & " right outer join document d (nolock) on d.document_id=iv.document_id and exists (select 1 from batch b (nolock) where b.batch_id = d.batch_id and b.status = 'closed')"
		msFrom = msFrom & " and d.practice_id='" & gcMisc.PracticeID & "' and d.enterprise_id='" & gcMisc.EnterpriseID & "' and  d.delete_ind <>'Y'"
		msFrom = msFrom & " inner join doc_type_mstr dt (nolock) on dt.doc_type_id = d.doc_type_id"
		' GetDBConvert turns doc_type_id into char(36) so it compares with object_name as the same
		' type.
		msFrom = msFrom & " inner join view_cat_assign_mstr vc (nolock) on " & gcODBC.GetDBConvert("dt.doc_type_id", "char(36)", "") & " = vc.object_name"
		msFrom = msFrom & " inner join view_categories_mstr vm (nolock) on  vc.cat_id=vm.cat_id and  vc.object_type='O'"
		' With search text, MMParse turns it into a condition on iv.value. The doc-type and
		' category lists are then joined to that condition with " and".
		If Me.txtIcsSearch.Text <> vbNullString Then
			msStrValue = mcSearchParse.MMParse(Me.txtIcsSearch.Text, "iv.value")
			If msStrValue <> vbNullString Then
				msFrom = msFrom & " where " & msStrValue
			End If
			msFrom = msFrom & msAdvancedFilterSQL
			If msDocTypeList <> vbNullString Then
				msFrom = msFrom & "  and dt.doc_type_id in (" & msDocTypeList & ")"
			End If
			If msCategoryList <> vbNullString Then
				msFrom = msFrom & "  and vm.cat_id in ( " & msCategoryList & ")"
			End If
		Else
			' Without search text, a where is opened only if at least one list filter exists. "
			' and " is added only when both lists are present, giving " where dt.doc_type_id in
			' (...) and vm.cat_id in (...)".
			If msDocTypeList <> vbNullString Or msCategoryList <> vbNullString Then
				msFrom = msFrom & " where "
			End If
			If msDocTypeList <> vbNullString Then
				msFrom = msFrom & "  dt.doc_type_id in (" & msDocTypeList & ")"
			End If
			If msCategoryList <> vbNullString Then
				If msDocTypeList <> vbNullString Then
					msFrom = msFrom & " and "
				End If
				msFrom = msFrom & "  vm.cat_id in ( " & msCategoryList & ")"
			End If
		End If

		msFrom = msFrom & msAdvancedFilterSQL
		msFrom = msFrom & " group by d.document_id,iv.person_id,vm.cat_desc,vm.cat_id,"
		msFrom = msFrom & " dt.description,dt.doc_type_id,d.doc_number "


		msFrom = msFrom & ") a "

		' The document number is matched exactly, with single quotes doubled so a value like
		' O'Brien stays inside the string literal.
		msWhere = msWhere & " where "
		If txtDocNbr.Text <> vbNullString Then
			msWhere = msWhere & " a.doc_number='" & Replace(txtDocNbr.Text, "'", "''") & "' and"
		End If

		'If the doc doesn't have a person assigned to it
		msWhere = msWhere & " a.document_id not in  ("
		msWhere = msWhere & " select   b.document_id"
		msWhere = msWhere & " from (select iv.document_id,iv.person_id,iv.doc_field_id,dm.description as doc_field,vm.cat_desc,vm.cat_id,"
		msWhere = msWhere & " dt.Description doc_type,dt.doc_type_id, iv.index_id,d.doc_number,min(value) as value"
		msWhere = msWhere & " from index_value iv (nolock) inner join doc_field_mstr dm (nolock) on dm.doc_field_id=iv.doc_field_id"
		msWhere = msWhere & " inner join document d (nolock) on d.document_id=iv.document_id and exists (select 1 from batch b (nolock) where b.batch_id = d.batch_id and b.status = 'closed')"
		msWhere = msWhere & " and d.practice_id='" & gcMisc.PracticeID & "' and d.enterprise_id='" & gcMisc.EnterpriseID & "' and  d.delete_ind <>'Y'"
		msWhere = msWhere & " inner join doc_type_mstr dt (nolock) on dt.doc_type_id = d.doc_type_id"
		msWhere = msWhere & " inner join view_cat_assign_mstr vc (nolock) on " & gcODBC.GetDBConvert("dt.doc_type_id", "char(36)", "") & " =vc.object_name"
		msWhere = msWhere & " inner join view_categories_mstr vm (nolock)  on  vc.cat_id=vm.cat_id and  vc.object_type='O'"

		If Me.txtIcsSearch.Text <> vbNullString Then
			msStrValue = mcSearchParse.MMParse(Me.txtIcsSearch.Text, "iv.value")
			If msStrValue <> vbNullString Then
				msWhere = msWhere & " where " & msStrValue
			End If
		End If

		If msDocTypeList <> vbNullString Then
			msWhere = msWhere & " and dt.doc_type_id in (" & msDocTypeList & ")"
		End If
		If msCategoryList <> vbNullString Then
			msWhere = msWhere & " and vm.cat_id in ( " & msCategoryList & ")"
		End If


		msWhere = msWhere & " group by iv.document_id,iv.person_id,iv.doc_field_id,dm.description,vm.cat_desc,vm.cat_id,"
		msWhere = msWhere & " dt.description,dt.doc_type_id,iv.index_id,d.doc_number) a,"

		' b joins index values to person with an inner join, so only person_ids that exist in
		' person cause a document to be excluded.
		msWhere = msWhere & " (select iv.document_id,iv.person_id,p.last_name,p.first_name,value"
		msWhere = msWhere & " from index_value iv (nolock) inner  join person p (nolock) on p.person_id=iv.person_id) b"
		msWhere = msWhere & " Where a.document_id = b.document_id"
		msWhere = msWhere & " and b.person_id is not null) "

		' Only the query parts are set here, with results ordered by category and then document
		' type. Nothing is executed.
		With mcTrans
			.Columns = masSelect
			.Table = msFrom
			.Where = msWhere
			.OrderBy = " Order by a.cat_desc,a.doc_type"
		End With
ExitProc:
		mcSearchParse = Nothing
		' Restores the default cursor on both exit paths.
		Cursor.Current = Cursors.Default
		Exit Sub
ErrHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "Process Non Person Images")
		GoTo ExitProc
	End Sub


	''' <summary>
	''' Chooses which button is shown, then reduces the listing to three parallel arrays: categories
	''' from column 29, doc types from column 30, and document IDs from column 33. Each distinct
	''' document ID is kept once.
	''' </summary>
	Private Sub BuildICSArrays()
		On Error GoTo ErrHandler
		Dim mbDontAdd As Boolean
		Dim mlIndex As Short
		Dim mlLastIndex As Short
		Dim i As Integer
		Dim lDocIndex As Integer
		Dim mbDontAddLast As Boolean


		' cmdOK replaces cmdOpen in two cases: when the source is ICS and the doc-type or category
		' filter changed, or when a non-person image search has search text.
		If geSource = SourceApplication.ngSourceICS And (mbDocTypeDirty Or mbCategoryDirty Or (mbSearchNonPersonImages = True And Me.txtIcsSearch.Text <> vbNullString)) Then
			Me.cmdOK.Visible = True
			Me.cmdOpen.Visible = False
			Me.cmdOpen.Enabled = False
		Else
			Me.cmdOK.Visible = False
			Me.cmdOpen.Visible = True
			Me.cmdOpen.Enabled = True
		End If
		mlLastIndex = CShort(mclstListing.ListCount - 1)
		' Each array starts with one empty slot. mbDontAddLast makes the first kept row fill slot
		' 0 instead of growing the arrays. For example, IDs A, A, B give arrays of two: row 0
		' fills slot 0, row 1 is skipped, and row 2 grows the arrays to index 1.
		ReDim masCategories(0)
		ReDim masDocTypes(0)
		ReDim masDocIDS(0)
		mbDontAddLast = True

		' Sorts the listing through SortDependents on column 30, ascending, before the rows are
		' read.
		mclstListing.SortDependents(-1, 30, ListBoxSort.sortAscending, False, "")

		For mlIndex = 0 To mlLastIndex
			mbDontAdd = False
			i = 0
			' Scans all stored IDs for this row's ID. Empty stored IDs never count as a match, so
			' a row with an empty ID is not treated as a duplicate.
			For lDocIndex = i To UBound(masDocIDS)
				If masDocIDS(lDocIndex) = mclstListing.TextMatrix(mlIndex, 33, Nothing) And masDocIDS(lDocIndex) <> vbNullString Then
					mbDontAdd = True
				End If
			Next
			If mbDontAdd = False Then
				' All three arrays grow together, which keeps their indexes aligned.
				If mlIndex <= mlLastIndex And mbDontAddLast = False Then
					ReDim Preserve masDocTypes(UBound(masDocTypes) + 1)
					ReDim Preserve masDocIDS(UBound(masDocIDS) + 1)
					ReDim Preserve masCategories(UBound(masCategories) + 1)
				End If
				masCategories(UBound(masCategories)) = mclstListing.TextMatrix(mlIndex, 29, Nothing)
				masDocTypes(UBound(masDocTypes)) = mclstListing.TextMatrix(mlIndex, 30, Nothing)
				masDocIDS(UBound(masDocIDS)) = mclstListing.TextMatrix(mlIndex, 33, Nothing)
				mbDontAddLast = False
				' Only rows that add a new document get column 35 set. It is column 34 passed
				' through PadString with "0" and length 12.
				lstListing.CellText(mlIndex, 35) = gcMisc.PadString(lstListing.TextMatrix(mlIndex, 34, Nothing), "0", 12)
			End If
		Next

ExitProc:
		Exit Sub
ErrHandler:
		gcMisc.MMErrorMsg(Err, TypeName(Me), "BuildICSArraysError")
		GoTo ExitProc
	End Sub

	''' <summary>
	''' Builds a quoted, comma-separated list in parentheses from the selected enroll-status items,
	''' for example "('A','C')". Each value is the piece StringParse takes from the item's
	''' TagVariant, using a tab delimiter and arguments 1, 1. Returns Nothing when no item is
	''' selected.
	''' </summary>
	Private Function GetEnrollStatus() As String
		Dim miCounter As Short
		Dim msList As String
		Dim msRetVal As String
		Dim lItem As String

		msRetVal = Nothing

		For miCounter = 0 To cboEnrollStatus.ListItems.Count - 1
			If cboEnrollStatus.ListItems.Item(miCounter).Selected = True Then
				lItem = gcMisc.StringParse(cboEnrollStatus.ListItems.Item(miCounter).TagVariant, ControlChars.Tab, 1, 1)
				msList = msList & "'" & lItem & "',"
			End If
		Next

		' Drops the trailing comma before wrapping the list in parentheses.
		If msList <> vbNullString Then msRetVal = "(" & Strings.Left(msList, Len(msList) - 1) & ")"
		Return msRetVal

	End Function

	''' <summary>
	''' Deselects every selected enroll-status item. Afterwards GetEnrollStatus returns Nothing
	''' until a new selection is made.
	''' </summary>
	Private Sub ClearEnrollStatus()
		Dim miCounter As Short

		For miCounter = 0 To cboEnrollStatus.ListItems.Count - 1
			If cboEnrollStatus.ListItems.Item(miCounter).Selected = True Then
				cboEnrollStatus.ListItems.Item(miCounter).Selected = False
			End If
		Next
	End Sub
End Class
