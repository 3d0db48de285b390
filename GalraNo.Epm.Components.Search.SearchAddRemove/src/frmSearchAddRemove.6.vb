' Chooses and starts the list search behind the add/remove form for the current meMode. InitSearch
' first calls SetupSearch. A Select Case on meMode then either hands off to another search routine
' of the form, or fills the shared mcSearch object with tables, columns, where text, row limits
' and column settings and calls its Go method. Where text is built from form state such as
' mcMisc.PracticeID, mcMisc.User, msFilterName, msServiceDate and mlLabSystemID, so those must
' hold their values before InitSearch runs. FormatSearchCheckBox runs at the end whichever branch
' was taken.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc

Partial Friend Class frmSearchAddRemove
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' There is no Case Else, so a meMode value that matches no Case runs no query of its own.
	''' SetupSearch and FormatSearchCheckBox still run for it.
	''' </summary>
	Sub InitSearch()
		
		Dim lRecordsRet As Integer
		
		' SetupSearch is called before any branch touches mcSearch, so whatever it assigns is
		' already in place and a branch can override it.
		SetupSearch()
			
		' SearchColumn, ColumnDeleteInd, ColumnWidth and ColumnWithCheckInd take zero-based
		' positions in the TransColumns list. In ngAllRendering, position 1 is pm.delete_ind and
		' position 2 is pm.last_name. A branch that doesn't assign miSearchCols or some mcSearch
		' property leaves it at the value it had before the Select.
		Select Case meMode
			Case AddRemoveSearchMode.ngRendering
				SearchPracticeAccessProviders()
				
				
			Case AddRemoveSearchMode.ngAllRendering
				
				miSearchCols = 1
				With mcSearch
					' The join gives one row per practice in which the provider is marked
					' attending. DISTINCT collapses those rows so each provider is listed once.
					.TransSelectDistinct = True
					.TransTables = "provider_mstr pm,provider_practice_mstr ppm"
					.TransColumns = "pm.provider_id, pm.delete_ind, pm.last_name, pm.first_name, pm.middle_name"
					' Only providers with attending_ind = 'Y' in at least one
					' provider_practice_mstr row pass the join.
					.TransWhereBase = "Where pm.provider_id = ppm.provider_id AND ppm.attending_ind = 'Y' "
					' The format code is left as it stands. Position 3 is pm.first_name in the
					' column list above.
					.TransFormat(3) = 6
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 30
					.SearchColumn = 2
					.Go()
				End With
				
				
			' Both report rendering and patient provider modes share the all-providers search.
			Case AddRemoveSearchMode.ngRptRendering, AddRemoveSearchMode.ngPatProv
				
				SearchAllProviders()
				
			Case AddRemoveSearchMode.ngMarketPlans
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "where mstr_list_type = 'mrkt_plan'"
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptReferPhys
				
				SearchReferringProviders()
				
			Case AddRemoveSearchMode.ngRptSupervisingPhys
				
				SearchSupervisingProviders()
				
			Case AddRemoveSearchMode.ngRptMDAnesProv
				
				SearchMDAProvider()
				
			Case AddRemoveSearchMode.ngRptEncMDAnesProv
				
				SearchEncMDAProvider()
				
			Case AddRemoveSearchMode.ngMidLevelPhys, AddRemoveSearchMode.ngRptMidLevelPhys
				
				SearchMidLevelProviders()
				
			' Subgrouping 1 and 2 read the same master list type, so both modes show the same
			' items. The same holds for the payer, location, reason code and task subgrouping
			' pairs below.
			Case AddRemoveSearchMode.ngProviderSubgrouping1, AddRemoveSearchMode.ngProviderSubgrouping2
				
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "Where mstr_list_type = 'provider_subgrouping'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPayerSubgrouping1, AddRemoveSearchMode.ngPayerSubgrouping2
				
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "Where mstr_list_type = 'payer_subgrouping'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngUserPractices
				
				With mcSearch
					' A user who belongs to several security groups of one practice would
					' otherwise get that practice once per group. DISTINCT keeps one row per
					' practice. The enterprise and location modes below rely on it the same way.
					.TransSelectDistinct = True
					.TransTables = "practice p, user_group_xref ugx, security_groups sg "
					' The user id is joined through user_group_xref to security_groups, and from
					' there to practice. The user's practices are therefore those of the groups
					' the user is in.
					.TransWhereBase = "where ugx.user_id = " & mcMisc.User & " and ugx.group_id = sg.group_id and sg.practice_id = p.practice_id "
					.TransColumns = "p.practice_id, p.delete_ind, p.practice_name"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngUserEnterprises
				
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = "enterprise e, user_group_xref ugx, security_groups sg "
					.TransWhereBase = "where ugx.user_id = " & mcMisc.User & " and ugx.group_id = sg.group_id and sg.enterprise_id = e.enterprise_id "
					.TransColumns = "e.enterprise_id, e.delete_ind, e.enterprise_name"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngUserLocations
				
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = "location_mstr lm, practice_location_xref plx, user_group_xref ugx, security_groups sg "
					' Locations are reached through the practices of the user's groups and then
					' practice_location_xref. A location shared by two of those practices is
					' collapsed by the DISTINCT set above.
					.TransWhereBase = "where ugx.user_id = " & mcMisc.User & " and ugx.group_id = sg.group_id and sg.practice_id = plx.practice_id AND plx.location_id = lm.location_id"
					.TransColumns = "lm.location_id, lm.delete_ind, lm.location_name"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPractices
				
				Dim objSecurity As MITAREXSecurity
				Dim strPracticeIDs As String
				With mcSearch
					' When mcMisc.User is not "0", the list is limited to practices returned by
					' the security object for task mlSecTask. Otherwise every practice whose
					' delete_ind is not 'Y' is listed.
					If mcMisc.User <> "0" Then
						objSecurity = New MITAREXSecurity
						
						' mcMisc.User is converted with CInt here, so a User value that isn't
						' numeric raises an InvalidCastException before any query is built.
						strPracticeIDs = objSecurity.GetPracticesByOperation(mlSecTask, CInt(mcMisc.User))
						' The id list comes back separated by ", ". Turning each separator into
						' "', '" and wrapping the whole in ('...') below makes a quoted SQL list.
						' For example, "A, B" becomes "A', 'B", which gives in ('A', 'B').
						strPracticeIDs = Replace(strPracticeIDs, ", ", "', '")
						
						.TransTables = "user_group_xref ux, security_groups sg, practice p, practice_location_xref pl "
						.TransColumns = "sg.practice_id, p.practice_name"
						' The join to practice_location_xref repeats a practice once per linked
						' location, and the group join once per group. The DISTINCT set after the
						' If collapses those repeats. A practice with no location row doesn't
						' appear.
						.TransWhereBase = "WHERE ux.user_id = '" & mcMisc.User & "' AND ux.group_id = sg.group_id AND sg.practice_id = p.practice_id AND (p.delete_ind IS NULL or p.delete_ind  <> 'Y') AND sg.practice_id = pl.practice_id AND sg.practice_id in ('" & strPracticeIDs & "')"
						objSecurity = Nothing
					Else
						.TransTables = "practice p"
						.TransColumns = "p.practice_id, p.practice_name"
						.TransWhereBase = "where (p.delete_ind IS NULL or p.delete_ind <> 'Y')"
					End If
					' The DISTINCT, row limit and search column are shared by both branches of the
					' If. SearchColumn 1 is practice_name in either column list.
					.TransSelectDistinct = True
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngCategories
				
				With mcSearch
					.TransTables = "categories"
					.TransColumns = "category_id, category"
					.TransWhereBase = "Where practice_id = '" & mcMisc.PracticeID & "'"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngEvents
				
				With mcSearch
					.TransTables = "events"
					.TransColumns = "event_id, event, event_short, duration"
					' isnull(delete_ind,'') turns a NULL flag into '' so that NULL rows pass the
					' <> 'Y' test. A plain <> 'Y' would drop them.
					.TransWhereBase = "Where practice_id = '" & mcMisc.PracticeID & "' and isnull(delete_ind,'') <> 'Y'"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngResources
				
				With mcSearch
					.TransTables = "resources"
					' When an event duration is set, the resource interval column is added and the
					' where text keeps only resources whose interval divides the duration evenly.
					If msEventDuration <> vbNullString Then
						.TransColumns = "resource_id, description, interval, resource_type"
					Else
						.TransColumns = "resource_id, description, resource_type"
					End If
					.TransWhereBase = "Where practice_id = '" & mcMisc.PracticeID & "' and isnull(delete_ind,'') <> 'Y' "
					If msEventDuration <> vbNullString Then
						' Access has no % operator, so the Access form uses the mod function and
						' the other DBMSs use %. With msEventDuration "30", the text becomes "and
						' 30 % interval = 0", which keeps intervals of 10 or 15 and drops 20. CInt
						' raises an exception if msEventDuration isn't numeric.
						If mcODBC.DBMS = DBMSList.ngAccess Then
							.TransWhereBase = .TransWhereBase & "and mod(" & CStr(CInt(msEventDuration)) & ", interval) = 0"
						Else
							.TransWhereBase = .TransWhereBase & "and " & CStr(CInt(msEventDuration)) & " % interval = 0"
						End If
					End If
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngValidLocations
				
				With mcSearch
					.TransTables = "location_mstr l, practice_location_xref plx"
					.TransColumns = "l.location_id, l.location_name"
					.TransWhereBase = "where plx.practice_id = '" & mcMisc.PracticeID & "' and (delete_ind IS NULL or delete_ind <> 'Y')  and plx.location_id = l.location_id"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngLocations
				
				With mcSearch
					.TransTables = "location_mstr l, practice_location_xref pl "
					.TransColumns = "l.location_id, l.delete_ind, l.location_name"
					' Deleted locations are not filtered out here. ColumnDeleteInd(1) marks
					' l.delete_ind, the second column, so those rows can be told apart in the
					' list.
					.TransWhereBase = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.location_id = l.location_id"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPreferredLocationsOnly
				
				'A26-1934
				With mcSearch
					.TransTables = "location_mstr l, practice_location_xref pl, user_location_preferences ulp "
					.TransColumns = "l.location_id, l.delete_ind, l.location_name, ulp.seq_nbr"
					' A preference row whose ulp.delete_ind is NULL fails ulp.delete_ind <> 'Y'
					' under SQL comparison rules, so only rows with a non-NULL flag other than 'Y'
					' count. ngPreferredLocations below tests IS NULL explicitly.
					.TransWhereBase = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.practice_id = ulp.practice_id and pl.location_id = l.location_id and pl.location_id = ulp.location_id and ulp.user_id = " & mcMisc.User & " and ulp.delete_ind <> 'Y'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					' Go runs with SearchColumn 3, the ulp.seq_nbr column. It is set to 2,
					' location_name, only after Go returns, so later reads of SearchColumn see 2.
					.SearchColumn = 3
					.Go()
					.SearchColumn = 2
				End With
				
			Case AddRemoveSearchMode.ngPreferredLocations
				
				'A26-1934
				With mcSearch
					' The search is a union of two selects. The first gives the user's preferred
					' locations, marked '(P)' with their seq_nbr. The second gives the practice's
					' other locations with seq_nbr filled by the constant 9999 and the marker '.'.
					' Both halves have five columns in the same order, which a union needs.
					.TransUnion = True
					.TransTables = "location_mstr l, practice_location_xref pl, user_location_preferences ulp "
					.TransColumns = "l.location_id, l.delete_ind, l.location_name, ulp.seq_nbr, '(P)' "
					.TransWhereBase = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.practice_id = ulp.practice_id and pl.location_id = l.location_id and pl.location_id = ulp.location_id and ulp.user_id = " & mcMisc.User & " and (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y')"
					.TransTables2 = "location_mstr l, practice_location_xref pl "
					.TransColumns2 = "l.location_id, l.delete_ind, l.location_name, 9999, '.' "
					' The NOT IN subquery keeps locations that already appear in the first half
					' out of the second one. Both halves treat preference rows whose delete_ind
					' is NULL as not deleted.
					.TransWhereBase2 = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.location_id = l.location_id and l.location_id not in (select location_id from user_location_preferences ulp where ulp.practice_id = '" & mcMisc.PracticeID & "' and (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') and ulp.user_id = " & mcMisc.User & ")"
					.TransOrderBy2 = "3,2"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					' As in ngPreferredLocationsOnly, Go runs while SearchColumn is 4, the marker
					' column, and the value is moved to 2 after Go.
					.SearchColumn = 4
					.OrderColumn = 3
					.Go()
					.SearchColumn = 2
				End With
				
			Case AddRemoveSearchMode.ngAllLocations
				
				With mcSearch
					.TransTables = "location_mstr "
					' No where text is set in this branch. The trailing '' pads the row with an
					' empty fifth column.
					.TransColumns = "location_id, delete_ind, location_name, location_schedulable_ind, ''"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 30
					.SearchColumn = 2
					.Go()
					' These three settings are applied after Go has run.
					' ApplyColumnWithCheckIndKeepYNInd then works on the rows Go produced, with
					' position 3, location_schedulable_ind, marked as the check column.
					.AllLocationMode = True
					.ColumnWithCheckInd(3) = True
					.ApplyColumnWithCheckIndKeepYNInd()
				End With
				
			Case AddRemoveSearchMode.ngSchedulableLocations
				
				With mcSearch
					.TransTables = "location_mstr l, practice_location_xref pl "
					.TransColumns = "l.location_id, l.delete_ind, l.location_name"
					' Only locations with location_schedulable_ind = 'Y' that are linked to the
					' current practice are listed.
					.TransWhereBase = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.location_id = l.location_id and l.location_schedulable_ind = 'Y'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngLocationSubgrouping1, AddRemoveSearchMode.ngLocationSubgrouping2
				
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "Where mstr_list_type = 'location_subgrouping'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngReasonCodeSubgrouping1, AddRemoveSearchMode.ngReasonCodeSubgrouping2
				
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "Where mstr_list_type = 'reason_code_subgrouping'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngServiceItems
				
				miSearchCols = 3
				With mcSearch
					.TransTables = "service_item_mstr, practice_misc pm"
					' Each row carries the practice's pm.service_item_lib_id in front of the item
					' id. SearchColumn 1 is therefore service_item_id, not the library id.
					.TransColumns = "pm.service_item_lib_id, service_item_id, description"
					' An item qualifies when it isn't deleted and eff_date <= msServiceDate <=
					' exp_date, compared against quoted literals. The library is the one
					' practice_misc links to the current practice.
					.TransWhereBase = "WHERE ((service_item_mstr.delete_ind IS NULL OR service_item_mstr.delete_ind <> 'Y') and service_item_mstr.eff_date <= '" & msServiceDate & "' and service_item_mstr.exp_date >= '" & msServiceDate & "') and (pm.practice_id = '" & mcMisc.PracticeID & "' and pm.service_item_lib_id = service_item_mstr.service_item_lib_id )"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngServiceItemsSpecimenSIMs
				
				miSearchCols = 4
				With mcSearch
					.TransTables = "service_item_mstr "
					.TransSelectDistinct = True
					' The constant 'N' fills a delete_ind column, so every row carries that column
					' even though the where text already drops rows flagged 'Y'.
					.TransColumns = "service_item_id, description, cpt4_code_id, 'N' as [delete_ind]"
					.TransWhereBase = "where delete_ind <> 'Y'"
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngServiceItemsWithSIMGroups
				
				miSearchCols = 4
				With mcSearch
					' The union lists service items and then the practice's non-deleted SIM
					' groups, with group names in the same position as item ids. DISTINCT applies
					' to the combined rows.
					.TransUnion = True
					.TransSelectDistinct = True
					.TransTables = "service_item_mstr "
					.TransColumns = "'00000000-0000-0000-0000-000000000000', service_item_id, '', description"
					.TransTables2 = "sim_groups, practice_misc pm"
					.TransColumns2 = "'00000000-0000-0000-0000-000000000000', service_item_group_name, '', description"
					.TransWhereBase2 = "WHERE (sim_groups.delete_ind IS NULL OR sim_groups.delete_ind <> 'Y') and (pm.practice_id = '" & mcMisc.PracticeID & "' )"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngServiceItemsRpt
				
				' The report service item mode hands the whole search to ProcessSearchMethod
				' instead of configuring mcSearch here.
				ProcessSearchMethod()
				
			Case AddRemoveSearchMode.ngNoteTemplates
				
				miSearchCols = 2
				With mcSearch
					.TransTables = "note_templates n"
					.TransColumns = "n.note_template_id, n.description"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngServiceItemsForLib
				
				miSearchCols = 5
				With mcSearch
					.TransTables = "service_item_mstr"
					.TransColumns = "service_item_lib_id, service_item_id, description, '', form"
					' Items are taken from the library in msServiceItemLibID only. Deleted items
					' and items outside the eff_date to exp_date window around msServiceDate are
					' dropped.
					.TransWhereBase = "WHERE service_item_lib_id = '" & msServiceItemLibID & "' AND (delete_ind IS NULL OR delete_ind <> 'Y') AND (eff_date <= '" & msServiceDate & "' AND exp_date >= '" & msServiceDate & "')"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngICD9, AddRemoveSearchMode.ngICD9ProcCodes
				
				miSearchCols = 1
				With mcSearch
					' BypassCount is set before Go for both ICD-9 modes.
					.BypassCount = True
					.TransTables = "icd9cm_code_mstr"
					.TransColumns = "icd9cm_code_id, description"
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y')"
					' The same search serves both modes. ngICD9 adds code type 'D' and
					' ngICD9ProcCodes adds code type 'P'.
					If meMode = AddRemoveSearchMode.ngICD9 Then
						.TransWhereBase = .TransWhereBase & " AND icd9cm_code_type = 'D' "
					Else
						.TransWhereBase = .TransWhereBase & " AND icd9cm_code_type = 'P' "
					End If
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
				miSearchCols = 1
				With mcSearch
					.BypassCount = True
					.TransTables = "icd9cm_code_mstr"
					.TransColumns = "icd9cm_code_id, description"
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y') AND icd9cm_code_type = '" & If(meMode = AddRemoveSearchMode.ngICD9, "D", "P") & "' "
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngICD9Category
				
				miSearchCols = 4
				With mcSearch
					.TransTables = "diagnosis_code_mstr d, library_mstr l, icd9cm_code_mstr i"
					.TransSelectDistinct = True
					' diagnosis_code_id appears twice, at positions 0 and 2. Position 0 gets width
					' 0 and position 2 is the search column. The constant 'Y' at position 5 is the
					' check column sized to mcMisc.mmGrouchoPictureWidth.
					.TransColumns = "diagnosis_code_id, d.delete_ind, diagnosis_code_id, d.description, i.icd_type, 'Y'"
					' The diagnosis code library is read from the practice preference and compared
					' as a quoted literal. Only codes of that library whose library type is 'DG'
					' are listed.
					.TransWhereBase = "where d.diagnosis_code_lib_id = l.library_id and l.library_type = 'DG' and d.diagnosis_code_lib_id = '" & mcODBC.GetPracticePref(PreferenceKeyID.mmDiagnosisCodeLibID, False) & "'AND d.icd9cm_code_id = i.icd9cm_code_Id"
					' An ICD type filter is added only when the combo has a selection, so
					' SelectedIndex -1 lists all types. The combo text is trimmed and has its
					' quotes escaped before it goes into the literal.
					If cboIcdType.SelectedIndex >= 0 Then
						.TransWhereBase = .TransWhereBase & " AND i.icd_type = '" & mcODBC.DBCheckSingleQuotes(Trim(cboIcdType.Text)) & "'"
					End If
					.TransMaxRecords = 300
					.SearchColumn = 2
					.ColumnDeleteInd(1) = True
					.ColumnWidth(0) = 0
					.ColumnWidth(4) = 60
					.ColumnWithCheckInd(5) = True
					.ColumnWidth(5) = CShort(mcMisc.mmGrouchoPictureWidth)
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngMasterLists
				
				miSearchCols = 1
				With mcSearch
					.SearchColumn = 1
					' With BypassSQL set, Go prepares the list without a query, and the items come
					' from the code list file msCodeListFile. At most 10000 rows are loaded into
					' mclstAvailable.
					.BypassSQL = True
					.Go()
				End With
				lRecordsRet = mcODBC.DBLoadCodeListFile(mclstAvailable, msCodeListFile, 10000, False)
				
			Case AddRemoveSearchMode.ngRptMasterLists
				
				miSearchCols = 1
				With mcSearch
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.BypassSQL = True
					.Go()
				End With
				' The report variant passes True where ngMasterLists passes False. It calls
				' ApplyColumnDeleteInd only after the file load, so the delete column is applied
				' to the rows the file just supplied.
				lRecordsRet = mcODBC.DBLoadCodeListFile(mclstAvailable, msCodeListFile, 10000, True)
				mcSearch.ApplyColumnDeleteInd()
				
			Case AddRemoveSearchMode.ngLibrary
				
				With mcSearch
					.TransColumns = "lm.library_id, lm.delete_ind, lm.description"
					.TransTables = "library_mstr lm, practice_libraries pl"
					' msLibraryType is checked on both practice_libraries and library_mstr, so a
					' library linked to the practice under a different type doesn't appear.
					.TransWhereBase = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.library_type = '" & msLibraryType & "' and pl.library_id = lm.library_id and lm.library_type = '" & msLibraryType & "'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngContract
				
				With mcSearch
					.TransColumns = "contract_id, delete_ind, description"
					.TransTables = "contract_mstr, practice_libraries pl"
					' Contracts are reached through practice_libraries rows of library type 'CO',
					' whose library_id holds the contract_id.
					.TransWhereBase = "Where pl.practice_id = '" & mcMisc.PracticeID & "' and pl.library_type = 'CO' and pl.library_id = contract_mstr.contract_id "
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptTransCode
				
				miSearchCols = 1
				With mcSearch
					.ColumnDeleteInd(1) = True
					.TransTables = "tran_code_mstr"
					.TransColumns = "tran_code_id, delete_ind, description"
					' The transaction type comes from msTransCodeType. Deleted codes are kept and
					' flagged through ColumnDeleteInd(1).
					.TransWhereBase = "Where type = '" & msTransCodeType & "'"
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptPrimaryPhys
				
				SearchPrimaryCarePhys()
				
			Case AddRemoveSearchMode.ngRecallPlans
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "recall_plan_mstr"
					.TransColumns = "recall_plan_id, description"
					.TransWhereBase = "where practice_id = '" & mcMisc.PracticeID & "' and (delete_ind IS NULL OR delete_ind <> 'Y')"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptPatientRecall
				
				miSearchCols = 1
				With mcSearch
					.ColumnDeleteInd(1) = True
					.TransTables = "recall_plan_mstr r, user_group_xref ugx, security_groups sg, practice p"
					.TransColumns = "recall_plan_id, r.delete_ind, r.description, p.practice_name"
					' Recall plans are limited to practices of the user's security groups.
					' p.practice_name is added as a fourth column so plans of different practices
					' can be told apart.
					.TransWhereBase = "where r.practice_id = sg.practice_id and ugx.user_id = " & mcMisc.User & " and ugx.group_id = sg.group_id and r.practice_id = p.practice_id"
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSIM
				
				miSearchCols = 2
				With mcSearch
					.TransTables = "service_item_mstr "
					.TransSelectDistinct = True
					.TransColumns = "'', service_item_id, description"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSIMLibrary
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "library_mstr"
					.TransSelectDistinct = True
					.TransColumns = "library_id, ' ', description, delete_ind"
					' Only libraries of type 'SI' that aren't flagged 'Y' are listed.
					.TransWhereBase = "where library_type = 'SI' and delete_ind <> 'Y' "
					.TransMaxRecords = 50
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngStates
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransSelectDistinct = True
					.TransColumns = "code, description, delete_ind"
					.TransWhereBase = "where code_type = 'state' and delete_ind <> 'Y' "
					.TransMaxRecords = 100
					' delete_ind is the third column here, so the delete marker is set on position
					' 2 instead of 1.
					.ColumnDeleteInd(2) = True
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngReasonCodesDetail
				
				miSearchCols = 5
				With mcSearch
					.TransTables = "reason_code_mstr m, library_mstr l"
					.TransSelectDistinct = True
					' m.reazon_code sits at position 3, the search column. The Detail and Trans
					' modes differ only in reason_code_type, 'D' and 'T'.
					.TransColumns = "m.reason_code_id, l.library_id, m.delete_ind, m.reazon_code, m.description, l.description"
					.TransWhereBase = "where m.library_id = l.library_id and l.library_type = 'RC' and m.reason_code_type = 'D' "
					.TransMaxRecords = 50
					.ColumnDeleteInd(2) = True
					.SearchColumn = 3
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngReasonCodesTrans
				
				miSearchCols = 5
				With mcSearch
					.TransTables = "reason_code_mstr m, library_mstr l"
					.TransSelectDistinct = True
					.TransColumns = "m.reason_code_id, l.library_id, m.delete_ind, m.reazon_code, m.description, l.description"
					.TransWhereBase = "where m.library_id = l.library_id and l.library_type = 'RC' and m.reason_code_type = 'T' "
					.TransMaxRecords = 50
					.ColumnDeleteInd(2) = True
					.SearchColumn = 3
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngFinancialClass
				
				miSearchCols = 1
				With mcSearch
					' The union adds one extra row: the enterprise's self pay description taken
					' from enterprise_prefs, with a constant id and an empty delete flag.
					.TransUnion = True
					.TransTables = "mstr_lists"
					' mstr_list_item_id is converted to varchar(36) so that the first column has
					' the same type in both halves of the union, where the second half supplies a
					' quoted string.
					.TransColumns = mcODBC.GetDBConvert("mstr_list_item_id", "varchar(36)", vbNullString) & ", delete_ind, mstr_list_item_desc"
					.TransWhereBase = "where mstr_list_type = 'fin_class' "
					.TransTables2 = "enterprise_prefs"
					.TransColumns2 = "'00000000-0000-0000-0000-000000000000','', self_pay_description"
					.TransWhereBase2 = "where enterprise_id = '" & mcMisc.EnterpriseID & "' "
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngEncRateFinancialClass
				
				miSearchCols = 1
				With mcSearch
					' TransUnion is set False explicitly, so a union flag left on mcSearch from an
					' earlier search isn't applied to this single-table list.
					.TransUnion = False
					.TransTables = "mstr_lists"
					.TransColumns = mcODBC.GetDBConvert("mstr_list_item_id", "varchar(36)", vbNullString) & ", delete_ind, mstr_list_item_desc"
					.TransWhereBase = "where mstr_list_type = 'fin_class' "
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPatientType
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "where mstr_list_type = 'pat_type'"
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTransCode
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "tran_code_mstr"
					.TransColumns = "tran_code_id, delete_ind, description"
					' The four transaction code modes differ only in the type letter added to the
					' where text: none here, then 'C', 'A' and 'R'.
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y') "
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTransCodePayments
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "tran_code_mstr"
					.TransColumns = "tran_code_id, delete_ind, description"
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y') and type = 'C' "
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTransCodeAdjustments
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "tran_code_mstr"
					.TransColumns = "tran_code_id, delete_ind, description"
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y') and type = 'A' "
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTransCodeRefunds
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "tran_code_mstr"
					.TransColumns = "tran_code_id, delete_ind, description"
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y') and type = 'R' "
					.TransMaxRecords = 30
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPayers, AddRemoveSearchMode.ngRptPayers, AddRemoveSearchMode.ngRptUDSPrimaryMedCov
				
				' All three payer modes share SearchAllPayers.
				SearchAllPayers()
				
			Case AddRemoveSearchMode.ngRptPracticeAccessPayers
				
				SearchPracticeAccessPayers()
				
			Case AddRemoveSearchMode.ngPatientStatus
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "patient_status_mstr"
					.TransColumns = "patient_status_id, delete_ind, description"
					.TransWhereBase = "WHERE practice_id = '" & mcMisc.PracticeID & "'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 30
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngUserName
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "user_mstr"
					.TransColumns = "user_id, last_name, first_name, mi"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngTaskAssignedTo
				
				SearchPracticeWorkgroups()
				
			Case AddRemoveSearchMode.ngSigEventsMsg
				
				miSearchCols = 1
				With mcSearch
					' The table name is whatever SetupSigEventsMsgTempTbl returns. That call runs
					' when the property is assigned, before Go.
					.TransTables = SetupSigEventsMsgTempTbl()
					.TransColumns = "sig_id, sig_msg"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSIMExceptions
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "sim_exception"
					.TransColumns = "sim_exception_id, description"
					' msFilterName carries the service item library id here, and the contract id
					' in ngContractExceptions below. DBCheckSingleQuotes is applied before it goes
					' into the quoted literal.
					.TransWhereBase = "where service_item_lib_id = '" & mcODBC.DBCheckSingleQuotes(msFilterName) & "'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngContractExceptions
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "contract_exception"
					.TransColumns = "contract_exception_id, description"
					.TransWhereBase = "where contract_id = '" & mcODBC.DBCheckSingleQuotes(msFilterName) & "'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskType
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "task_type_mstr"
					.TransColumns = "task_type_id, description"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskTypeNotHidden
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "task_type_mstr"
					.TransColumns = "task_type_id, description"
					' Only rows with delete_ind exactly 'N' are listed, so a NULL flag is excluded
					' as well as 'Y'.
					.TransWhereBase = "where delete_ind = 'N'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskStatus
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					.TransWhereBase = "WHERE code_type = 'sys_task_status'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskApproverActionStatus
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					.TransWhereBase = "WHERE code_type = 'sys_task_approval_status'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngRecalculateMessageResult
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					.TransWhereBase = "WHERE code_type = 'fin_tran_result'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskPriority
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					.TransWhereBase = "WHERE code_type = 'sys_task_priority'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskSourceType
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					.TransWhereBase = "WHERE code_type = 'sys_task_source'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngTaskApprovalSourceType
				
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					' The approval source list is the sys_task_source code list limited to the two
					' codes 'DD' and 'JJ'.
					.TransWhereBase = "WHERE code_type = 'sys_task_source' and code in ('DD','JJ') "
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngDiagCat
				miSearchCols = 1
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = "icd_category_mstr"
					.TransColumns = "icd_category_id, description"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					' Position 0, the id, gets width 0. Only the description column is given
					' width, and SearchColumn 1 searches it.
					.ColumnWidth(0) = 0
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngDiag
				miSearchCols = 2
				With mcSearch
					.TransTables = "icd9cm_code_mstr"
					' icd9cm_code_id appears twice. Position 0 and the delete_ind at position 1
					' get width 0, and the copy at position 2 is searched.
					.TransColumns = "icd9cm_code_id,delete_ind, icd9cm_code_id,description"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.ColumnWidth(0) = 0
					.ColumnWidth(1) = 0
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngDiagSubGrp1
				miSearchCols = 1
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = "diagnosis_code_mstr"
					.TransColumns = "diagnosis_subgroup1_id, diagnosis_subgroup1"
					' Many diagnosis codes share one subgroup, so DISTINCT reduces the rows to one
					' per subgroup. Rows with a NULL id or an empty or NULL name are dropped.
					.TransWhereBase = "where diagnosis_subgroup1_id is not null and isnull(diagnosis_subgroup1,'') <> ''"
					.TransMaxRecords = 30
					.ColumnWidth(0) = 0
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngDiagSubGrp2
				
				miSearchCols = 1
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = "diagnosis_code_mstr"
					.TransColumns = "diagnosis_subgroup2_id, diagnosis_subgroup2"
					.TransWhereBase = "where diagnosis_subgroup2_id is not null and isnull(diagnosis_subgroup2,'') <> ''"
					.TransMaxRecords = 30
					.ColumnWidth(0) = 0
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSlidingFee
				miSearchCols = 1
				With mcSearch
					.TransTables = "sliding_fee_sched_mstr"
					.TransColumns = "sliding_fee_id, description"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSlidingFeeDetail
				miSearchCols = 2
				With mcSearch
					.TransTables = "sliding_fee_sch_dtl_descs "
					.TransColumns = "sliding_fee_id, sliding_fee_detail_id, description"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngCPT4
				
				miSearchCols = 2
				With mcSearch
					.TransTables = "cpt4_code_mstr"
					.TransColumns = "cpt4_code_id, description"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 300
					.SearchColumn = 0
					.Go()
					
				End With
			Case AddRemoveSearchMode.ngProviderSpecialty
				miSearchCols = 2
				With mcSearch
					.TransTables = "specialty_mstr"
					.TransColumns = "specialty_code, description "
					.TransWhereBase = vbNullString
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
				
				'A26-1493 for task subgroupings
			Case AddRemoveSearchMode.ngTaskSubgrouping1, AddRemoveSearchMode.ngTaskSubgrouping2
				
				With mcSearch
					.TransTables = "mstr_lists"
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_desc"
					.TransWhereBase = "Where mstr_list_type = 'task_subgroupings'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 100
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngFields
				miSearchCols = 2
				With mcSearch
					' Columns is set to 14 to match the 14 entries in TransColumns below. Only
					' position 1, the picture-width column, and position 2, "Description", get a
					' width. The null placeholders keep it.index_type at position 9 and
					' it.index_type_id at position 13.
					.Columns = 14
					.ColumnWidth(0) = 0
					.ColumnText(0) = vbNullString
					.ColumnWidth(1) = CShort(mcMisc.mmGrouchoPictureWidth)
					.ColumnText(1) = vbNullString
					.ColumnWidth(2) = 100
					.ColumnText(2) = "Description"
					.ColumnWidth(3) = 0
					.ColumnText(3) = vbNullString
					.ColumnWidth(4) = 0
					.ColumnText(4) = vbNullString
					.ColumnWidth(5) = 0
					.ColumnText(5) = vbNullString
					.ColumnWidth(6) = 0
					.ColumnText(6) = vbNullString
					.ColumnWidth(7) = 0
					.ColumnText(7) = vbNullString
					.ColumnWidth(8) = 0
					.ColumnText(8) = vbNullString
					.ColumnWidth(9) = 0
					.ColumnText(9) = vbNullString
					.ColumnWidth(10) = 0
					.ColumnText(10) = vbNullString
					.ColumnWidth(11) = 0
					.ColumnText(11) = vbNullString
					.ColumnWidth(12) = 0
					.ColumnText(12) = vbNullString
					.ColumnWidth(13) = 0
					.ColumnText(13) = vbNullString
					.TransTables = "doc_field_mstr fm, index_type it "
					.TransColumns = "doc_field_id, fm.delete_ind, fm.description, null, null, null, null, null, null, it.index_type, null,null,null,it.index_type_id"
					.TransWhereBase = "WHERE it.index_type_id=fm.index_type_id " & "and fm.delete_ind <> 'Y'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 300
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngHotKeys
				miSearchCols = 2
				With mcSearch
					' Columns 5 matches the five entries in TransColumns. Widths and headers are
					' set here only for positions 0 through 3.
					.Columns = 5
					.ColumnWidth(0) = 0
					.ColumnText(0) = vbNullString
					.ColumnWidth(1) = CShort(mcMisc.mmGrouchoPictureWidth)
					.ColumnText(1) = vbNullString
					.ColumnWidth(2) = 100
					.ColumnText(2) = "Description"
					.ColumnWidth(3) = 0
					.ColumnText(3) = vbNullString
					
					.TransTables = "quick_index_hotkey_mstr qm"
					.TransColumns = "qm.quick_index_hotkey_id, qm.delete_ind, qm.description,NULL,NULL"
					.TransWhereBase = "WHERE qm.delete_ind <> 'Y'"
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 300
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngCPT4Category
				
				' When the enterprise preference for the coding library is on, the search is
				' handed to ProcessSearchMethod. Otherwise service items are listed directly, with
				' a constant 'Y' check column at position 4.
				If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_CODING_LIBRARY, False) Then
					ProcessSearchMethod()
				Else
					miSearchCols = 3
					With mcSearch
						.TransTables = "service_item_mstr"
						.TransSelectDistinct = True
						.TransColumns = " service_item_id, delete_ind, service_item_id, description, 'Y'"
						.TransMaxRecords = 300
						.SearchColumn = 2
						.ColumnDeleteInd(1) = True
						.ColumnWithCheckInd(4) = True
						.ColumnWidth(0) = 0
						.ColumnWidth(4) = CShort(mcMisc.mmGrouchoPictureWidth)
						.Go()
					End With
					
					' mbLoading is False only while the simulated click on optByType runs, and is
					' set to True again right after it.
					mbLoading = False
					optByType.PerformClick()
					mbLoading = True
				End If
				
			Case AddRemoveSearchMode.ngModifier
				miSearchCols = 3
				With mcSearch
					.TransTables = "modifier_mstr"
					.TransColumns = "modifier_id, delete_ind, modifier_id, description, 'Y'"
					.ColumnWidth(0) = 0
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 300
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngMedication
				miSearchCols = 5
				With mcSearch
					.TransTables = "fdb_med_single"
					.TransColumns = "ndc_id, delete_ind, brand_name, dose, dose_form_desc, generic_name, ndc_id"
					.TransWhereBase = "WHERE available_ind = 'Y'"
					.ColumnWidth(0) = 0
					.ColumnDeleteInd(1) = True
					.TransMaxRecords = 300
					.SearchColumn = 2
					' ShowAllMaxRecords is 1000 while TransMaxRecords stays at 300.
					.ShowAllMaxRecords = 1000
					.Go()
				End With
			Case AddRemoveSearchMode.ngLabComponents
				miSearchCols = 2
				With mcSearch
					.TransTables = "lab_components_mstr"
					.TransColumns = "lab_component_key, delete_ind, lab_component_key, lab_component_desc"
					' The lab system id is put into a quoted literal. Only non-deleted components
					' of that system are listed.
					.TransWhereBase = "WHERE system_id = '" & mlLabSystemID & "' and delete_ind <> 'Y'"
					.TransMaxRecords = 300
					.ColumnWidth(0) = 0
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngLabAOEQuestions
				miSearchCols = 2
				With mcSearch
					.TransTables = "lab_aoe_questions_mstr"
					.TransColumns = "question_code, delete_ind, question_code, description"
					.TransWhereBase = "WHERE system_id = '" & mlLabSystemID & "' and delete_ind <> 'Y'"
					.TransMaxRecords = 300
					.ColumnWidth(0) = 0
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngLabAOEQuestionsTest
				miSearchCols = 2
				With mcSearch
					.TransTables = "lab_aoe_questions_mstr"
					.TransColumns = "question_code, delete_ind, question_code, description, table_name, field_name, answer_code_id, answer_type_mode"
					.TransWhereBase = "WHERE system_id = '" & mlLabSystemID & "' and delete_ind <> 'Y'"
					.TransMaxRecords = 300
					.ColumnWidth(0) = 0
					.ColumnDeleteInd(1) = True
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngAllergyTypes
				miSearchCols = 1
				With mcSearch
					.TransTables = "allergy_type_mstr"
					.TransColumns = "allergy_type_id, description"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngLabResultSequencing
				miSearchCols = 1
				With mcSearch
					' Three selects are joined. The first gives OBX result descriptions of the
					' test named by msFilterName that aren't yet in lab_results_seq for that test.
					' The second gives results of that test's OBR rows whose description is in no
					' lab_results_seq row. The third gives the component descriptions linked to
					' the lab test of that name. Each half repeats the description at positions 0
					' and 2 around a NULL.
					.TransUnion = True
					.TransUnion2 = True
					.TransTables = "lab_results_obx OBX, lab_results_obr_p OBR,lab_results_seq SEQ"
					.TransColumns = "OBX.result_desc, NULL, OBX.result_desc"
					' msFilterName is escaped with DBCheckSingleQuotes in each place it is put
					' into a literal in these three where texts.
					.TransWhereBase = "WHERE OBX.result_desc NOT IN (SELECT lab_results_seq.result_desc FROM lab_results_seq WHERE lab_results_seq.test_desc ='" & mcODBC.DBCheckSingleQuotes(msFilterName) & "') AND OBR.test_desc = '" & mcODBC.DBCheckSingleQuotes(msFilterName) & "' AND OBX.unique_obr_num = OBR.unique_obr_num "
					.TransColumns2 = "result_desc, NULL, result_desc"
					.TransTables2 = "lab_results_obx"
					.TransWhereBase2 = "WHERE unique_obr_num IN (" & "SELECT unique_obr_num " & "FROM lab_results_obr_p " & "WHERE test_desc = '" & mcODBC.DBCheckSingleQuotes(msFilterName) & "') AND result_desc NOT IN (" & "SELECT result_desc " & "FROM lab_results_seq) "
					.TransColumns3 = "l.lab_component_desc, NULL, l.lab_component_desc"
					.TransTables3 = "lab_components_mstr l, lab_test_components_xref x, lab_tests_xref st"
					.TransWhereBase3 = "WHERE l.lab_component_key = x.lab_component_key " & "AND x.labtest_key = st.labtest_key AND st.labtest_desc = '" & mcODBC.DBCheckSingleQuotes(msFilterName) & "'"
					.TransMaxRecords = 300
					.ColumnWidth(0) = 0
					.ColumnDeleteInd(1) = True
					.BypassCount = True
					.SearchColumn = 2
					' PreLoad and BypassCount are both set before Go for this list.
					.PreLoad = True
					.Go()
				End With
			Case AddRemoveSearchMode.ngClaimTypeCode
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables"
					.TransColumns = "code, description"
					.TransWhereBase = "WHERE code_type = 'claim_type'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngClaimTemplateCode
				miSearchCols = 2
				With mcSearch
					.TransUnion = True
					.TransTables = "code_tables ct"
					.TransColumns = "code, description"
					.TransWhereBase = "where ct.code_type = 'sys_forms'"

					.TransTables2 = "practice_payers pp, form_templates ft"
					' form_template_id is converted to varchar(36) so that it lines up with the
					' text code column of the code_tables half of the union.
					.TransColumns2 = mcODBC.GetDBConvert("ft.form_template_id", "varchar(36)", vbNullString) & ", ft.description"
					.TransWhereBase2 = "where pp.form_template_id = ft.form_template_id"
					.TransMaxRecords = 30
					.SearchColumn = 1
					' LoadEntireList is set before Go in this branch and in the claim, employment
					' and security group code lists below.
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngClaimFormCode
				miSearchCols = 2
				With mcSearch
					.TransTables = "code_tables ct"
					.TransColumns = "code, description"
					.TransWhereBase = "where ct.code_type = 'sys_forms'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.LoadEntireList = True
					.Go()
				End With
			Case AddRemoveSearchMode.ngEmployerCode
				miSearchCols = 1
				With mcSearch
					.TransTables = "employer_mstr"
					.TransColumns = "employer_id, name "
					.TransWhereBase = vbNullString
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngEmpStatusCode
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables ct"
					.TransColumns = "code, description"
					.TransWhereBase = "where ct.code_type = 'emp_status'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.LoadEntireList = True
					.Go()
				End With
			Case AddRemoveSearchMode.ngOccupationCode
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'occupation' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngDepartment
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'department' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngClaimStatusCode
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables ct"
					.TransColumns = "code, description"
					.TransWhereBase = "where ct.code_type = 'claim_status_code'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngClaimCategoryCode
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables ct"
					.TransColumns = "code, description"
					.TransWhereBase = "where ct.code_type = 'claim_status_cat_code'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngClaimStatusMsg
				miSearchCols = 1
				With mcSearch
					.TransTables = "code_tables ct"
					.TransColumns = "code, description"
					.TransWhereBase = "where ct.code_type = 'claim_status_msg'"
					.TransMaxRecords = 30
					.SearchColumn = 1
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSecurityGroupsSystem
				miSearchCols = 1
				With mcSearch
					' The join is written in TransTables itself, so no where text is needed. Each
					' group row shows its practice name at position 1.
					.TransTables = "security_groups sg join practice p on sg.practice_id = p.practice_id"
					.TransColumns = "sg.group_id, p.practice_name, sg.group_name"
					.TransWhereBase = vbNullString
					.TransMaxRecords = 30
					.SearchColumn = 1
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngAutoFlowItems
				miSearchCols = 1
				With mcSearch
					.TransUnion = True
					.TransTables = "code_tables ct"
					.TransColumns = "code, '', description"
					.TransWhereBase = "where ct.code_type = 'sys_checkout' and delete_ind = 'N'"
					.TransTables2 = "addons"
					' autoflow_item_id is converted to varchar(10) so that it matches the text
					' code column of the first half. Only addons with ids 41 to 50 and a non-NULL
					' object_type are added.
					.TransColumns2 = mcODBC.GetDBConvert("autoflow_item_id", "varchar(10)", "") & ", '', description"
					.TransWhereBase2 = "where autoflow_item_id between 41 and 50 and object_type is not null"
					.OrderColumn = 2
					.TransMaxRecords = 30
					.SearchColumn = 2
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngTaskWorkgroups
				miSearchCols = 1
				With mcSearch
					.TransTables = "task_workgroup_mstr t"
					.TransColumns = "workgroup_id, delete_ind, workgroup_name"
					.OrderColumn = 2
					.TransMaxRecords = 30
					.SearchColumn = 1
					.ColumnDeleteInd(1) = True
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRelatedCases
				miSearchCols = 1
				With mcSearch
					.TransTables = "patient_case pc"
					.TransColumns = " casemgt_case_id, case_num, case_desc "
					' The enterprise case management preference decides the scope: cases of the
					' whole enterprise when it is on, otherwise cases of the current practice.
					If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntCaseManagement, False) Then
						.TransWhereBase = " WHERE pc.enterprise_id = '" & mcMisc.EnterpriseID & "'"
					Else
						.TransWhereBase = " WHERE pc.practice_id = '" & mcMisc.PracticeID & "'"
					End If
					' An empty msSearchPersonID adds no person filter. A non-empty msSearchCaseID
					' excludes that case, so the current case isn't offered as related to itself.
					If msSearchPersonID <> vbNullString Then
						.TransWhereBase = .TransWhereBase & " AND pc.person_id = '" & mcODBC.DBCheckSingleQuotes(msSearchPersonID) & "'"
					End If
					If msSearchCaseID <> vbNullString Then
						.TransWhereBase = .TransWhereBase & " AND pc.casemgt_case_id <> '" & mcODBC.DBCheckSingleQuotes(msSearchCaseID) & "'"
					End If
					' The NULL test keeps cases whose delete_ind was never set, which a plain <>
					' 'Y' would drop.
					.TransWhereBase = .TransWhereBase & " and (pc.delete_ind <> 'Y' OR pc.delete_ind is NULL ) "
					.OrderColumn = 2
					.TransMaxRecords = 30
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPracticeUsers
				miSearchCols = 1
				With mcSearch
					.TransSelectDistinct = True
					' The display name is built as last, comma, first, space, middle initial. Each
					' part passes through isnull so that one NULL part doesn't empty the whole
					' name. GetDBConcat supplies the concatenation operator for the DBMS in use.
					.TransColumns = "um.user_id, isnull(um.last_name, '') " & mcODBC.GetDBConcat() & " ', ' " & mcODBC.GetDBConcat() & "isnull(um.first_name, '') " & mcODBC.GetDBConcat() & " ' ' " & mcODBC.GetDBConcat() & "isnull(um.mi, '')"
					.TransTables = "user_mstr um, user_group_xref ugx, security_groups sg, sys_info si "
					' Users inactive too long are dropped. DATEDIFF counts days since
					' last_logon_date. When inactive_user_days_ind isn't 'Y', the limit is
					' 2147483647, the largest 32-bit integer. With a limit of 90, a user last
					' logged on 100 days ago fails 100 < 90. A NULL last logon counts as 0 days
					' and passes.
					.TransWhereBase = "where um.user_id = ugx.user_id and ugx.group_id = sg.group_id and sg.practice_id = '" & mcMisc.PracticeID & "' and um.delete_ind <> 'Y' and coalesce(DATEDIFF(d,um.last_logon_date, GETDATE()), 0) < case when si.inactive_user_days_ind = 'Y' then si.inactive_user_days else 2147483647 end "

					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()

					' After Go, TransColumns is replaced with a + concatenation and
					' RemoveConcatSymbol is set. Whatever reads these after Go sees the new text,
					' not the one Go used.
					.TransColumns = "um.user_id, um.last_name  +  ', '  + isnull(um.first_name, '')  +  ' '  + isnull(um.mi, '')  "
					mcSearch.RemoveConcatSymbol = True
				End With
				
			Case AddRemoveSearchMode.ngCaseContacts
				miSearchCols = 1
				With mcSearch
					.TransTables = "patient_case_contact_mstr"
					.TransColumns = "case_contact_id, role, name, address_line_1,address_line_2,city,state,zip,country_id, phone "
					.OrderColumn = 2
					.TransFormat(4) = 63
					.TransFormat(5) = 5
					.TransMaxRecords = 300
					.SearchColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngCaseCategory
				miSearchCols = 1
				With mcSearch
					.TransTables = "mstr_lists"
					' mstr_list_item_id appears at positions 0 and 2. The constant 'Y' adds a
					' fifth column, and SearchColumn 3 is the item description.
					.TransColumns = "mstr_list_item_id, delete_ind, mstr_list_item_id, mstr_list_item_desc, 'Y'"
					.TransWhereBase = "WHERE mstr_list_type = 'case_type_category_item'"
					.TransMaxRecords = 50
					.SearchColumn = 3
					.ColumnDeleteInd(1) = True
					.LoadEntireList = True
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRevenueCodes
				miSearchCols = 1
				With mcSearch
					.BypassCount = True
					.TransTables = "revenue_code_mstr"
					.TransColumns = "revenue_code_id, description"
					.TransWhereBase = "Where (delete_ind IS NULL OR delete_ind <> 'Y')"
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngLabTestMstr
				miSearchCols = 1
				With mcSearch
					.TransTables = "lab_tests_xref lx, external_system es"
					.TransColumns = "lx.labtest_key, lx.delete_ind, es.external_system_name, lx.labtest_key, lx.labtest_desc, lx.system_id, lx.code_system"
					' External system 215 is excluded, and so are deleted tests. The system name
					' at position 2 is shown ahead of the test key and description.
					.TransWhereBase = "WHERE lx.system_id = es.external_system_id AND es.external_system_id <> 215 and lx.delete_ind <> 'Y'"
					.TransMaxRecords = 50
					.SearchColumn = 4
					.ColumnWidth(4) = 100
					.ColumnDeleteInd(1) = True
					.OrderColumn = 4
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngLabXMLCategories
				miSearchCols = 1
				With mcSearch
					.TransTables = "lab_tests_mstr "
					.TransColumns = "ng_labtest_key, delete_ind, ng_labtest_key, ng_labtest_desc, ''"
					' mlLabSystemID goes unquoted into the subquery. Only tests of order type 'L'
					' that have an xref row for that system are listed.
					.TransWhereBase = "WHERE ng_labtest_key in (select ng_labtest_key from lab_tests_xref where system_id = " & mlLabSystemID & ") and order_type = 'L'"
					.SearchColumn = 3
					.ColumnDeleteInd(1) = True
					.OrderColumn = 3
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngLabTestFavorites
				miSearchCols = 1
				With mcSearch
					' System 215 reads tests from lab_tests_mstr and shows user_desc when it has
					' non-blank text, else ng_labtest_desc. Any other system reads lab_tests_xref
					' filtered by system_id. Both branches filter by mchTestType and drop deleted
					' rows.
					If mlLabSystemID = 215 Then
						.TransTables = "lab_tests_mstr "
						.TransColumns = "ng_labtest_key, delete_ind, ng_labtest_key, CASE WHEN LEN(LTRIM(RTRIM(user_desc))) > 0 THEN user_desc ELSE ng_labtest_desc END"
						.TransWhereBase = " WHERE order_type = '" & mchTestType & "' and delete_ind <> 'Y'"
					Else
						.TransTables = "lab_tests_xref "
						.TransColumns = "labtest_key, delete_ind, labtest_key, labtest_desc "
						.TransWhereBase = "WHERE system_id = '" & mlLabSystemID & "' and order_type = '" & mchTestType & "' and delete_ind <> 'Y'"
					End If
					.SearchColumn = 3
					.ColumnDeleteInd(1) = True
					.OrderColumn = 3
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngLabTestFavoritesSpecialties
				miSearchCols = 1
				With mcSearch
					.TransTables = "lab_favorite_mstr lfm left join external_system ex on ex.external_system_id = lfm.external_system_id "
					' The CASE expressions turn order_type 'L' and 'R' into display text, and
					' system 215 into a fixed name. The left join keeps favorites whose external
					' system has no row, with a NULL system name.
					.TransColumns = "lfm.lab_favorite_id, delete_ind, lfm.lab_favorite_name, case when lfm.external_system_id = 215 THEN 'GalraNo' ELSE ex.external_system_name end, case when lfm.order_type = 'L' THEN 'Lab' when lfm.order_type = 'R' then 'Radiology' else '' end, lfm.external_system_id"
					.TransWhereBase = "WHERE lfm.favorite_type='MF' and delete_ind <> 'Y'"
					.SearchColumn = 4
					.ColumnDeleteInd(1) = True
					.OrderColumn = 4
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPushProviderTestFavorites
				miSearchCols = 1
				With mcSearch
					.TransTables = "lab_favorite_mstr lfm left join external_system ex on ex.external_system_id = lfm.external_system_id "
					' Same source and filter as ngLabTestFavoritesSpecialties, but the columns are
					' reordered with no delete_ind column, and no delete marker is set.
					.TransColumns = "lfm.lab_favorite_id, case when lfm.order_type = 'L' THEN 'Lab' when lfm.order_type = 'R' then 'Radiology' else '' end, case when lfm.external_system_id = 215 THEN 'GalraNo' ELSE ex.external_system_name end, lfm.lab_favorite_name, lfm.external_system_id "
					.TransWhereBase = "WHERE lfm.favorite_type='MF' and delete_ind <> 'Y'"
					.SearchColumn = 4
					.OrderColumn = 4
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPracticeTestFavorites
				miSearchCols = 1
				With mcSearch
					.TransTables = "lab_favorite_mstr lfm left join external_system ex on ex.external_system_id = lfm.external_system_id "
					.TransColumns = " lfm.lab_favorite_id, lfm.delete_ind, case when lfm.external_system_id = 215 THEN 'GalraNo' ELSE ex.external_system_name end, case when lfm.order_type = 'L' THEN 'Lab' when lfm.order_type = 'R' then 'Radiology' else '' end, lfm.lab_favorite_name  "
					.TransWhereBase = "WHERE lfm.favorite_type='MF' and lfm.delete_ind <> 'Y'"
					.SearchColumn = 4
					.ColumnDeleteInd(1) = True
					.OrderColumn = 4
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngPayersOrderModule
				miSearchCols = 1
				With mcSearch
					.TransTables = "external_system "
					' mchTestType is added as a constant third column, so every external system
					' row carries the current test type.
					.TransColumns = " external_system_id, external_system_name, '" & mchTestType & "'"
					' Only external systems of type 'Lab', or the system with id 215, are listed.
					.TransWhereBase = "WHERE (external_type = 'Lab' or external_system_id = 215) "
					.SearchColumn = 1
					.OrderColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngCompendiumTestKey
				miSearchCols = 1
				With mcSearch
					.TransTables = "lab_tests_mstr "
					.TransColumns = "ng_labtest_key, ng_labtest_desc "
					.TransWhereBase = " WHERE order_type = '" & mchTestType & "' and delete_ind <> 'Y'"
					.SearchColumn = 1
					.ColumnDeleteInd(1) = False
					.OrderColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngComponentLoincCodes
				With mcSearch
					.TransTables = "loinc "
					.TransColumns = "loinc_num, component, clinical_name"
					' No miSearchCols or TransMaxRecords is set here. The LOINC list searches and
					' orders on loinc_num at position 0.
					.ShowAllMaxRecords = 1000
					.SearchColumn = 0
					.OrderColumn = 0
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptUDSSchoolBasedHealthCenter
				
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					' The UDS report lists that follow differ only in mstr_list_type. Each lists
					' items with cache_ind = 'Y' and searches the description at position 1.
					.TransWhereBase = " where mstr_list_type = 'uds_school_hlth_ctr' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptUDSTribalAffiliation
				
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_tribal_affiliation' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptUDSMigrantWorkerStatus
				
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_migrant_worker_status' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRptUDSRace
				
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'race' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSHomelessStatus
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_homeless_status' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSBloodQuantum
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_blood_quantum' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSLanguageBarrier
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_language_barrier' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSEthnicity
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'ethnicity' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSIHSEligStatus
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_IHS_elig_status' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSPublicHousePriCare
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_pub_hsng_pri_care' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSVeteranStatus
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_veteran_status' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSTribalClassification
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_tribal_classification' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptUDSDescendancy
				miSearchCols = 1
				With mcSearch
					.TransTables = " mstr_lists "
					.TransColumns = " mstr_list_item_id, mstr_list_item_desc "
					.TransWhereBase = " where mstr_list_type = 'uds_decendancy' and cache_ind = 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngRptZipCode
				miSearchCols = 1
				With mcSearch
					.TransTables = " zip_mstr "
					.TransColumns = " zip, city, state "
					.TransWhereBase = " where delete_ind <> 'Y' "
					.TransMaxRecords = 300
					.SearchColumn = 0
					.Go()
				End With
			Case AddRemoveSearchMode.ngOrderTestSIM, AddRemoveSearchMode.ngVaccineOrderSIM
				miSearchCols = 1
				With mcSearch
					.TransTables = "service_item_mstr, practice_misc"
					.TransSelectDistinct = True
					.TransColumns = "service_item_id, description "
					' Items come from the service item library that practice_misc links to the
					' current practice. DISTINCT collapses repeats from that join. Both order test
					' and vaccine order modes share this list.
					.TransWhereBase = " where service_item_mstr.delete_ind <> 'Y' and practice_misc.service_item_lib_id = service_item_mstr.service_item_lib_id and practice_misc.practice_id = '" & mcMisc.PracticeID & "'"
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
			Case AddRemoveSearchMode.ngTaskApprovalProfileUsers
				miSearchCols = 2
				With mcSearch
					.TransUnion = True
					.TransSelectDistinct = True
					' Users of the current practice and the practice's task workgroups are
					' combined in one list. The last column, 'U' or 'W', tells the two kinds
					' apart.
					.TransColumns = "um.user_id, ' ' as Hide, isnull(um.last_name, '') " & mcODBC.GetDBConcat() & " ', ' " & mcODBC.GetDBConcat() & "isnull(um.first_name, '') " & mcODBC.GetDBConcat() & " ' ' " & mcODBC.GetDBConcat() & "isnull(um.mi, ''), '' as [seq_nbr], 'U' as [Type]"
					.TransTables = "user_mstr um, user_group_xref ugx, security_groups sg "
					.TransWhereBase = "where um.user_id = ugx.user_id and ugx.group_id = sg.group_id and sg.practice_id = '" & mcMisc.PracticeID & "'"

					.TransColumns2 = "twm.workgroup_id, ' ' as Hide, twm.workgroup_name, '' as [seq_nbr], 'W' as [Type]"
					.TransTables2 = "task_workgroup_mstr twm"
					.TransWhereBase2 = "where twm.practice_id = '" & mcMisc.PracticeID & "'"

					.TransMaxRecords = 50
					.SearchColumn = 2
					' Position 2 is a built name, not a plain column, so ExplicitSearchCol gives
					' the same concatenated expression to search on. It mirrors the user half of
					' the union.
					.ExplicitSearchCol = "isnull(um.last_name, '') " & mcODBC.GetDBConcat() & " ', ' " & mcODBC.GetDBConcat() & "isnull(um.first_name, '') " & mcODBC.GetDBConcat() & " ' ' " & mcODBC.GetDBConcat() & "isnull(um.mi, '')"
					.Go()
				End With
			Case AddRemoveSearchMode.ngTaskApprovers
				miSearchCols = 1
				With mcSearch
					.TransUnion = True
					.TransColumns = " um.user_id, 'U', um.last_name, um.first_name, um.mi "
					.TransTables = " user_mstr um "
					' The user half has its where text set to Nothing, so every user_mstr row
					' takes part. Only the workgroup half is limited to the current practice.
					.TransWhereBase = Nothing
					.TransColumns2 = " t.workgroup_id, 'W', t.workgroup_name, '', '' "
					.TransTables2 = " task_workgroup_mstr t, practice p "
					.TransWhereBase2 = " where t.practice_id = '" & mcMisc.PracticeID & "' and t.practice_id = p.practice_id "
					.TransMaxRecords = 50
					.SearchColumn = 2
					.Go()
				End With
			Case AddRemoveSearchMode.ngRentalSims
				miSearchCols = 4
				With mcSearch
					.TransTables = "service_item_mstr , practice_misc pm"
					.TransSelectDistinct = True
					.TransColumns = " service_item_id, cpt4_code_id, description , service_item_mstr.service_item_lib_id"
					' The date window uses today's date from DBGetDateTime("YYYYMMDD"), read once
					' for each bound. ngProcedureCodes below reads it once into strTodayDate and
					' uses that value for both bounds.
					.TransWhereBase = "WHERE ((service_item_mstr.delete_ind IS NULL OR service_item_mstr.delete_ind <> 'Y') and service_item_mstr.eff_date <= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "' and service_item_mstr.exp_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "') and (pm.practice_id = '" & mcMisc.PracticeID & "' and pm.service_item_lib_id = service_item_mstr.service_item_lib_id )"
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngProcedureCodes
				Dim strTodayDate As String = String.Empty
				strTodayDate = mcODBC.DBGetDateTime("YYYYMMDD")
				miSearchCols = 3
				With mcSearch
					.TransTables = "service_item_mstr, practice_misc pm"
					.TransColumns = "service_item_id, description, pm.service_item_lib_id"
					.TransWhereBase = "WHERE ((service_item_mstr.delete_ind IS NULL OR service_item_mstr.delete_ind <> 'Y') and service_item_mstr.eff_date <= '" & strTodayDate & "' and service_item_mstr.exp_date >= '" & strTodayDate & "') and (pm.practice_id = '" & mcMisc.PracticeID & "' and pm.service_item_lib_id = service_item_mstr.service_item_lib_id )"
					.TransMaxRecords = 50
					.SearchColumn = 0
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngVaccineGroups
				miSearchCols = 1
				With mcSearch
					.TransTables = " imm_vaccine_groups "
					.TransColumns = " group_name "
					.TransSelectDistinct = True
					.TransMaxRecords = 50
					.SearchColumn = 0
					.OrderColumn = 0
					.Go()
				End With
			Case AddRemoveSearchMode.ngPracticeImmVacFavorites
				miSearchCols = 3
				With mcSearch
					.TransTables = "vw_fdb_vaccines vo"
					' DISTINCT is written into the column text instead of using
					' TransSelectDistinct. The vaccine name falls back from cvx_friendly_name to
					' cvx_vaccine_name. Only active vaccines with a non-empty CPT and a CVX code
					' are listed.
					.TransColumns = "DISTINCT '', '', '', vo.cvx, IsNULL(vo.cvx_friendly_name, vo.cvx_vaccine_name) as vaccine_name, vo.cpt, vo.ng_icd, null as user_icd, vo.hicl_seqno, vo.total_components"
					.TransWhereBase = " WHERE vo.cvx_status = 'Active' and ISNULL(vo.CPT, '') <> '' and vo.cvx is not NULL "
					.SearchColumn = 4
					.OrderColumn = 5
					.ColumnWidth(0) = 0
					.ColumnWidth(1) = 0
					.ColumnWidth(2) = 0
					' Of the ten columns, only cvx at position 3, the name at position 4 and cpt
					' at position 5 get width.
					.ColumnWidth(3) = 60
					.ColumnWidth(4) = 140
					.ColumnWidth(5) = 80
					.ColumnWidth(6) = 0
					.ColumnWidth(7) = 0
					.ColumnWidth(8) = 0
					.ColumnWidth(9) = 0
					.Go()
				End With
				
				
			Case AddRemoveSearchMode.ngLabPerformingEntities
				miSearchCols = 1
				With mcSearch
					.TransTables = " external_system "
					.TransColumns = "external_system_id, external_system_name  "
					.TransWhereBase = "WHERE external_type = 'Lab'"
					.TransMaxRecords = 50
					.ColumnText(0) = vbNullString
					.ColumnWidth(0) = 0
					.SearchColumn = 1
					.OrderColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngLabLocPerformingEntities
				miSearchCols = 1
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = " lab_practice_vendors_xref lpv, external_system e"
					.TransColumns = "external_system_id, external_system_name  "
					' The vendors are those set up for the current practice and for the order type
					' held in msFilterName. DISTINCT keeps one row per system.
					.TransWhereBase = "WHERE lpv.system_id = e.external_system_id AND lpv.practice_id ='" & mcMisc.PracticeID & "' AND order_type= '" & mcODBC.DBCheckSingleQuotes(msFilterName) & "'"
					.TransMaxRecords = 50
					.ColumnText(0) = vbNullString
					.ColumnWidth(0) = 0
					.SearchColumn = 1
					.OrderColumn = 1
					.Go()
					' CheckForEmptyPerformingEntityList runs after Go, so it sees the list this
					' search has just filled.
					Call CheckForEmptyPerformingEntityList()
				End With
			Case AddRemoveSearchMode.ngLinkedVaccines
				
				miSearchCols = 2
				With mcSearch
					.TransTables = " vw_fdb_vaccines "
					' The name column uses display_name when it has text, else cvx_vaccine_name.
					' The vbTab characters are only whitespace inside the SQL.
					.TransColumns = "DISTINCT '',cvx, Case " & vbTab & vbTab & "WHEN len(IsNULL(display_name,''))=0 THEN cvx_vaccine_name ELSE display_NAME End as name  "
					' VaccineCvxToIgnore is put between the NOT IN parentheses as is, so it must
					' already be a SQL list of values.
					.TransWhereBase = " WHERE cvx is not NULL AND cvx NOT IN (" & VaccineCvxToIgnore & ")"

					.TransMaxRecords = 500
					.ColumnWidth(0) = 0
					.SearchColumn = 2
					.ColumnDeleteInd(0) = True
					.OrderColumn = 2
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngMultipleRHIOs
				miSearchCols = 2
				With mcSearch
					.TransTables = " external_system "
					.TransColumns = "'', external_system_name, external_system_id  "
					' Only external_system_name at position 1 gets width. The widths set up to
					' position 14 go beyond the three columns selected.
					.ColumnWidth(0) = 0
					.ColumnWidth(1) = 150
					.ColumnWidth(2) = 0
					.ColumnWidth(3) = 0
					.ColumnWidth(4) = 0
					.ColumnWidth(5) = 0
					.ColumnWidth(6) = 0
					.ColumnWidth(7) = 0
					.ColumnWidth(8) = 0
					.ColumnWidth(9) = 0
					.ColumnWidth(10) = 0
					.ColumnWidth(11) = 0
					.ColumnWidth(12) = 0
					.ColumnWidth(13) = 0
					.ColumnWidth(14) = 0
					.OrderColumn = 1
					.SearchColumn = 1
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngSIMGroups
				miSearchCols = 5
				With mcSearch
					.TransTables = " sim_groups "
					.TransColumns = "'', '', '','', service_item_group_name, description, 'This is a new item' "
					' The library id is read from ExtendedParameters("service_item_lib_id") and
					' escaped before going into the literal. Only non-deleted groups of that
					' library are listed.
					.TransWhereBase = " WHERE delete_ind <> 'Y' and service_item_lib_id = '" & mcODBC.DBCheckSingleQuotes(ExtendedParameters("service_item_lib_id").ToString()) & "'"
					.TransMaxRecords = 100
					.ColumnDeleteInd(0) = True
					.SearchColumn = 5
					.ColumnWidth(0) = 0
					.ColumnWidth(1) = 0
					.ColumnWidth(2) = 0
					.ColumnWidth(3) = 0
					.ColumnWidth(4) = 80
					.ColumnWidth(6) = 0
					.ColumnWidth(7) = 0
					.ColumnText(2) = ""
					.ColumnText(3) = ""
					.ColumnText(4) = "SIM GRP"
					.ColumnText(5) = "Description"
					.OrderColumn = 6
					.Go()
				End With

			Case AddRemoveSearchMode.ngSIMListForVaccineBilling
				miSearchCols = 5
				' The CPT code passed in ExtendedParameters is cut to its first four characters
				' when it is longer than five. A code such as "12345A" becomes "1234", while a
				' five-character code is kept whole. The result is used as a LIKE prefix below.
				Dim strCPTStartList As String = ExtendedParameters("cpt4_code_id").ToString()
				If strCPTStartList.Length > 5 Then
					strCPTStartList = strCPTStartList.Substring(0, 4)
				End If
				With mcSearch
					.TransTables = "service_item_mstr "
					.TransSelectDistinct = True
					.TransColumns = "'', '', '','', service_item_id, description, 'This is a new item', '' "
					' Only non-deleted items of the given library whose cpt4_code_id starts with
					' the prefix are listed. For prefix "1234" the text ends with LIKE '1234%'.
					.TransWhereBase = " where delete_ind <> 'Y' and service_item_lib_id = '" & mcODBC.DBCheckSingleQuotes(ExtendedParameters("service_item_lib_id").ToString()) & "'" + " and cpt4_code_id LIKE '" & mcODBC.DBCheckSingleQuotes(strCPTStartList) & "%'"
					.TransMaxRecords = 100
					.ColumnDeleteInd(0) = True
					.SearchColumn = 5
					.ColumnWidth(0) = 0
					.ColumnWidth(1) = 0
					.ColumnWidth(2) = 0
					.ColumnWidth(3) = 0
					.ColumnWidth(4) = 60
					.ColumnWidth(6) = 0
					.ColumnWidth(7) = 0
					.ColumnText(2) = ""
					.ColumnText(3) = ""
					.ColumnText(4) = "SIM"
					.ColumnText(5) = "Description"
					.OrderColumn = 5
					.Go()
				End With

			Case AddRemoveSearchMode.ngOrdersModuleAdminSIMSelection
				miSearchCols = 5
				With mcSearch
					.TransTables = "service_item_mstr, practice_misc "
					.TransSelectDistinct = True
					.TransColumns = "'', '', '','', service_item_id, description, 'This is a new item' "
					.TransWhereBase = " where service_item_mstr.delete_ind <> 'Y' and practice_misc.service_item_lib_id = service_item_mstr.service_item_lib_id and practice_misc.practice_id = '" & mcMisc.PracticeID & "'"
					.TransMaxRecords = 100
					.ColumnDeleteInd(0) = True
					' SearchColumn is assigned twice before Go: first 5, the description, then 4,
					' the service_item_id. Only the later value is in effect when Go runs.
					.SearchColumn = 5
					.ColumnWidth(0) = 0
					.ColumnWidth(1) = 0
					.ColumnWidth(2) = 0
					.ColumnWidth(3) = 0
					.ColumnWidth(4) = 60
					.ColumnWidth(6) = 0
					.ColumnText(2) = ""
					.ColumnText(3) = ""
					.ColumnText(4) = "SIM"
					.ColumnText(5) = "Description"
					.OrderColumn = 5
					.SearchColumn = 4
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngCPT4ForVaccineBilling
				
				miSearchCols = 5
				With mcSearch
					.TransTables = "cpt4_code_mstr"
					.TransSelectDistinct = True
					' Four empty leading columns put cpt4_code_id at position 4, the search
					' column. This matches the layout of the vaccine billing SIM lists above.
					.TransColumns = "'', '', '', '', cpt4_code_id, description"
					.TransWhereBase = "Where delete_ind <> 'Y'"
					.TransMaxRecords = 300
					.SearchColumn = 4
					.Go()
				End With
				
			Case AddRemoveSearchMode.ngRaceOrderSelection
				miSearchCols = 1
				With mcSearch
					.TransSelectDistinct = True
					.TransTables = "mstr_lists"
					.TransColumns = " mstr_list_item_id,  mstr_list_item_desc, '' "
					' Only race items with delete_ind = 'N' are listed. The enterprise filter
					' admits rows with enterprise_id '00000' or the current enterprise's id.
					.TransWhereBase = "Where delete_ind = 'N' and  mstr_list_type = 'race' and (enterprise_id = '00000' or enterprise_id = '" & mcMisc.EnterpriseID & "' )"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
			Case AddRemoveSearchMode.ngOnlineForms
				With mcSearch
					.TransTables = "brilelix_template_sets"
					.TransColumns = "id,name"
					' Template sets must belong to the current practice, not be deleted, and have
					' upload_complete_ind = 'Y'. The + joins strings here because both sides are
					' strings.
					.TransWhereBase = "where delete_ind = 'N' and upload_complete_ind = 'Y'  and practice_id ='" + mcMisc.PracticeID + "'"
					.TransMaxRecords = 50
					.SearchColumn = 1
					.Go()
				End With
		End Select
		
		' FormatSearchCheckBox runs after every branch, including the ones handled by the other
		' search routines and the modes matched by no Case.
		FormatSearchCheckBox()
		
	End Sub
	
End Class
