' Fills a list control with the distinct values a report filter temp table holds, turning stored
' ids into readable rows by joining each id column to its master or lookup table. The single
' method branches on a numeric filter type. Most branches fill the shared MITAREXTransType query
' object with Trans, Table, Columns, Where and OrderBy pieces. They hand it and the list to
' mcODBC.DBTransMulti and pass the return code to mcMisc.Process. Many branches then call
' MMCheckListForHiddenEntries on the same list. Runtime errors in any branch go to one handler
' that reports them and exits.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Shared.Licensing


Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' sName is spliced into the SQL text as both a table name and a column qualifier, so it must
	''' be a usable table identifier. yType picks the branch. cListBox is late bound, because the
	''' parameter is typed Object with Option Strict Off. sFilterName is read only by the exception
	''' branches 31 and 32. None of the ByRef parameters is assigned here. A yType with no matching
	''' Case loads nothing and returns without error.
	''' </summary>
	Private Sub MMRptTempTableLoadListing(ByRef sName As String, ByRef yType As Byte, ByRef cListBox As Object, ByRef sFilterName As String)

		' One query object serves whichever branch runs. Each branch calls Init before it sets any
		' piece, so nothing from an earlier use carries into the query text.
		Dim rsTemp As New MITAREXTransType
		' nCol and nRecCnt are passed by reference to the load calls. Only branch 25 reads nRecCnt
		' back, as the number of rows it loaded into aLoad.
		Dim nRecCnt As Integer
		Dim nCol As Short
		Dim iReturn As Short
        ' vResult receives whatever mcMisc.Process returns for the load's return code, but no
        ' branch reads it afterwards. Load failures that come back as codes therefore do not
        ' change the flow of this method.
        Dim vResult As Short
		Dim nLoop As Integer
        Dim sSQL As String
		
		
		' Only branch 25 uses this array. DBLoadArray sizes and fills it, and the loop later reads
		' it as aLoad(column, row) with both indexes starting at 1.
		Dim aLoad(,) As String = Nothing ''UPGRADE_WARNING: Dimension of previous array is unknown.

		' Any runtime error raised while a query is built or loaded jumps to ErrHandler. From
		' there the method reports the error and leaves through ExitSub, so a failed branch never
		' falls through into another branch.
		On Error GoTo ErrHandler
		
		' The numbers are filter type codes, and several codes share one branch where the lookup
		' is the same. Adding a type means adding a Case here. An unmatched code is ignored
		' silently.
		Select Case yType
			' Provider list: the temp table's provider_id is joined to provider_mstr to get the
			' name parts and the national provider id. Rows with other_tab_ind set to 'Y' are left
			' out here, unlike the otherwise similar branch for 65 and 98.
			Case 2 'Provider Name
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", provider_mstr PM "
                rsTemp.Columns = sName & ".provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name, PM.national_provider_id"
                rsTemp.Where = "Where " & sName & ".provider_id = PM.provider_id AND " & sName & ".other_tab_ind <> 'Y'"
                rsTemp.OrderBy = "order by PM.last_name"
                ' Column 2 is tagged with the Name format here. Every provider, library and
                ' master-list branch tags the same index, so these lists share one column shape.
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
				Call MMCheckListForHiddenEntries(cListBox)
			' This is the same provider join as type 2, but it keeps only rows where
			' provider_type_referring_ind is 'Y'. It has no other_tab_ind test and no
			' national_provider_id column.
			Case 18 'Referring Physician
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", provider_mstr PM"
                rsTemp.Columns = sName & ".provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
                rsTemp.Where = "Where " & sName & ".provider_id = PM.provider_id and provider_type_referring_ind = 'Y'"
                rsTemp.OrderBy = "order by PM.last_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
				Call MMCheckListForHiddenEntries(cListBox)
            ' Providers are joined with no extra filter, so every provider id in the temp table
            ' that exists in provider_mstr is listed.
            Case 65, 98 ' Resource Assignment
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", provider_mstr PM"
                rsTemp.Columns = sName & ".provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
                rsTemp.Where = "Where " & sName & ".provider_id = PM.provider_id "
                rsTemp.OrderBy = "order by PM.last_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' This provider list is narrowed to providers tied to the current practice through
            ' provider_practice_mstr, and providers whose delete_ind is 'Y' are dropped. The
            ' practice id comes from gcMisc here, while most other branches use mcMisc.
            Case 114, 115

                With rsTemp
                    .Init()
                    .Trans = "select"

                    .Table = sName & ", provider_mstr pm, provider_practice_mstr ppm"
                    .Columns = sName & ".provider_id, pm.delete_ind, pm.last_name, pm.first_name, pm.middle_name"
                    .Where = "where " & sName & ".provider_id = pm.provider_id AND pm.provider_id = ppm.provider_id AND ppm.practice_id = '" & gcMisc.PracticeID & "' and (pm.delete_ind is null or pm.delete_ind <> 'Y')"

                    ' When the practice preference returns a value, the provider's specialty code
                    ' must also appear in that audit library's detail rows. When it returns
                    ' Nothing, no specialty filter is added. The preference is read twice: once to
                    ' test it and once to splice it in.
                    If Not gcODBC.GetPracticePref(PreferenceKeyID.PrefPQRSSpecialtyLibraryID, False) = Nothing Then
                        .Where = .Where & " AND " & "ppm.specialty_code IN (select parm_value from ac_audit_lib_detail where ac_audit_lib_id = '" & gcODBC.GetPracticePref(PreferenceKeyID.PrefPQRSSpecialtyLibraryID, False) & "')"
                    End If
                    .OrderBy = "order by pm.last_name"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Master-list pattern: the temp table column holds an mstr_lists item id, joined to
            ' get mstr_list_item_desc for display. Branches 43, 44, 62, 63, 41, 42, 74, 75, 107
            ' and 108 repeat this pattern, each on a different subgrouping column.
            Case 67
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    ' delete_ind is left unqualified, so it resolves to whichever joined table has
                    ' that column.
                    .Columns = sName & ".mrkt_plan, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".mrkt_plan = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 43
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".provider_subgrouping1, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".provider_subgrouping1 = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    ' Same master-list lookup as above, applied to the provider_subgrouping1
                    ' column.
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 44
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".provider_subgrouping2, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".provider_subgrouping2 = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 62
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".payer_subgrouping1, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".payer_subgrouping1 = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 63
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".payer_subgrouping2, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".payer_subgrouping2 = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)

            ' Financial class list. The first SELECT lists real class ids joined to mstr_lists.
            ' The UNION, appended to the Where text, adds one more row for temp rows whose
            ' fin_class_id is the literal id or blank/null. That row's label comes from the
            ' current enterprise's self_pay_description.
            Case 7, 96 'Payment Class Code
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml"
                rsTemp.Columns = sName & ".fin_class_id, delete_ind, ml.mstr_list_item_desc"
                ' The first half drops rows that match the literal id or are blank/null, so such
                ' rows can appear only once, through the UNION half. The blank/null test text is
                ' built by mcODBC rather than written out here.
                rsTemp.Where = "Where " & sName & ".fin_class_id = mstr_list_item_id and ((" & sName & ".fin_class_id <> '00000000-0000-0000-0000-000000000000') and " & mcODBC.GetDBIsNotBlankOrNull(sName & ".fin_class_id") & ") "
                rsTemp.Where = rsTemp.Where & " UNION "
                ' The UNION row supplies the literal id, an empty delete_ind and the description.
                ' That matches the first SELECT's three columns, as a UNION requires. Because
                ' UNION removes duplicate rows, many matching temp rows collapse into a single
                ' entry.
                rsTemp.Where = rsTemp.Where & "select '00000000-0000-0000-0000-000000000000', '', self_pay_description from enterprise_prefs e, " & sName & " where ((" & sName & ".fin_class_id = '00000000-0000-0000-0000-000000000000') or " & mcODBC.GetDBIsBlankOrNull(sName & ".fin_class_id") & ") and e.enterprise_id = '" & mcMisc.EnterpriseID & "'"
                ' The order uses the column position, 3 (the description), rather than a name,
                ' because a name from one half of the UNION cannot be relied on for the combined
                ' result.
                rsTemp.OrderBy = "order by 3"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Practice list: practice_id is joined to practice for the practice name, in
            ' alphabetical order.
            Case 6 'Practice
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", practice pm"
                rsTemp.Columns = sName & ".practice_id, pm.delete_ind, pm.practice_name"
                rsTemp.Where = "Where " & sName & ".practice_id = pm.practice_id "
                rsTemp.OrderBy = "order by pm.practice_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)

            ' Patient type ids are master-list items resolved to their descriptions.
            Case 8 'Patient Type
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml"
                rsTemp.Columns = sName & ".pat_type_id, delete_ind, " & "ml.mstr_list_item_desc"
                rsTemp.Where = "Where " & sName & ".pat_type_id = " & "mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Four transaction-code filter types share this lookup of tran_code_mstr descriptions.
            Case 11, 15, 16, 17 'Transaction Code
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", tran_code_mstr tcm"
                rsTemp.Columns = sName & ".tran_code_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".tran_code_id = tcm.tran_code_id "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Location list in two halves joined by UNION. The first half takes locations the
            ' current user has in user_location_preferences for this practice, marked '(P)' and
            ' carrying the user's seq_nbr. The second half takes the practice's other locations,
            ' marked '.' with a fixed seq_nbr of 9999.
            Case 12 'Default Location
                With rsTemp
                    .Init()
                    .Trans = "Select"
                    .Table = sName & ", location_mstr lm, practice_location_xref pl, user_location_preferences ulp "
                    ' Columns 4 and 5 exist so both halves of the UNION have the same shape. The
                    ' seq_nbr column drives the sort order, and the marker shows the user which
                    ' entries are preferences.
                    .Columns = sName & ".location_id, lm.delete_ind, lm.location_name, ulp.seq_nbr, '(P)' "
                    ' The NOT IN subquery keeps each location out of the second half once it
                    ' appears in the user's active preferences, so no location is listed twice.
                    ' Preferences whose delete_ind is 'Y' do not count, so those locations fall
                    ' back into the second half.
                    .Where = "Where " & sName & ".location_id = lm.location_id and lm.location_id = pl.location_id and pl.practice_id = '" & mcMisc.PracticeID & "' AND " & sName & ".other_tab_ind <> 'Y' and pl.location_id = ulp.location_id and ulp.user_id = " & mcMisc.User & " and (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') and pl.practice_id = ulp.practice_id " & "UNION Select " & sName & ".location_id, l.delete_ind, l.location_name, 9999, '.' from " & sName & ", location_mstr l, practice_location_xref pl Where " & sName & ".location_id = l.location_id and pl.practice_id = '" & mcMisc.PracticeID & "' and pl.location_id = l.location_id and l.location_id not in (select location_id from user_location_preferences ulp where ulp.practice_id = '" & mcMisc.PracticeID & "' and (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') and ulp.user_id = " & mcMisc.User & ")"

                    ' Example: preferences with seq 1 "North" and seq 2 "Annex", plus a plain
                    ' location "Central" at 9999. The list shows North, Annex, Central.
                    ' Preferences come first in the user's order, then the rest by name.
                    .OrderBy = "order by seq_nbr, location_name"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
	' Master-list lookup for location_subgrouping1.
	Case 41
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".location_subgrouping1, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".location_subgrouping1 = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 42
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".location_subgrouping2, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".location_subgrouping2 = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Master-list lookup for reason_code_subgrouping1_id.
            Case 74
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".reason_code_subgrouping1_id, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".reason_code_subgrouping1_id = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 75
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".reason_code_subgrouping2_id, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".reason_code_subgrouping2_id = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Payer list for five filter types. Payer ids are joined to payer_mstr for the name
            ' and address parts, and rows with other_tab_ind set to 'Y' are left out.
            Case 13, 28, 30, 92, 93 'Payer
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", payer_mstr pm"
                rsTemp.Columns = sName & ".payer_id, delete_ind, payer_name, address_line_1,address_line_2,city,state,zip,country_id"
                rsTemp.Where = "Where " & sName & ".payer_id = pm.payer_id AND " & sName & ".other_tab_ind <> 'Y' "
                rsTemp.OrderBy = "order by payer_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                ' Column 4 gets the Payer format, so the address columns that follow payer_name
                ' are handled differently from the plain Name column.
                rsTemp.FormatCol(4) = TransTypeFormat.Payer
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' This is the same payer query without the other_tab_ind restriction, so rows marked
            ' 'Y' are listed too.
            Case 89, 97 'Payer (do not check for hidden)
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", payer_mstr pm"
                rsTemp.Columns = sName & ".payer_id, delete_ind, payer_name, address_line_1,address_line_2,city,state,zip,country_id"
                rsTemp.Where = "Where " & sName & ".payer_id = pm.payer_id "
                rsTemp.OrderBy = "order by payer_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                rsTemp.FormatCol(4) = TransTypeFormat.Payer
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)

            ' Library-based lists: the temp library_id is joined to library_mstr and limited by
            ' library_type. Branches 113, 52, 53, 73, 54, 19, 46, 47 and 51 differ only in the
            ' type code they pass.
            Case 14 'Statement Insert
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'SI' "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 113 'Packet Template
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'PT' "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 52 'Claim Locator Characteristics
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'CE' "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 53 'Claim Locator Smart Start
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'SU' "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 73 'Claim Locator Report Parameters
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'RP' "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' The library type 'CP' selects the claim processing priority libraries.
            Case 54 'Claim Processing Priority (Claim Suppression)
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", library_mstr lm"
                    .Columns = sName & ".library_id, delete_ind, description"
                    .Where = "WHERE " & sName & ".library_id = lm.library_id and lm.library_type = 'CP' "
                    .OrderBy = "ORDER BY description"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Allergy types are listed by id and description only. This branch selects no
            ' delete_ind column and, unlike its library neighbours, does not call
            ' MMCheckListForHiddenEntries afterwards.
            Case 55 ' Patient Allergy Type
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", allergy_type_mstr at"
                    .Columns = sName & ".allergy_type_id, " & "description "
                    .Where = "WHERE " & sName & ".allergy_type_id = " & "at.allergy_type_id "
                    .OrderBy = "ORDER BY at.description"
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 19 'Denial Code
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'DG'"
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 46 'Reason Code
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'RC'"
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 47 'Product Service ID Qualifier
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".library_id = lm.library_id and lm.library_type = 'PS'"
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 51 'Tran Set Class Code
                rsTemp.Init()
                rsTemp.Trans = "SELECT"
                rsTemp.Table = sName & ", library_mstr lm"
                rsTemp.Columns = sName & ".library_id, delete_ind, description"
                rsTemp.Where = "WHERE " & sName & ".library_id = lm.library_id and lm.library_type = 'TS'"
                rsTemp.OrderBy = "ORDER BY description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Contract list: contract_id is joined to contract_mstr descriptions for filter types
            ' 20 and 33.
            Case 20, 33 'Contract Code
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", contract_mstr cm "
                rsTemp.Columns = sName & ".contract_id, delete_ind, description"
                rsTemp.Where = "Where " & sName & ".contract_id = cm.contract_id "
                rsTemp.OrderBy = "order by description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Resources, events and categories are limited to rows belonging to the current
            ' practice. These three branches select no delete_ind and skip the hidden-entry check.
            Case 3 'Resource
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", resources res"
                rsTemp.Columns = sName & ".resource_id, res.description, res.resource_type"
                rsTemp.Where = "Where " & sName & ".resource_id = res.resource_id and res.practice_id = '" & mcMisc.PracticeID & "'"
                rsTemp.OrderBy = "order by res.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Event list: each event carries its short name and duration beside its name.
            Case 4 'Event
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", events ev"
                rsTemp.Columns = sName & ".event_id, ev.event, ev.event_short, ev.duration"
                rsTemp.Where = "Where " & sName & ".event_id = ev.event_id and ev.practice_id = '" & mcMisc.PracticeID & "'"
                rsTemp.OrderBy = "order by ev.event"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 5 'Category
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", categories c"
                rsTemp.Columns = sName & ".category_id, c.category"
                rsTemp.Where = "Where " & sName & ".category_id = c.category_id and c.practice_id = '" & mcMisc.PracticeID & "'"
                rsTemp.OrderBy = "order by c.category"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' PCP names are stored as text, so this branch matches them to
            ' provider_mstr.description through a LEFT JOIN. Names with no matching provider are
            ' still listed, with a null delete_ind. No Where piece is set, so every temp row
            ' counts.
            Case 21 'PCP Name
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & " s LEFT JOIN provider_mstr pm ON(s.primary_phys_name = pm.description)"
                ' The name serves as both the key column (aliased pcp) and the display column. The
                ' two empty literals keep the column count the same as the other name lists that
                ' use the Name format.
                rsTemp.Columns = "primary_phys_name as pcp, delete_ind, primary_phys_name, '', ''"
                rsTemp.OrderBy = "order by primary_phys_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Recall plans are shown with their practice name. When not in silent mode, the extra
            ' joins limit them to practices in the current user's security groups.
            Case 22 'Recall Plan
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Columns = sName & ".recall_plan_id, pr.delete_ind, pr.description, p.practice_name"
                ' Add user_group_xref and security_groups to restrict recall plans to practices the user has access to.  Note, practice_id is constrained on recall plan join.  The specified
                ' user will only see recall plans for the base practice.  This prevents duplicates - 1 for every practice in security_groups - because user_group_xref.user_id = :mcmisc.user and
                ' security_groups.practice_id = recall_plan.practice_id.
                If Not gcMisc.SilentMode Then
                    rsTemp.Table = sName & ", recall_plan_mstr pr, user_group_xref ugx, security_groups sg, practice p "
                    rsTemp.Where = "Where " & sName & ".recall_plan_id = pr.recall_plan_id and pr.practice_id = sg.practice_id and ugx.user_id = " & mcMisc.User & " and ugx.group_id = sg.group_id and pr.practice_id = p.practice_id"
                Else
                    rsTemp.Table = sName & ", recall_plan_mstr pr, practice p "
                    rsTemp.Where = "Where " & sName & ".recall_plan_id = pr.recall_plan_id  and pr.practice_id = p.practice_id"
                End If
                rsTemp.OrderBy = "order by pr.description"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Service items: the same id is selected twice so the list has both a key and a
            ' visible code. max(description) picks one description per id when service_item_mstr
            ' holds several rows for that id.
            Case 23, 95 'Service Item ID
                rsTemp.Init()
                rsTemp.Trans = "Select distinct"
                rsTemp.Table = sName & ", service_item_mstr sim "
                rsTemp.Columns = sName & ".service_item_id, " & sName & ".service_item_id, max(sim.description) "
                rsTemp.Where = "Where " & sName & ".service_item_id = sim.service_item_id"
                ' The GROUP BY rides inside the OrderBy text. It must stay in front of the Order
                ' by because it has to follow the Where clause, and it is what makes the max
                ' aggregate valid.
                rsTemp.OrderBy = "Group by " & sName & ".service_item_id Order by " & sName & ".service_item_id"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Denial reason codes: each temp row carries both a reason_code_id and a library_id,
            ' and both must match reason_code_mstr. Only codes of type 'D' from 'RC' libraries are
            ' kept, and the library description is added to each row.
            Case 45 ' Claim Denial Reason Code
                With rsTemp
                    .Init()
                    .Trans = "SELECT DISTINCT "
                    .Table = sName & ", reason_code_mstr rcm, library_mstr l"
                    .Columns = sName & ".reason_code_id, " & sName & ".library_id, rcm.delete_ind, rcm.reazon_code, rcm.description, l.description"
                    .Where = "WHERE " & sName & ".reason_code_id = rcm.reason_code_id and " & sName & ".library_id = rcm.library_id and rcm.reason_code_type = 'D' and l.library_type = 'RC' and l.library_id = rcm.library_id AND " & sName & ".other_tab_ind <> 'Y'"
                    .OrderBy = "Order by rcm.description"
                    ' The Name format is put on column 3 here instead of 2, because these rows
                    ' have an extra leading key column (library_id) ahead of delete_ind.
                    .FormatCol(3) = TransTypeFormat.Name
                End With
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Same as type 45, but it keeps transaction reason codes (reason_code_type 'T').
            Case 49 ' Claim Tran Reason Code
                With rsTemp
                    .Init()
                    .Trans = "SELECT DISTINCT "
                    .Table = sName & ", reason_code_mstr rcm, library_mstr l"
                    .Columns = sName & ".reason_code_id, " & sName & ".library_id, rcm.delete_ind, rcm.reazon_code, rcm.description, l.description"
                    .Where = "WHERE " & sName & ".reason_code_id = rcm.reason_code_id and " & sName & ".library_id = rcm.library_id and rcm.reason_code_type = 'T' and l.library_type = 'RC' and l.library_id = rcm.library_id AND " & sName & ".other_tab_ind <> 'Y'"
                    .OrderBy = "Order by rcm.description"
                    .FormatCol(3) = TransTypeFormat.Name
                End With
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Patient names are found by matching pat_hin to person.person_id and sorted last,
            ' first, middle.
            Case 24 'Patient Name
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", person per"
                rsTemp.Columns = sName & ".pat_hin, last_name, first_name, middle_name"
                rsTemp.Where = "Where " & sName & ".pat_hin = per.person_id "
                rsTemp.OrderBy = "order by last_name, first_name, middle_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Patient status ids are resolved against patient_status_mstr descriptions.
            Case 48 'Patient Status ID
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", patient_status_mstr psm"
                    .Columns = sName & ".patient_status_id, psm.delete_ind, psm.description"
                    .Where = "WHERE " & sName & ".patient_status_id = psm.patient_status_id"
                    .OrderBy = "ORDER BY psm.description"
                    .FormatCol(2) = TransTypeFormat.Name
                End With
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            ' Insured names are loaded into an array, not straight into the list, and then added
            ' row by row.
            Case 25 'Insured Name
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", person per"
                rsTemp.Columns = sName & ".account_hin, last_name, first_name, middle_name"
                rsTemp.Where = "Where " & sName & ".account_hin = per.person_id "
                rsTemp.OrderBy = "order by last_name, first_name, middle_name"
                ' Nothing is passed for the last argument. After the call, nRecCnt gives the
                ' loop's upper bound. When no rows come back, nRecCnt is 0 and the loop adds
                ' nothing.
                iReturn = mcODBC.DBLoadArray(rsTemp, aLoad, nCol, nRecCnt, Nothing)
                vResult = mcMisc.Process(iReturn)
                ' Each entry is columns 1 to 3 joined by tabs. For the row (account_hin, "Smith",
                ' "Ann", "B") the entry reads account_hin, Smith and Ann, tab separated. The
                ' middle name in column 4 is loaded but not added.
                For nLoop = 1 To nRecCnt
                    'UPGRADE_WARNING: Couldn't resolve default property of object cListBox.AddItem. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    cListBox.AddItem(aLoad(1, nLoop) & vbTab & aLoad(2, nLoop) & vbTab & aLoad(3, nLoop))
                Next nLoop
            ' The user-id filter types share this lookup of user_mstr names. These rows have no
            ' delete_ind column and no hidden-entry check follows.
            Case 26, 39, 68, 69, 70, 71 'Created by, Modified by, Task created by, #69, Approval created by, User entering document, Lab result user ID
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", user_mstr um"
                rsTemp.Columns = sName & ".user_id, um.last_name, um.first_name, um.mi"
                rsTemp.Where = "Where " & sName & ".user_id = um.user_id"
                rsTemp.OrderBy = "order by um.last_name, um.first_name, um.mi"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Entered-by list that mixes users and workgroups through a UNION. User rows carry
            ' type 'U' and blank practice columns. Workgroup rows carry the practice id, type 'R',
            ' the practice name and the workgroup name.
            Case 37 'Document Entered By
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", user_mstr um"
                ' The seven columns line up with the seven in the UNION half: practice, id, type,
                ' practice name, then three name parts. Keep both halves the same width when
                ' changing either one.
                rsTemp.Columns = "'', um.user_id, 'U', '', um.last_name, um.first_name, um.mi"
                rsTemp.Where = "where " & sName & ".user_id = um.user_id and type = 'U' "
                rsTemp.Where = rsTemp.Where & " Union "
                rsTemp.Where = rsTemp.Where & " SELECT " & sName & ".practice_id, workgroup_id, 'R', p.practice_name, workgroup_name, '', '' "
                rsTemp.Where = rsTemp.Where & " FROM " & sName & ", task_workgroup_mstr tw, practice p, user_group_xref ugx, security_groups sg "
                ' Workgroups are listed only when the current user belongs to a security group for
                ' the workgroup's practice. In the temp table, a workgroup id is stored in the
                ' user_id column and told apart by type 'R'.
                rsTemp.Where = rsTemp.Where & " WHERE tw.practice_id = sg.practice_id and ugx.user_id = " & mcMisc.User & " and ugx.group_id = sg.group_id and tw.practice_id = " & sName & ".practice_id " & "and type = 'R' and tw.workgroup_id = " & sName & ".user_id and tw.practice_id = p.practice_id "
                ' Sorting by position 1, then 2, groups rows by the practice column and then by id
                ' across both halves of the UNION.
                rsTemp.OrderBy = "order by 1,2"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' For significant event messages, the whole source comes from
            ' MMSetupSigEventsMsgSearch(sName) and is used as the Table piece. No Where is set, so
            ' every row that source yields is listed by sig_id.
            Case 27 'Significant Events Message
                sSQL = MMSetupSigEventsMsgSearch(sName)
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sSQL
                rsTemp.Columns = "sig_id, sig_msg"
                rsTemp.OrderBy = "order by sig_id"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Exceptions are limited to one parent: sFilterName supplies the service_item_lib_id,
            ' so the caller must pass that id in this parameter.
            Case 31 'Significant events exception
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", sim_exception sim"
                rsTemp.Columns = sName & ".sim_exception_id, description"
                rsTemp.Where = "Where " & sName & ".sim_exception_id = sim.sim_exception_id and sim.service_item_lib_id = '" & sFilterName & "'"
                rsTemp.OrderBy = "order by description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Here sFilterName is used as the contract_id, which restricts the list to that
            ' contract's exceptions.
            Case 32 'Contract Set Exception
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", contract_exception c"
                rsTemp.Columns = sName & ".contract_exception_id, description"
                rsTemp.Where = "Where " & sName & ".contract_exception_id = c.contract_exception_id and c.contract_id = '" & sFilterName & "'"
                rsTemp.OrderBy = "order by description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Task types are resolved to their descriptions in task_type_mstr.
            Case 34 'Task Type
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", task_type_mstr t"
                rsTemp.Columns = sName & ".task_type_id, t.description"
                rsTemp.Where = "Where " & sName & ".task_type_id = t.task_type_id"
                rsTemp.OrderBy = "order by t.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Code-table pattern: the stored code is joined to code_tables, and code_type picks
            ' which set of codes applies. Branches 109, 36, 38, 57, 87 and 103 follow the same
            ' pattern with their own code_type.
            Case 35 'Task Status
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".status_code, c.description"
                rsTemp.Where = "Where " & sName & ".status_code = c.code and code_type = 'sys_task_status'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 109 ' Approval Status
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".approval_status_code, c.description"
                rsTemp.Where = "Where " & sName & ".approval_status_code = c.code and code_type = 'sys_task_approval_status'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 36 'Task Priority
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".priority_code, c.description"
                rsTemp.Where = "Where " & sName & ".priority_code = c.code and code_type = 'sys_task_priority'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 38 'Task Source
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".source_type_code, c.description"
                rsTemp.Where = "Where " & sName & ".source_type_code = c.code and code_type = 'sys_task_source'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' DISTINCT keeps one row per id and description pair, even when the temp table repeats
            ' a category.
            Case 106 'ICD-9 CM Category
                rsTemp.Init()
                rsTemp.Trans = "Select distinct"
                rsTemp.Table = sName & ", icd_category_mstr icd"
                rsTemp.Columns = sName & ".icd_category_id, " & "icd.description"
                rsTemp.Where = "Where " & sName & ".icd_category_id = icd.icd_category_id"
                rsTemp.OrderBy = "order by icd.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Diagnosis code list: the code id is selected twice, once as the key and once as a
            ' visible column, beside delete_ind and the description.
            Case 40
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", icd9cm_code_mstr i"
                rsTemp.Columns = sName & ".icd9cm_code_id,i.delete_ind, i.icd9cm_code_id,i.description"
                rsTemp.Where = "Where " & sName & ".icd9cm_code_id = i.icd9cm_code_id"
                rsTemp.OrderBy = "order by i.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Branches 110, 111 and 112 run the same ICD-9 lookup against diag_code_map_1, 2 and 3
            ' of the temp table in turn.
            Case 110
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", icd9cm_code_mstr i"
                rsTemp.Columns = sName & ".diag_code_map_1,i.delete_ind, i.icd9cm_code_id,i.description"
                rsTemp.Where = "Where " & sName & ".diag_code_map_1 = i.icd9cm_code_id"
                rsTemp.OrderBy = "order by i.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 111
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", icd9cm_code_mstr i"
                rsTemp.Columns = sName & ".diag_code_map_2,i.delete_ind, i.icd9cm_code_id,i.description"
                rsTemp.Where = "Where " & sName & ".diag_code_map_2 = i.icd9cm_code_id"
                rsTemp.OrderBy = "order by i.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 112
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", icd9cm_code_mstr i"
                rsTemp.Columns = sName & ".diag_code_map_3,i.delete_ind, i.icd9cm_code_id,i.description"
                rsTemp.Where = "Where " & sName & ".diag_code_map_3 = i.icd9cm_code_id"
                rsTemp.OrderBy = "order by i.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' DISTINCT collapses the many diagnosis_code_mstr rows that share one subgroup into a
            ' single entry.
            Case 104 'Diagnosis Subgroup 1
                rsTemp.Init()
                rsTemp.Trans = "Select distinct"
                rsTemp.Table = sName & ", diagnosis_code_mstr d"
                rsTemp.Columns = sName & ".diagnosis_subgroup1_id, d.diagnosis_subgroup1"
                rsTemp.Where = "Where " & sName & ".diagnosis_subgroup1_id = d.diagnosis_subgroup1_id"
                rsTemp.OrderBy = "order by d.diagnosis_subgroup1"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 105 'Diagnosis Subgroup 2
                rsTemp.Init()
                rsTemp.Trans = "Select distinct"
                rsTemp.Table = sName & ", diagnosis_code_mstr d"
                rsTemp.Columns = sName & ".diagnosis_subgroup2_id, d.diagnosis_subgroup2"
                rsTemp.Where = "Where " & sName & ".diagnosis_subgroup2_id = d.diagnosis_subgroup2_id"
                rsTemp.OrderBy = "order by d.diagnosis_subgroup2"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Sliding fee schedules are resolved to their descriptions.
            Case 50 'Sliding Fee Schedule
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", sliding_fee_sched_mstr s"
                rsTemp.Columns = sName & ".sliding_fee_id, s.description"
                rsTemp.Where = "Where " & sName & ".sliding_fee_id = s.sliding_fee_id"
                rsTemp.OrderBy = "order by s.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Each row lists the schedule id and the detail id, with a description from
            ' sliding_fee_sch_dtl_descs matched on sliding_fee_id.
            Case 72 'Sliding Fee Schedule Detail
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", sliding_fee_sch_dtl_descs sfd"
                rsTemp.Columns = sName & ".sliding_fee_id, " & sName & ".sliding_fee_detail_id, sfd.description"
                rsTemp.Where = "Where " & sName & ".sliding_fee_id = sfd.sliding_fee_id"
                rsTemp.OrderBy = "order by sfd.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Form codes are resolved through code_tables entries of type 'sys_forms'.
            Case 56
                rsTemp.Init()
                rsTemp.Trans = "SELECT"
                rsTemp.Table = sName & ", code_tables ct"
                rsTemp.Columns = "form, ct.description"
                rsTemp.Where = "WHERE " & sName & ".form_code = ct.code "
                rsTemp.Where = rsTemp.Where & "AND ct.code_type = 'sys_forms' "
                rsTemp.OrderBy = "ORDER BY ct.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 57
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".claim_type_code, c.description"
                rsTemp.Where = "Where " & sName & ".claim_type_code = c.code and code_type = 'claim_type'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' A form value may be a form template id or a system form code, so the list is the
            ' UNION of both lookups. Each half yields the form value and a description.
            Case 58  'Form Template
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", form_templates ft"
                rsTemp.Columns = "form, ft.description"
                ' The template id is converted to char(36) through mcODBC so it can be compared
                ' with the text form column. Without the conversion, the comparison would be
                ' between different types.
                rsTemp.Where = "WHERE " & sName & ".form = " & mcODBC.GetDBConvert("ft.form_template_id", "char(36)", Nothing)
                rsTemp.Where = rsTemp.Where & " UNION "
                rsTemp.Where = rsTemp.Where & " SELECT form, ct.description "
                rsTemp.Where = rsTemp.Where & " FROM " & sName & ", code_tables ct "
                rsTemp.Where = rsTemp.Where & " WHERE form = ct.code "
                rsTemp.Where = rsTemp.Where & " AND ct.code_type = 'sys_forms' "
                ' Sorting by position 2 orders templates and system forms together by description.
                rsTemp.OrderBy = "order by 2"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Employers are resolved through employer_mstr and sorted by name.
            Case 59 'Employer
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", employer_mstr em"
                rsTemp.Columns = sName & ".employer, name "
                rsTemp.Where = "Where " & sName & ".employer = em.employer_id "
                rsTemp.OrderBy = "order by name"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Employment status codes are resolved through code_tables entries of type
            ' 'emp_status'.
            Case 60
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables ct "
                rsTemp.Columns = sName & ".emp_status, description "
                rsTemp.Where = "Where  ct.code = " & sName & ".emp_status AND ct.code_type = 'emp_status'"
                rsTemp.OrderBy = "order by description "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 61
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".occupation, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".occupation = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Department ids for filter types 64 and 94 are master-list items, listed by
            ' description.
            Case 64, 94
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".department_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".department_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Billing providers are limited to providers linked to the current practice in
            ' provider_practice_mstr. Deleted providers are not filtered here, and the
            ' hidden-entry check runs after the load.
            Case 66 'Billing Provider
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", provider_mstr PM, provider_practice_mstr PPM"
                rsTemp.Columns = sName & ".provider_id, PM.delete_ind, PM.last_name, PM.first_name, PM.middle_name"
                rsTemp.Where = "Where " & sName & ".provider_id = PM.provider_id and PM.provider_id = PPM.provider_id and PPM.practice_id = '" & mcMisc.PracticeID & "' "
                rsTemp.OrderBy = "order by PM.last_name"
                rsTemp.FormatCol(2) = TransTypeFormat.Name
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
                Call MMCheckListForHiddenEntries(cListBox)
            Case 87
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".uds_veteran_status, c.description"
                rsTemp.Where = "Where " & sName & ".uds_veteran_status = c.code and code_type = 'uds_veteran_status'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            ' Master-list lookup pattern without a delete_ind column. Branches 78 through 90 apply
            ' it to a series of demographic id columns.
            Case 77
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_school_hlth_ctr_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 78
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_tribal_affiliation_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_tribal_affiliation_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 79
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_migrant_worker_status_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_migrant_worker_status_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 80
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".race_id, ml.mstr_list_item_desc "
                ' Unlike the other demographic lookups, this one also requires mstr_list_type
                ' 'RACE', so only items from that list type can match.
                rsTemp.Where = "Where " & sName & ".race_id = ml.mstr_list_item_id and ml.mstr_list_type = 'RACE' "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 81
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_homeless_status_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_homeless_status_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 82
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_blood_quantum_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_blood_quantum_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 83
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_language_barrier_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_language_barrier_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 84
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".ethnicity_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".ethnicity_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 85
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_ihs_elig_status_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_ihs_elig_status_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 86
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_pub_hsng_pri_care_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 88
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_tribal_class_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_tribal_class_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 90
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", mstr_lists ml "
                rsTemp.Columns = sName & ".uds_decendancy_id, ml.mstr_list_item_desc "
                rsTemp.Where = "Where " & sName & ".uds_decendancy_id = ml.mstr_list_item_id "
                rsTemp.OrderBy = "order by ml.mstr_list_item_desc "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            ' ZIP codes are joined to zip_mstr to show city and state, sorted by ZIP.
            Case 91
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", zip_mstr z "
                rsTemp.Columns = sName & ".zip, z.city, z.state "
                rsTemp.Where = "Where " & sName & ".zip = z.zip "
                rsTemp.OrderBy = "order by z.zip "
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            ' Specialty codes are resolved through specialty_mstr descriptions.
            Case 99
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", specialty_mstr s"
                rsTemp.Columns = sName & ".specialty_code, s.description"
                rsTemp.Where = "Where " & sName & ".specialty_code = s.specialty_code "
                rsTemp.OrderBy = "order by s.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)

            Case 103 'Message Result
                rsTemp.Init()
                rsTemp.Trans = "Select"
                rsTemp.Table = sName & ", code_tables c"
                rsTemp.Columns = sName & ".message_code, c.description"
                rsTemp.Where = "Where " & sName & ".message_code = c.code and code_type = 'fin_tran_result'"
                rsTemp.OrderBy = "order by c.description"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Assignee list that mixes users ('U') and workgroups ('W') through a UNION. Workgroup
            ' rows are limited to the current practice, and a workgroup id sits in the temp
            ' user_id column.
            Case 100
                rsTemp.Init()
                rsTemp.Trans = "Select" 'User/Workgroup Indicator and Workgroup ID
                rsTemp.Table = sName & ", user_mstr um"
                rsTemp.Columns = "um.user_id, 'U', um.last_name, um.first_name, um.mi"
                rsTemp.Where = "where " & sName & ".user_id = um.user_id and type = 'U'"
                rsTemp.Where = rsTemp.Where & " Union "
                ' The workgroup half pads with two empty literals so that it has the same five
                ' columns as the user half.
                rsTemp.Where = rsTemp.Where & " SELECT tw.workgroup_id, 'W', tw.workgroup_name, '', '' "
                rsTemp.Where = rsTemp.Where & " FROM " & sName & ", task_workgroup_mstr tw, practice p"
                rsTemp.Where = rsTemp.Where & " WHERE tw.practice_id = '" & mcMisc.PracticeID & "' and tw.practice_id = p.practice_id and tw.workgroup_id = " & sName & ".user_id and type = 'W' "
                ' Sorting by position 3 puts user last names and workgroup names in one
                ' alphabetical sequence.
                rsTemp.OrderBy = "order by 3"
                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            ' Master-list lookup for task_subgrouping1_id, with delete_ind selected. No
            ' hidden-entry check follows in this branch or in branch 108.
            Case 107
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".task_subgrouping1_id, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".task_subgrouping1_id = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
            Case 108
                With rsTemp
                    .Init()
                    .Trans = "SELECT"
                    .Table = sName & ", mstr_lists ml"
                    .Columns = sName & ".task_subgrouping2_id, delete_ind, " & "ml.mstr_list_item_desc"
                    .Where = "WHERE " & sName & ".task_subgrouping2_id = " & "ml.mstr_list_item_id"
                    .OrderBy = "ORDER BY ml.mstr_list_item_desc"
                    .FormatCol(2) = TransTypeFormat.Name
                End With

                iReturn = mcODBC.DBTransMulti(cListBox, rsTemp, nCol, nRecCnt)
                vResult = mcMisc.Process(iReturn)
        End Select

' Both normal completion and the error handler end here. The query object is released before the
' method returns.
ExitSub: 
        rsTemp = Nothing
		Exit Sub 
		
' Reached only through the On Error jump.
ErrHandler: 
        ' The error is reported with the form's type name and this method's name. Control then
        ' goes to ExitSub, so the caller sees a normal return, and the list may be partly filled
        ' or empty.
        Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMRptTempTableLoadListing")
        GoTo ExitSub
    End Sub

End Class
