' Builds the SQL text for the Laboratory tab of the patient report, plus the temporary-table SQL
' that the lab and allergy queries rely on. LabSQL reads the selected columns and filters of
' gcReport.Tabs("Laboratory") and concatenates one SELECT whose joins depend on TabReportID. It
' then appends filters on lab_nor that all modes share. When the tab holds lab-test SQL, the
' statements from LabIDTable must be run, create first and then insert, before LabSQL's query
' runs, because its most-recent subquery reads ng_labtest_key from that table by the same name.
' AllergyIDTable builds the same kind of statements from the Allergy tab's SQL, and each routine
' logs errors through WriteErrorLog and hands back whatever text it had built.
#Region "Imports"
Option Strict Off
Option Explicit On


Imports System.Data.OleDb

#End Region
Partial Module modPatient

	''' <summary>
	''' Returns one SELECT that starts with the person, enterprise, practice and encounter keys of
	''' lab_nor (alias ln), with selected display columns after them. LabIDTmpTbl is read only in
	''' mode 1 with the most-recent option on and lab-test SQL present, where it names the table
	''' filled by LabIDTable.
	''' </summary>
	Private Function LabSQL(ByVal LabIDTmpTbl As String) As String
		'this function creates the Lab Tab code
		Dim CrtSQL As String
		Dim NonMatchSQL As String
		Dim Desc_SQL As String
		Dim SelectCalled As Boolean
		Dim OuterOpened As Boolean
		' x walks the tab's columns only to find out whether any of them asks for numeric
		' conversion.
		Dim x As ZALRONIXColumn
		On Error GoTo PROC_ERR

		CrtSQL = "SELECT ln.person_id,ln.enterprise_id, ln.practice_id, ln.enc_id "

		With gcReport.Tabs("Laboratory")

			' Modes 0, 2 and 3 list only order-level columns from ln, while mode 1 is the only
			' mode that adds result-level columns from lrox.
			If (.TabReportID = 2 Or .TabReportID = 0 Or .TabReportID = 3) Then
				If .Columns("test_desc").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.test_desc "
				End If
				If .Columns("coll_date_time").SelectedReportColumn Then
					' create_timestamp is aliased to coll_date_time so the output keeps the tab's
					' column name, and the date filter further down maps the name back.
					CrtSQL = CrtSQL & ",ln.create_timestamp as coll_date_time  "
				End If
				If .Columns("ngn_status").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.ngn_status "
				End If
				If .Columns("test_status").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.test_status "
				End If
			ElseIf .TabReportID = 1 Then
				If .Columns("test_desc").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.test_desc "
				End If
				If .Columns("coll_date_time").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.create_timestamp as coll_date_time  "
				End If
				If .Columns("ngn_status").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.ngn_status "
				End If
				If .Columns("test_status").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",ln.test_status "
				End If
				If .Columns("result_desc").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",lrox.result_desc "
				End If
				If .Columns("observ_value").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",lrox.observ_value "
				End If
				If .Columns("units").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",lrox.units "
				End If
				If .Columns("ref_range").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",lrox.ref_range "
				End If
				If .Columns("abnorm_flags").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",lrox.abnorm_flags "
				End If
				If .Columns("obs_date_time").SelectedReportColumn Then
					CrtSQL = CrtSQL & ",lrox.obs_date_time "
				End If
			End If

			' Provider, lab-system and ordered-elsewhere columns are offered in every mode because
			' each of the four FROM branches below left-joins provider_mstr and external_system.
			If .Columns("provider_description").SelectedReportColumn Then
				CrtSQL = CrtSQL & ",provider_mstr.description "
			End If
			If .Columns("external_system_name").SelectedReportColumn Then
				CrtSQL = CrtSQL & ",external_system.external_system_name "
			End If

			If .Columns("ordered_elsewhere_ind").SelectedReportColumn Then
				CrtSQL = CrtSQL & ",ln.ordered_elsewhere_ind "
			End If

			' Mode 0 returns orders with at least one result header (inner join to
			' lab_results_obr_p). Observations are left-joined so that headers without live
			' observations still appear, and non-providers lose orders whose header is
			' confidential.
			If .TabReportID = 0 Then
				CrtSQL = CrtSQL & " FROM lab_nor ln "
				CrtSQL = CrtSQL & " Inner Join lab_results_obr_p lrop on (ln.order_num = lrop.ngn_order_num) "
				CrtSQL = CrtSQL & " Left Join lab_results_obx lrox ON (lrop.unique_obr_num = lrox.unique_obr_num And lrox.delete_ind <> 'Y') "
				CrtSQL = CrtSQL & " Left Join external_system ON ( ln.lab_id = external_system.external_system_id) "
				CrtSQL = CrtSQL & " Left Join provider_mstr ON (ln.ordering_provider = provider_mstr.provider_id) "
				CrtSQL = CrtSQL & " WHERE ln.person_id is not null "
				If gbUserIsProvider = False Then
					CrtSQL = CrtSQL & " AND lrop.confidential_ind <> 'Y' "
				End If
			' Mode 3 returns orders with or without results. Since lrop may be null here, the
			' ngn_order_num null check lets unmatched orders through, where a bare <> test on NULL
			' would drop them.
			ElseIf .TabReportID = 3 Then
				CrtSQL = CrtSQL & " FROM lab_nor ln "
				CrtSQL = CrtSQL & " Left Join lab_results_obr_p lrop on (ln.order_num = lrop.ngn_order_num) "
				CrtSQL = CrtSQL & " Left Join lab_results_obx lrox ON (lrop.unique_obr_num = lrox.unique_obr_num And lrox.delete_ind <> 'Y') "
				CrtSQL = CrtSQL & " Left Join external_system ON ( ln.lab_id = external_system.external_system_id) "
				CrtSQL = CrtSQL & " Left Join provider_mstr ON (ln.ordering_provider = provider_mstr.provider_id) "
				CrtSQL = CrtSQL & " WHERE ln.person_id is not null "
				If gbUserIsProvider = False Then
					CrtSQL = CrtSQL & " AND (lrop.ngn_order_num is null OR lrop.confidential_ind <> 'Y') "
				End If
			' Mode 2 returns orders with no result header at all. The subquery skips null
			' ngn_order_num because NOT IN against a list containing NULL matches no rows.
			ElseIf .TabReportID = 2 Then
				CrtSQL = CrtSQL & " FROM lab_nor ln "
				CrtSQL = CrtSQL & " Left Join external_system ON ( ln.lab_id = external_system.external_system_id) "
				CrtSQL = CrtSQL & " Left Join provider_mstr ON (ln.ordering_provider = provider_mstr.provider_id) "
				CrtSQL = CrtSQL & " WHERE ln.person_id is not null "
				CrtSQL = CrtSQL & " AND ln.order_num not in(select distinct(ngn_order_num) from lab_results_obr_p  where ngn_order_num is not null)"
			' Mode 1 returns one row per observation. If any column is flagged ConvertToNumeric,
			' lrox comes from the ConvertTextFieldToNumeric expression instead of the raw
			' lab_results_obx table, keeping the same alias so later lrox filters work unchanged.
			ElseIf .TabReportID = 1 Then
				For	Each x In .Columns
					If x.ConvertToNumeric Then SelectCalled = True
				Next 

				If SelectCalled = False Then
					CrtSQL = CrtSQL & " FROM lab_nor ln"
					CrtSQL = CrtSQL & " Inner Join lab_results_obr_p lrop on (ln.order_num = lrop.ngn_order_num) "
					' With the most-recent option, my_table keeps each person's latest
					' coll_date_time among headers that pass the confidentiality, lab-test and
					' result-description filters. Joining on person and that timestamp limits lrop
					' to the latest collection, and headers sharing that exact timestamp all pass.
					If .TabMostRecentRecords = 1 Then
						CrtSQL = CrtSQL & " Inner Join (SELECT lab_results_obr_p.person_id, MAX(coll_date_time) AS coll_date_time "
						CrtSQL = CrtSQL & " FROM lab_results_obr_p Left Join lab_results_obx ON (lab_results_obr_p.unique_obr_num = lab_results_obx.unique_obr_num )"
						CrtSQL = CrtSQL & " WHERE 1 = 1 "
						If gbUserIsProvider = False Then
							CrtSQL = CrtSQL & " AND lab_results_obr_p.confidential_ind <> 'Y' "
						End If
						' The lab-test restriction reads the temp table by name, so the LabIDTable
						' statements must already have run in the same session.
						If Len(.TabSQL) > 0 Or Len(.TabSQL_XREF) > 0 Then
							CrtSQL = CrtSQL & " AND ngn_order_num IN"
							CrtSQL = CrtSQL & " (SELECT order_num from lab_order_tests "
							CrtSQL = CrtSQL & " WHERE  test_code_id  IN ( SELECT ng_labtest_key from " & LabIDTmpTbl & " )"
							CrtSQL = CrtSQL & ")"
						End If
						' Each filtered result_desc of the four groups adds an OR term, with
						' single quotes doubled for SQL literals. Mid(Desc_SQL, 5) drops the
						' leading four-character " OR ", so " OR lab_results_obx.result_desc = 'K'
						' OR ..." becomes "lab_results_obx.result_desc = 'K' OR ...".
						If .Columns("result_desc").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc").FieldValue, "'", "''") & "'"
						End If
						If .Columns("result_desc1").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc1").FieldValue, "'", "''") & "'"
						End If
						If .Columns("result_desc2").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc2").FieldValue, "'", "''") & "'"
						End If
						If .Columns("result_desc3").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc3").FieldValue, "'", "''") & "'"
						End If
						If Len(Desc_SQL) > 0 Then
							CrtSQL = CrtSQL & " AND (" & Mid(Desc_SQL, 5) & ")"
						End If

						' Grouping by person alone takes one latest date across all matching
						' tests, not one per test.
						CrtSQL = CrtSQL & " GROUP BY lab_results_obr_p.person_id) as my_table"
						CrtSQL = CrtSQL & " ON (lrop.person_id = my_table.person_id and lrop.coll_date_time = my_table.coll_date_time)"
						CrtSQL = CrtSQL & " Inner Join lab_results_obx lrox ON (lrop.unique_obr_num = lrox.unique_obr_num And lrox.delete_ind <> 'Y') "
					Else
						' Without the most-recent option, every non-deleted observation of each
						' matched header is returned.
						CrtSQL = CrtSQL & " Inner Join lab_results_obx lrox ON (lrop.unique_obr_num = lrox.unique_obr_num And lrox.delete_ind <> 'Y') "
					End If

				Else
					' This numeric branch mirrors the one above, and only the lrox source differs.
					' Its join comes after the optional my_table join.
					CrtSQL = CrtSQL & " FROM lab_nor ln"
					CrtSQL = CrtSQL & " Inner Join lab_results_obr_p lrop on (ln.order_num = lrop.ngn_order_num) "
					If .TabMostRecentRecords = 1 Then
						CrtSQL = CrtSQL & " Inner Join (SELECT lab_results_obr_p.person_id, MAX(coll_date_time) AS coll_date_time "
						CrtSQL = CrtSQL & " FROM lab_results_obr_p Left Join lab_results_obx ON (lab_results_obr_p.unique_obr_num = lab_results_obx.unique_obr_num )"
						CrtSQL = CrtSQL & " WHERE 1 = 1 "
						If gbUserIsProvider = False Then
							CrtSQL = CrtSQL & " AND lab_results_obr_p.confidential_ind <> 'Y' "
						End If
						If Len(.TabSQL) > 0 Or Len(.TabSQL_XREF) > 0 Then
							CrtSQL = CrtSQL & " AND ngn_order_num IN"
							CrtSQL = CrtSQL & " (SELECT order_num from lab_order_tests "
							CrtSQL = CrtSQL & " WHERE test_code_id  IN ( SELECT ng_labtest_key from " & LabIDTmpTbl & " )"
							CrtSQL = CrtSQL & ")"
						End If
						If .Columns("result_desc").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc").FieldValue, "'", "''") & "'"
						End If
						If .Columns("result_desc1").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc1").FieldValue, "'", "''") & "'"
						End If
						If .Columns("result_desc2").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc2").FieldValue, "'", "''") & "'"
						End If
						If .Columns("result_desc3").FieldFilter_Renamed > 0 Then
							Desc_SQL = Desc_SQL & " OR lab_results_obx.result_desc = '" & Replace(.Columns("result_desc3").FieldValue, "'", "''") & "'"
						End If
						If Len(Desc_SQL) > 0 Then
							CrtSQL = CrtSQL & " AND (" & Mid(Desc_SQL, 5) & ")"
						End If
						CrtSQL = CrtSQL & " GROUP BY lab_results_obr_p.person_id) as my_table"
						CrtSQL = CrtSQL & " ON (lrop.person_id = my_table.person_id and lrop.coll_date_time = my_table.coll_date_time)"
					End If
					' The returned text is used directly as a table source aliased lrox, so it
					' must expose unique_obr_num and delete_ind for this ON clause.
					CrtSQL = CrtSQL & " Inner Join " & ConvertTextFieldToNumeric("lab_results_obx", "observ_value", Nothing) & " lrox ON (lrop.unique_obr_num = lrox.unique_obr_num And lrox.delete_ind <> 'Y')"
				End If
				' From here on, both lrox sources share the same joins and WHERE clause.
				CrtSQL = CrtSQL & " Left Join external_system ON ( ln.lab_id = external_system.external_system_id) "
				CrtSQL = CrtSQL & " Left Join provider_mstr ON (ln.ordering_provider = provider_mstr.provider_id) "
				CrtSQL = CrtSQL & " WHERE ln.person_id is not null "
				If gbUserIsProvider = False Then
					CrtSQL = CrtSQL & " AND lrop.confidential_ind <> 'Y' "
				End If
				' Result filters form up to four groups (no suffix, 1, 2, 3): terms inside a group
				' are ANDed, groups are ORed, and the whole set sits inside " AND ((" ... ")". For
				' example, group 0 with result_desc 'GLU' and a value filter, plus group 2 with
				' only abnorm_flags, yields " AND (( lrox.result_desc = 'GLU' AND <value test>) OR
				' ( lrox.<flag test>))".
				If .Columns("result_desc").FieldFilter_Renamed > 0 Or _
					(.Columns("observ_value").FieldFilter_Renamed > 0 And _
					.Columns("observ_value").SQLWhere().Length > 0) Or _
					.Columns("abnorm_flags").FieldFilter_Renamed > 0 Then
					CrtSQL = CrtSQL & " AND (("
					' OuterOpened records that a group wrote the outer parenthesis, which the
					' closing test after group 3 relies on.
					OuterOpened = True
					If .Columns("result_desc").FieldFilter_Renamed > 0 Then
						' Group 0 takes the column name from the column object, while groups 1 to
						' 3 write lrox.result_desc literally. The observ_value SQLWhere text is
						' appended as is, whereas abnorm_flags gets an lrox. prefix.
						CrtSQL = CrtSQL & " lrox." & .Columns("result_desc").ColumnName & " = '" & Replace(.Columns("result_desc").FieldValue, "'", "''") & "'"
						' A joining AND is written only when another term of the same group
						' follows, so no AND is left dangling.
						If .Columns("observ_value").FieldFilter_Renamed > 0 Or _
							.Columns("abnorm_flags").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("observ_value").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & .Columns("observ_value").SQLWhere
						If .Columns("abnorm_flags").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("abnorm_flags").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox." & .Columns("abnorm_flags").SQLWhere
					End If
					CrtSQL = CrtSQL & ")"
					' LabSQLEntry's text lands right after the closing parenthesis of the group
					' picked by LabEntryIndex, before the next group or the outer close.
					If .EntrySelected And .LabEntryIndex = 0 Then
						CrtSQL = CrtSQL & LabSQLEntry("")
					End If
				End If
				If .Columns("result_desc1").FieldFilter_Renamed > 0 Or _
					(.Columns("observ_value1").FieldFilter_Renamed > 0 And _
					.Columns("observ_value1").SQLWhere().Length > 0) Or _
					.Columns("abnorm_flags1").FieldFilter_Renamed > 0 Then
					' A later group starts with OR when any earlier group has a filter. Otherwise
					' it begins the clause with AND and opens the outer parenthesis.
					If .Columns("result_desc").FieldFilter_Renamed > 0 Or _
						.Columns("observ_value").FieldFilter_Renamed > 0 Or _
						.Columns("abnorm_flags").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " OR ("
					Else
						CrtSQL = CrtSQL & " AND (("
						OuterOpened = True
					End If
					If .Columns("result_desc1").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox.result_desc = '" & Replace(.Columns("result_desc1").FieldValue, "'", "''") & "'"
						If .Columns("observ_value1").FieldFilter_Renamed > 0 Or _
							.Columns("abnorm_flags1").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("observ_value1").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & .Columns("observ_value1").SQLWhere
						If .Columns("abnorm_flags1").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("abnorm_flags1").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox." & .Columns("abnorm_flags1").SQLWhere
					End If
					CrtSQL = CrtSQL & ")"
					If .EntrySelected And .LabEntryIndex = 1 Then
						CrtSQL = CrtSQL & LabSQLEntry("")
					End If
				End If
				If .Columns("result_desc2").FieldFilter_Renamed > 0 Or _
					(.Columns("observ_value2").FieldFilter_Renamed > 0 And _
					.Columns("observ_value2").SQLWhere().Length > 0) Or _
					.Columns("abnorm_flags2").FieldFilter_Renamed > 0 Then
					' Group 2 uses the same rule as group 1, extended to the six filters of groups
					' 0 and 1.
					If .Columns("result_desc").FieldFilter_Renamed > 0 Or _
						.Columns("observ_value").FieldFilter_Renamed > 0 Or _
						.Columns("abnorm_flags").FieldFilter_Renamed > 0 Or _
						.Columns("result_desc1").FieldFilter_Renamed > 0 Or _
						.Columns("observ_value1").FieldFilter_Renamed > 0 Or _
						.Columns("abnorm_flags1").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " OR ("
					Else
						CrtSQL = CrtSQL & " AND (("
						OuterOpened = True
					End If
					If .Columns("result_desc2").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox.result_desc = '" & Replace(.Columns("result_desc2").FieldValue, "'", "''") & "'"
						If .Columns("observ_value2").FieldFilter_Renamed > 0 Or _
							.Columns("abnorm_flags2").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("observ_value2").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & .Columns("observ_value2").SQLWhere
						If .Columns("abnorm_flags2").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("abnorm_flags2").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox." & .Columns("abnorm_flags2").SQLWhere
					End If
					CrtSQL = CrtSQL & ")"
					If .EntrySelected And .LabEntryIndex = 2 Then
						CrtSQL = CrtSQL & LabSQLEntry("")
					End If
				End If
				If .Columns("result_desc3").FieldFilter_Renamed > 0 Or _
					(.Columns("observ_value3").FieldFilter_Renamed > 0 And _
					.Columns("observ_value3").SQLWhere().Length > 0) Or _
					.Columns("abnorm_flags3").FieldFilter_Renamed > 0 Then
					' Group 3 checks all nine filters of the earlier groups before choosing OR or
					' opening the outer parenthesis.
					If .Columns("result_desc").FieldFilter_Renamed > 0 Or _
						.Columns("observ_value").FieldFilter_Renamed > 0 Or _
						.Columns("abnorm_flags").FieldFilter_Renamed > 0 Or _
						.Columns("result_desc1").FieldFilter_Renamed > 0 Or _
						.Columns("observ_value1").FieldFilter_Renamed > 0 Or _
						.Columns("abnorm_flags1").FieldFilter_Renamed > 0 Or _
						.Columns("result_desc2").FieldFilter_Renamed > 0 Or _
						.Columns("observ_value2").FieldFilter_Renamed > 0 Or _
						.Columns("abnorm_flags2").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " OR ("
					Else
						CrtSQL = CrtSQL & " AND (("
						OuterOpened = True
					End If
					If .Columns("result_desc3").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox.result_desc = '" & Replace(.Columns("result_desc3").FieldValue, "'", "''") & "'"
						If .Columns("observ_value3").FieldFilter_Renamed > 0 Or _
							.Columns("abnorm_flags3").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("observ_value3").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & .Columns("observ_value3").SQLWhere
						If .Columns("abnorm_flags3").FieldFilter_Renamed > 0 Then
							CrtSQL = CrtSQL & " AND "
						End If
					End If
					If .Columns("abnorm_flags3").FieldFilter_Renamed > 0 Then
						CrtSQL = CrtSQL & " lrox." & .Columns("abnorm_flags3").SQLWhere
					End If
					CrtSQL = CrtSQL & ")"
					If .EntrySelected And .LabEntryIndex = 3 Then
						CrtSQL = CrtSQL & LabSQLEntry("")
					End If
				End If
				' This test must cover every group that can open the outer parenthesis. Otherwise
				' the outer parenthesis opened by " AND ((" is left unclosed or closed twice.
				If .Columns("result_desc").FieldFilter_Renamed > 0 Or _
					(.Columns("observ_value").FieldFilter_Renamed > 0 And _
					.Columns("observ_value").SQLWhere().Length > 0) Or _
					.Columns("abnorm_flags").FieldFilter_Renamed > 0 Or OuterOpened Then
					CrtSQL = CrtSQL & ")"
				End If
			End If
			' From here on, the filters apply to all modes. OrderTypeSelect Laboratory gives 'L',
			' and any other value gives 'R'.
			CrtSQL = CrtSQL & " AND ln.order_type = '" & IIf(.OrderTypeSelect = ZALRONIXTab.OrderType.Laboratory, "L", "R") & "'"
			' PracticesList is concatenated unchanged, unlike the enterprise ID below whose quotes
			' are doubled.
			CrtSQL = CrtSQL & " AND ln.practice_id in (" & PracticesList & ")"
			CrtSQL = CrtSQL & " AND ln.enterprise_id = '" & Replace(gcReport.EnterpriceID, "'", "''") & "'"

			CrtSQL = CrtSQL & " AND ln.delete_ind <> 'Y' "

			' A dirty Providers tab limits rows to encounters returned by ProviderSQLGlobal, which
			' must yield a single column comparable to enc_id.
			If gcReport.Tabs("Providers").Dirty Then
				CrtSQL = CrtSQL & " AND ln.enc_id IN (" & ProviderSQLGlobal() & ")"
			End If

			' The collection date is filtered on ln.create_timestamp, the column shown as
			' coll_date_time. A plain text Replace turns every "coll_date_time" and "lrop" in the
			' column's SQLWhere into "create_timestamp" and "ln", so lrop.coll_date_time becomes
			' ln.create_timestamp.
			If .Columns("coll_date_time").FieldFilterDate_Renamed > 0 Then
				CrtSQL = CrtSQL & " AND " & Replace(Replace(.Columns("coll_date_time").SQLWhere(), "coll_date_time", "create_timestamp"), "lrop", "ln")
			End If

			' A FieldValue of 1 excludes cancelled orders under both spellings. Rows whose
			' ngn_status is NULL also fail these <> tests and are dropped.
			If .Columns("ngn_status").FieldValue = 1 Then
				CrtSQL = CrtSQL & " AND (ln.ngn_status <> 'Canceled' AND ln.ngn_status <> 'Cancelled') "
			End If

			'US 1750 JIRA NGPROD-920 -  test_status  Search on EHR Reporting
			If .Columns("test_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter Then
				' Only the Equals and NotEquals filters on test_status are applied, and any other
				' filter kind adds nothing.
				CrtSQL += " AND ln.test_status = '" & Replace(.Columns("test_status").FieldValue, "'", "''") & "'"
			ElseIf .Columns("test_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.NotEquals_Filter Then
				CrtSQL += " AND ln.test_status <> '" & Replace(.Columns("test_status").FieldValue, "'", "''") & "'"
			End If


			If .Columns("obs_date_time").FieldFilterDate_Renamed > 0 Then
				'Here we need to replace the table lrop with the table lrox in the sql.
				'The obs_date_time will have slightly different results then it would for the enc and acctnt
				'tables, but when combined with criteria against result_desc and/or observ_value,
				'using this tagged date will help groups correlate the records returned together.
				CrtSQL = CrtSQL & " AND " & Replace(.Columns("obs_date_time").SQLWhere(), "lrop", "lrox")
			End If


			'StartCR9628vb
			If Len(.Columns(("ordering_provider")).SQL) > 0 Then
				' The column's SQL is wrapped as the derived table thistable and must return a
				' prov_id column for ordering_provider to be matched against.
				CrtSQL = CrtSQL & " AND ln.ordering_provider in (select prov_id from( " & .Columns("ordering_provider").SQL & ") thistable)"
			End If

			If Len(.Columns(("lab_id")).SQL) > 0 Then
				' The performing lab uses the same pattern, keyed on external_system_id.
				CrtSQL = CrtSQL & " AND ln.lab_id in (select external_system_id from( " & .Columns("lab_id").SQL & ") thistable)"
			End If
			'EndCR9628vb

			'US 7081
			'needed to add ordered_elsewhere_ind field to Lab Tab
			If .Columns("ordered_elsewhere_ind").FieldFilter_Renamed > 0 Then
				' Any filter kind set on ordered_elsewhere_ind produces an equality test.
				CrtSQL = CrtSQL & " AND ln.ordered_elsewhere_ind = '" & Replace(.Columns("ordered_elsewhere_ind").FieldValue, "'", "''") & "'"
			End If
		End With


' Reached both normally and after an error, so on failure the caller receives the partial SQL
' built before the failing step.
PROC_EXIT:
		LabSQL = CrtSQL
		Exit Function

PROC_ERR:
		' Err.Source names this routine for the error log, and control then resumes at PROC_EXIT.
		Err.Source = "modPatient.LabSQL"
		WriteErrorLog(Err, "")
		Resume PROC_EXIT
	End Function

	''' <summary>
	''' Produces, without executing them, the two statements that fill the lab-test key table read
	''' by LabSQL: a create statement for the current database type and an INSERT that selects test
	''' keys.
	''' </summary>
	Private Sub LabIDTable(ByVal LabIDTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
		'this function creates a temporary table  for Lab IDs
		'Parameters: lab id descriptive value, string to return table creation sql,
		'            string to return insert into table sql
		Dim var_temp1 As String = ""

		On Error GoTo PROC_ERR

		' Both outputs are cleared first, so an early error or a database type other than SQL
		' Server and Oracle leaves them empty instead of holding the caller's earlier text.
		CreateTableSQL = vbNullString
		InsertIntoSQL = vbNullString

		If geDBType = GalraNo.Data.DatabaseType.SQLServer Then
			var_temp1 = "create table " & LabIDTmpTbl & " ( ng_labtest_key varchar(20) null )"
		ElseIf geDBType = GalraNo.Data.DatabaseType.Oracle Then
			' On Oracle, "on commit preserve rows" keeps inserted keys across commits for the rest
			' of the session. The trailing semicolon is part of the returned text.
			var_temp1 = "Create GLOBAL TEMPORARY TABLE " & LabIDTmpTbl & " ( ng_labtest_key varchar2(20) null )"
			var_temp1 = var_temp1 & " on commit preserve rows;"
		End If

		CreateTableSQL = var_temp1

		var_temp1 = vbNullString

		var_temp1 = "INSERT into " & LabIDTmpTbl

		' Length above 1 treats a one-character tab SQL as absent. UNION matches columns by
		' position, so labtest_key from the cross-reference SQL lands in ng_labtest_key, and
		' duplicate keys are removed.
		If Len(gcReport.Tabs("Laboratory").TabSQL) > 1 Then
			var_temp1 = var_temp1 & " select ng_labtest_key from (" & gcReport.Tabs("Laboratory").TabSQL & ") thisTable"
		End If

		If Len(gcReport.Tabs("Laboratory").TabSQL) > 1 And Len(gcReport.Tabs("Laboratory").TabSQL_XREF) > 1 Then
			var_temp1 = var_temp1 & " UNION "
		End If

		If Len(gcReport.Tabs("Laboratory").TabSQL_XREF) > 1 Then
			var_temp1 = var_temp1 & " SELECT labtest_key from (" & gcReport.Tabs("Laboratory").TabSQL_XREF & ") xrefTable"
		End If

		' With neither source present, InsertIntoSQL holds only "INSERT into" and the table name.
		InsertIntoSQL = var_temp1
PROC_EXIT:
		Exit Sub

PROC_ERR:
		Err.Source = "modPatient.LabIDTable"
		WriteErrorLog(Err, "")
		Resume PROC_EXIT
	End Sub
	''' <summary>
	''' Follows the same pattern as LabIDTable for allergens, building a three-column table filled
	''' by INSERT followed directly by the Allergy tab's SQL. That SQL must therefore be a SELECT
	''' yielding allergy_id, allergy_type_id and description in that order.
	''' </summary>
	Private Sub AllergyIDTable(ByVal AllergyIDTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
		'this function creates a temporary table  for Allergen IDs
		'Parameters: allergy id table name, string to return table creation sql,
		'            string to return insert into table sql
		Dim var_temp1 As String = ""

		On Error GoTo PROC_ERR

		CreateTableSQL = vbNullString
		InsertIntoSQL = vbNullString

		If geDBType = GalraNo.Data.DatabaseType.SQLServer Then
			var_temp1 = "create table " & AllergyIDTmpTbl & " ( allergy_id varchar(12) null, allergy_type_id int null,description varchar(100) null )"
		ElseIf geDBType = GalraNo.Data.DatabaseType.Oracle Then
			var_temp1 = "Create GLOBAL TEMPORARY TABLE " & AllergyIDTmpTbl & " ( allergy_id varchar2(12) null, allergy_type_id long null,description varchar2(100) null )"
			' On Oracle, rows are again kept across commits until the session ends.
			var_temp1 = var_temp1 & " on commit preserve rows;"
		End If

		CreateTableSQL = var_temp1

		var_temp1 = vbNullString

		' There is no length check here, so an empty Allergy TabSQL leaves just the INSERT and the
		' table name.
		var_temp1 = "INSERT into " & AllergyIDTmpTbl & " " & gcReport.Tabs("Allergy").TabSQL

		InsertIntoSQL = var_temp1

PROC_EXIT:
		Exit Sub

PROC_ERR:
		Err.Source = "modPatient.AllergyIDTable"
		WriteErrorLog(Err, "")
		Resume PROC_EXIT
	End Sub

End Module
