' Builds the catalogue of columns that the transaction summary report can offer, held in the
' module-level array gacColumns with one MITAREXReportColumns per slot from 1 to 163.
' SetupRptColumns reallocates the array and gives every slot a new object whose FilterType
' defaults to CHARACTER. It then moves a running index through one With block per column, setting
' labels, widths, the SQL fragments used for filtering and grouping, totals and formats. Labels
' and widths for the RVU, pricing, demographic, patient-provider and UDS columns come from label
' and preference lookups made during the call. The order of the blocks fixes each column's index.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modTranSum

#Region "Private Methods"

	''' <summary>
	''' Builds the full list of columns the transaction summary can offer, one MITAREXReportColumns
	''' per slot in gacColumns. Each call throws away the previous array and rebuilds it. Labels and
	''' visibility are read from RVU labels, practice preferences and enterprise preferences at the
	''' moment this runs, so a preference changed later takes effect only when this runs again.
	''' </summary>
	Private Sub SetupRptColumns()

		' Loop counter over slots 1 to UBound(gacColumns). A Short is ample because the bound is
		' 163.
		Dim iCnt As Short
		' Running slot index. Every block below adds 1 before its With, so a block's position in
		' this method is its index in gacColumns. The first block uses 1 and the last ends on 163,
		' which matches the ReDim bound. Inserting or removing a block shifts every later index by
		' one.
		Dim iRptCol As Short

		' Created only to fetch the RVU labels below. Nothing else in this method uses it.
		Dim objRpts As MITAREXFinancialRpts = New MITAREXFinancialRpts

		Dim strNucomSIMLabel() As String

		' The eight RVU column pairs read elements 1 through 8 of this array, so its upper bound
		' must be at least 8 or the first out-of-range read throws. An element equal to
		' vbNullString falls back to a generic label. In VB string comparison, both an empty
		' string and Nothing compare equal to vbNullString.
		strNucomSIMLabel = objRpts.GetSIMPracticeRVULabels()

		'Initialize the array
		gacColumns = Nothing
		' After this ReDim the indices run from 0 to 163, and the loop below starts at 1, so slot
		' 0 is never given an object. The bound of 163 matches the number of column blocks
		' exactly. Adding a column means raising this bound, or the extra block's index runs past
		' the array and throws.
		ReDim gacColumns(163)

		' Every slot gets a fresh object before any block runs, so each With below sets only the
		' properties that differ from a new object. FilterType is preset here to CHARACTER. Blocks
		' that never assign FilterType keep that value, for example Sect Name, Enc Rendering and
		' Mrkt Comments.
		For iCnt = 1 To UBound(gacColumns)
			gacColumns(iCnt) = New MITAREXReportColumns
			gacColumns(iCnt).FilterType = MITAREXGlobals.CHARACTER
		Next

		iRptCol = 1
		' Practice name, slot 1. Only this block and Loc Name set PageBreak and ColumnGroupBy.
		' Only these two plus Rendering carry a SortOrder, numbered 1, 2 and 3 in slot order. This
		' column has no ColumnGroupByName, unlike most later columns.
		With gacColumns(iRptCol)
			.ColumnName = "Prac Name"
			.ColumnWidth = 0
			.FilterColumn = "practice_name"
			.SortOrder = 1
			.ColumnType = MITAREXGlobals.PRACTICE
			.PageBreak = True
			.ColumnGroupBy = True
			.ColumnAlias = 1
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sect Name"
			.ColumnWidth = 0
			.FilterColumn = "section_name"
			.ColumnAlias = 1743
			' SQLStatement holds a comma-separated list of identifiers as text, and this method
			' only assigns the lists. Columns with identical lists share them, for example Pat
			' Name and the address columns, which all carry 33,34,35,36.
			.SQLStatement = "127"
			' ColumnGroupByName values here and below are SQL expressions, not labels. Some are
			' bare column names, some use the fin alias and some wrap the column in isnull.
			' Whatever query receives them must be able to resolve each name and alias exactly as
			' written.
			.ColumnGroupByName = "section_name"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Loc Name"
			.ColumnWidth = 0
			.FilterColumn = "location_name"
			.SortOrder = 2
			.ColumnType = MITAREXGlobals.LOCATION
			.PageBreak = True
			.ColumnGroupBy = True
			' Grouping on both the name and the id keeps two locations that share a name in
			' separate groups; with only the name, their rows would merge. The name carries the
			' fin prefix while location_id stays unqualified.
			.ColumnGroupByName = "fin.location_name, location_id"
			.SQLStatement = "38"
			.ColumnAlias = 73
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' The label comes from modReport rather than a literal. Both location subgroup columns
			' filter on the description but group on the subgrouping id, so two subgroupings with
			' the same description are kept apart.
			.ColumnName = modReport.MMGetLocationSubGrp1Name
			.ColumnWidth = 0
			.FilterColumn = "location_subgrouping1_desc"
			.ColumnGroupByName = "location_subgrouping1_id"
			.SQLStatement = "38"
			.ColumnAlias = 75
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = modReport.MMGetLocationSubGrp2Name
			.ColumnWidth = 0
			.FilterColumn = "location_subgrouping2_desc"
			.ColumnGroupByName = "location_subgrouping2_id"
			.SQLStatement = "38"
			.ColumnAlias = 76
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Rendering"
			.ColumnWidth = 80
			' The filter lists the name parts as last, first, middle, while SQLColumn lists them
			' as first, middle, last, so the two properties are not interchangeable. Grouping is
			' on rendering_provider_id, so two providers with identical names still form separate
			' groups. Width 80 is one of the few non-zero widths in this method.
			.FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
			.SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
			.SortOrder = 3
			.ColumnGroupByName = "fin.rendering_provider_id"
			.FormatCol = 16
			.EmptyText = "<No Rendering>"
			.ColumnAlias = 156
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Enc Nbr"
			.ColumnWidth = 0
			.FilterColumn = "enc_nbr"
			.ColumnGroupByName = "enc_nbr"
			.ColumnAlias = 270
			' Format "0" prints the whole number with no thousands separator, so 12345 shows as
			' 12345 rather than 12,345. The NUMERIC filter type replaces the CHARACTER default.
			.ColumnFormat = "0"
			.FilterType = MITAREXGlobals.NUMERIC
			.SQLStatement = "23"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Enc Rendering"
			.ColumnWidth = 0
			.FilterColumn = "enc_rendering_name"
			.EmptyText = "<No Rendering>"
			' isnull(...,'') folds NULL into the empty string before grouping. Encounters with no
			' rendering name and those with an empty name therefore form one group; a plain SQL
			' GROUP BY would keep the NULL rows as a group of their own. The same pattern repeats
			' in several provider columns that follow.
			.ColumnGroupByName = "isnull(enc_rendering_name,'')"
			.SQLStatement = "23,29"
			.ColumnAlias = 157
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = modReport.MMGetProviderSubGrp1Name
			.ColumnWidth = 0
			.FilterColumn = "provider_subgrp1_desc"
			' Provider subgroup columns group on the description itself, unlike the location and
			' payer subgroups, which group on an id. Two provider subgroups that share a
			' description therefore merge here.
			.ColumnGroupByName = "provider_subgrp1_desc"
			.ColumnAlias = 77
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = modReport.MMGetProviderSubGrp2Name
			.ColumnWidth = 0
			.FilterColumn = "provider_subgrp2_desc"
			.ColumnGroupByName = "provider_subgrp2_desc"
			.ColumnAlias = 78
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Admitting"
			.ColumnWidth = 0
			.FilterColumn = "admit_provider_name"
			' Admitting, both consult columns and Enc Referring share one shape: an isnull-wrapped
			' fin column for grouping and a two-item SQLStatement list that begins with 23. None
			' of them assigns FilterType, so all keep CHARACTER.
			.ColumnGroupByName = "isnull(fin.admit_provider_name,'')"
			.SQLStatement = "23,24"
			.ColumnAlias = 159
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Fst Consult"
			.ColumnWidth = 0
			.FilterColumn = "consult1_provider_name"
			.ColumnGroupByName = "isnull(fin.consult1_provider_name,'')"
			.SQLStatement = "23,25"
			.ColumnAlias = 160
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sec Consult"
			.ColumnWidth = 0
			.FilterColumn = "consult2_provider_name"
			.ColumnGroupByName = "isnull(fin.consult2_provider_name,'')"
			.SQLStatement = "23,26"
			.ColumnAlias = 161
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Enc Referring"
			.ColumnWidth = 0
			.FilterColumn = "refer_provider_name"
			.ColumnGroupByName = "isnull(fin.refer_provider_name,'')"
			.SQLStatement = "23,27"
			.ColumnAlias = 162
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Chg Referring"
			.ColumnWidth = 0
			.FilterColumn = "chg_refer_provider_name"
			' Unlike the provider-name columns around it, Chg Referring takes a single-item
			' SQLStatement and overrides FilterType to ALPHA.
			.ColumnGroupByName = "isnull(fin.chg_refer_provider_name,'')"
			.SQLStatement = "30"
			.ColumnAlias = 163
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Supervisor"
			.ColumnWidth = 0
			.FilterColumn = "supervisor_provider_name"
			' Supervisor wraps a bare column without the fin prefix, so that name must resolve
			' without an alias in the query that receives it.
			.ColumnGroupByName = "isnull(supervisor_provider_name,'')"
			.SQLStatement = "23,28"
			.ColumnAlias = 165
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Facility"
			.ColumnWidth = 0
			.FilterColumn = "facility_name"
			.ColumnGroupByName = "facility_name"
			.SQLStatement = "23,39"
			.ColumnAlias = 208
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Qual Enc"
			.ColumnWidth = 0
			.FilterColumn = "fqhc_enc_ind"
			.ColumnGroupByName = "fqhc_enc_ind"
			' FormatCol 45 is shared with Contracted Ind, Out and Consent To Treat Ind, which are
			' all indicator fields.
			.FormatCol = 45
			.ColumnAlias = 177
			.SQLStatement = "23"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Name"
			.ColumnWidth = 0
			.FilterColumn = "name"
			.ColumnGroupByName = "name"
			' Pat Name and the seven address columns after it carry the same four-item
			' SQLStatement list. Gender, Birth Dt and the age columns use only its first two
			' items.
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 94
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Per Nbr"
			.ColumnWidth = 0
			' Filter expressions in the patient block carry the f prefix while the group-by names
			' are bare, so filtering expects an alias named f to be in scope. Renaming that alias
			' means editing every f. string below.
			.FilterColumn = "f.person_nbr"
			.ColumnGroupByName = "person_nbr"
			.FormatCol = 9
			.ColumnAlias = 574
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Addr 1"
			.ColumnWidth = 0
			.FilterColumn = "f.address_line_1"
			.ColumnGroupByName = "address_line_1"
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 9
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Addr 2"
			.ColumnWidth = 0
			.FilterColumn = "f.address_line_2"
			.ColumnGroupByName = "address_line_2"
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 10
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "City"
			.ColumnWidth = 0
			.FilterColumn = "f.city"
			.ColumnGroupByName = "city"
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 95
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "State"
			.ColumnWidth = 0
			.FilterColumn = "f.state"
			.ColumnGroupByName = "state"
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 255
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Zip"
			.ColumnWidth = 0
			' Zip filters and groups on zip together with country_id, so the same postal code in
			' different countries stays in separate groups. Its FormatCol 75 appears nowhere else
			' in this method.
			.FilterColumn = "f.zip, f.country_id"
			.ColumnGroupByName = "zip, country_id"
			.FormatCol = 75
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 96
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "County"
			.ColumnWidth = 0
			' County, Gender and many later columns filter on a description but group on its id or
			' code. Two entries with the same description stay in separate groups, while the
			' filter still matches them by text.
			.FilterColumn = "f.county_desc"
			.ColumnGroupByName = "county_id"
			.SQLStatement = "33,34,35,36"
			.ColumnAlias = 15
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Gender Desc"
			.ColumnWidth = 0
			.FilterColumn = "sex_desc"
			.ColumnGroupByName = "sex"
			.SQLStatement = "33,34"
			.ColumnAlias = 8
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Birth Dt"
			.ColumnWidth = 0
			.FilterColumn = "date_of_birth"
			.ColumnGroupByName = "date_of_birth"
			.FormatCol = 13
			.SQLStatement = "33,34"
			.ColumnAlias = 97
			' FTDATE marks this filter as a date filter. Birth Dt shares FormatCol 13 with Out Dt
			' and Consent To Treat Date, the other date columns.
			.FilterType = MITAREXGlobals.FTDATE
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Age"
			.ColumnWidth = 0
			.FilterColumn = "patient_age"
			.ColumnGroupByName = "patient_age"
			.FormatCol = 24
			.SQLStatement = "33,34"
			.ColumnAlias = 6
			' Pat Age filters as ALPHA on the formatted age. The four variants below filter as
			' NUMERIC on unformatted or month values and align right, so a numeric range filter
			' belongs on them rather than on this column. The two DOS variants read their own
			' source columns.
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Age in Years"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_unformatted"
			.FilterType = MITAREXGlobals.NUMERIC
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2438
			.SQLStatement = "33,34"
			.ColumnGroupByName = "patient_age_unformatted"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Age in Months"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_in_months"
			.FilterType = MITAREXGlobals.NUMERIC
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2626
			.SQLStatement = "33,34"
			.ColumnGroupByName = "patient_age_in_months"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Age in Years (DOS)"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_dos_unformatted"
			.FilterType = MITAREXGlobals.NUMERIC
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2471
			.SQLStatement = "33,34"
			.ColumnGroupByName = "patient_age_dos_unformatted"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Age in Months (DOS)"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_in_months_on_dos"
			.FilterType = MITAREXGlobals.NUMERIC
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2627
			.SQLStatement = "33,34"
			.ColumnGroupByName = "patient_age_in_months_on_dos"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Md Rc"
			.ColumnWidth = 0
			.FilterColumn = "med_rec_nbr"
			.FormatCol = 87
			.SQLStatement = "33"
			' The medical record number groups through isnull, so missing and empty numbers fall
			' together. Its SQLStatement is the single item 33.
			.ColumnGroupByName = "isnull(med_rec_nbr,'')"
			.ColumnAlias = 214
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pat Type"
			.ColumnWidth = 0
			.FilterColumn = "patient_type_desc"
			.SQLStatement = "23,105"
			.ColumnGroupByName = "patient_type_id"
			.ColumnAlias = 99
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Src Type"
			.ColumnWidth = 0
			.FilterColumn = "source_type_desc"
			' Src Type has no SQLStatement. It groups on the fin source_type code but filters on
			' the description.
			.ColumnGroupByName = "fin.source_type"
			.ColumnAlias = 93
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Payer Name"
			.ColumnWidth = 0
			.FilterColumn = "payer_name"
			' Payer name groups through isnull on the fin column, so payers with NULL and empty
			' names share a group. Its list 20,21 overlaps Fin Class's 21,22 in one item.
			.ColumnGroupByName = "isnull(fin.payer_name,'')"
			.SQLStatement = "20,21"
			.ColumnAlias = 152
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = modReport.GetPayerSubGrp1Name
			.ColumnWidth = 0
			.FilterColumn = "payer_subgrouping1_desc"
			' The labels for both payer subgroup columns come from modReport getters, and grouping
			' is on the subgrouping id rather than the description.
			.ColumnGroupByName = "payer_subgrouping1_id"
			.ColumnAlias = 79
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = modReport.GetPayerSubGrp2Name
			.ColumnWidth = 0
			.FilterColumn = "payer_subgrouping2_desc"
			.ColumnGroupByName = "payer_subgrouping2_id"
			.ColumnAlias = 80
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Contracted Ind"
			.ColumnWidth = 0
			' Contracted Ind is centred and uses the indicator FormatCol 45. It has no
			' SQLStatement and keeps the CHARACTER filter type.
			.FilterColumn = "contracted_payer_ind"
			.ColumnGroupByName = "contracted_payer_ind"
			.ColumnAlias = 2637
			.ColumnAlign = MITAREXGlobals.ALNCENTER
			.FormatCol = 45
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sec Payer"
			.ColumnWidth = 0
			.FilterColumn = "ins2_name"
			.ColumnAlias = 232
			' Secondary and tertiary payer group on the raw fin column without isnull, so rows
			' with a NULL payer form their own group, apart from any empty-string names.
			.ColumnGroupByName = "fin.ins2_name"
			.SQLStatement = "53"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Tert Payer"
			.ColumnWidth = 0
			.FilterColumn = "ins3_name"
			.ColumnAlias = 425
			.ColumnGroupByName = "fin.ins3_name"
			.SQLStatement = "54"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Fin Class"
			.ColumnWidth = 0
			.FilterColumn = "financial_class_desc"
			.ColumnGroupByName = "isnull(fin.financial_class_desc,'')"
			.SQLStatement = "21,22"
			.ColumnAlias = 153
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sv It"
			.ColumnWidth = 0
			' Sv It groups on the service item id. The description column below adds a
			' SQLStatement and groups on the description, so items that share a description merge
			' there.
			.FilterColumn = "service_item_id"
			.ColumnGroupByName = "service_item_id"
			.ColumnAlias = 118
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sv It Desc"
			.ColumnWidth = 0
			.FilterColumn = "service_item_description"
			.SQLStatement = "31"
			.ColumnGroupByName = "service_item_description"
			.ColumnAlias = 119
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Cat 1"
			.ColumnWidth = 0
			.FilterColumn = "diag_cat"
			.SQLStatement = "59"
			.ColumnAlias = 2826
			.ColumnGroupByName = "fin.diag_cat"
			' ColumnDetailGroupByName joins two column names with a tilde: the diagnosis code
			' column and the category id column. Diag Cat 1 through 4 differ only in suffix,
			' SQLStatement item (59 to 62) and alias. All four carry the TMP_DIAG_CAT1 temp-table
			' type.
			.ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_CAT1
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Cat 2"
			.ColumnWidth = 0
			.FilterColumn = "diag_cat_2"
			.SQLStatement = "60"
			.ColumnAlias = 2944
			.ColumnGroupByName = "fin.diag_cat_2"
			.ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id_2"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_CAT1
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Cat 3"
			.ColumnWidth = 0
			.FilterColumn = "diag_cat_3"
			.SQLStatement = "61"
			.ColumnAlias = 2945
			.ColumnGroupByName = "fin.diag_cat_3"
			.ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id_3"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_CAT1
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Cat 4"
			.ColumnWidth = 0
			.FilterColumn = "diag_cat_4"
			.SQLStatement = "62"
			.ColumnAlias = 2946
			.ColumnGroupByName = "fin.diag_cat_4"
			.ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id_4"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_CAT1
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag 1"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_id"
			.ColumnGroupByName = "icd9cm_code_id"
			' Diag 1 to 4 group on the code itself and have no SQLStatement. The description
			' columns after them use isnull, so NULL and empty descriptions merge.
			.ColumnAlias = 137
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag 2"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_id_2"
			.ColumnGroupByName = "icd9cm_code_id_2"
			.ColumnAlias = 139
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag 3"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_id_3"
			.ColumnGroupByName = "icd9cm_code_id_3"
			.ColumnAlias = 141
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag 4"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_id_4"
			.ColumnGroupByName = "icd9cm_code_id_4"
			.ColumnAlias = 143
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Desc 1"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_desc"
			.ColumnGroupByName = "isnull(icd9cm_code_desc,'')"
			.ColumnAlias = 138
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Desc 2"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_desc_2"
			.ColumnGroupByName = "isnull(icd9cm_code_desc_2,'')"
			.ColumnAlias = 140
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Desc 3"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_desc_3"
			.ColumnGroupByName = "isnull(icd9cm_code_desc_3,'')"
			.ColumnAlias = 142
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Desc 4"
			.ColumnWidth = 0
			.FilterColumn = "icd9cm_code_desc_4"
			.ColumnGroupByName = "isnull(icd9cm_code_desc_4,'')"
			.ColumnAlias = 144
		End With

		' Adding Diag Sub Groups for Finance
		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub1 Grp 1"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup1"
			.SQLStatement = "55,128"
			.ColumnAlias = 2824
			.ColumnGroupByName = "fin.diagnosis_subgroup1_id"
			' Subgroup columns come in pairs for each diagnosis position: Sub1 uses
			' TMP_DIAG_SUBGRP1 and Sub2 uses TMP_DIAG_SUBGRP2. The first SQLStatement item is
			' shared by both members of a pair, running from 55 for position 1 up to 58 for
			' position 4. The detail group-by pairs that position's code column with its subgroup
			' id.
			.ColumnDetailGroupByName = "icd9cm_code_id~diagnosis_subgroup1_id"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP1
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub2 Grp 1"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup2"
			.SQLStatement = "55,132"
			.ColumnAlias = 2825
			.ColumnGroupByName = "fin.diagnosis_subgroup2_id"
			.ColumnDetailGroupByName = "icd9cm_code_id~diagnosis_subgroup2_id"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP2
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub1 Grp 2"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup1_2"
			.SQLStatement = "56,129"
			.ColumnAlias = 2930
			.ColumnGroupByName = "fin.diagnosis_subgroup1_id_2"
			.ColumnDetailGroupByName = "icd9cm_code_id_2~diagnosis_subgroup1_id_2"
			.FilterType = MITAREXGlobals.ALPHA
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP1
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub2 Grp 2"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup2_2"
			.SQLStatement = "56,133"
			.ColumnAlias = 2933
			.ColumnGroupByName = "fin.diagnosis_subgroup2_id_2"
			.ColumnDetailGroupByName = "icd9cm_code_id_2~diagnosis_subgroup2_id_2"
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP2
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub1 Grp 3"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup1_3"
			.SQLStatement = "57,130"
			.ColumnAlias = 2931
			.ColumnGroupByName = "fin.diagnosis_subgroup1_id_3"
			.ColumnDetailGroupByName = "icd9cm_code_id_3~diagnosis_subgroup1_id_3"
			.FilterType = MITAREXGlobals.ALPHA
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP1
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub2 Grp 3"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup2_3"
			.SQLStatement = "57,134"
			.ColumnAlias = 2934
			.ColumnGroupByName = "fin.diagnosis_subgroup2_id_3"
			.ColumnDetailGroupByName = "icd9cm_code_id_3~diagnosis_subgroup2_id_3"
			.FilterType = MITAREXGlobals.ALPHA
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP2
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub1 Grp 4"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup1_4"
			.SQLStatement = "58,131"
			.ColumnAlias = 2932
			.ColumnGroupByName = "fin.diagnosis_subgroup1_id_4"
			.ColumnDetailGroupByName = "icd9cm_code_id_4~diagnosis_subgroup1_id_4"
			.FilterType = MITAREXGlobals.ALPHA
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP1
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Sub2 Grp 4"
			.ColumnWidth = 0
			.FilterColumn = "diagnosis_subgroup2_4"
			.SQLStatement = "58,135"
			.ColumnAlias = 2935
			.ColumnGroupByName = "fin.diagnosis_subgroup2_id_4"
			.ColumnDetailGroupByName = "icd9cm_code_id_4~diagnosis_subgroup2_id_4"
			.FilterType = MITAREXGlobals.ALPHA
			.ColumnTempTblType = MITAREXGlobals.TMP_DIAG_SUBGRP2
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Type 1"
			.ColumnWidth = 0
			.FilterColumn = "icd_type"
			.SQLStatement = "63"
			.ColumnAlias = 2823
			' The Diag Type columns assign CHARACTER explicitly, the same value the opening loop
			' already set, and they group on the fin column.
			.FilterType = MITAREXGlobals.CHARACTER
			.ColumnGroupByName = "fin.icd_type"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Type 2"
			.ColumnWidth = 0
			.FilterColumn = "icd_type_2"
			.SQLStatement = "64"
			.ColumnGroupByName = "fin.icd_type_2"
			.ColumnAlias = 2927
			.FilterType = MITAREXGlobals.CHARACTER
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Type 3"
			.ColumnWidth = 0
			.FilterColumn = "icd_type_3"
			.SQLStatement = "65"
			.ColumnGroupByName = "fin.icd_type_3"
			.ColumnAlias = 2928
			.FilterType = MITAREXGlobals.CHARACTER
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Diag Type 4"
			.ColumnWidth = 0
			.FilterColumn = "icd_type_4"
			.SQLStatement = "66"
			.ColumnGroupByName = "fin.icd_type_4"
			.ColumnAlias = 2929
			.FilterType = MITAREXGlobals.CHARACTER
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Unit Price"
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "unit_price"
			' A two-section format: the first section is for positive values and the second for
			' negative ones. For example, 1234.5 shows as $1,234.50 and -3 shows as -$3.00. MONEY
			' replaces the CHARACTER filter type.
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.ColumnGroupByName = "unit_price"
			.ColumnAlias = 126
			.FilterType = MITAREXGlobals.MONEY
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' Each With block is its own scope, which is why strEntPref can be declared again in
			' later blocks. Moving a declaration outside its block would clash with the others.
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEFINED_RATE_1, False))
			' A blank or all-space preference falls back to a fixed label and width -1, the same
			' width the two columns labelled Hidden at the end use. For example, a preference of
			' "Contract Rate" gives that label and width 0, while a preference of " " trims to
			' empty and gives "User Defined Pricing1" with width -1.
			.ColumnName = IIf(Trim(strEntPref) <> vbNullString, strEntPref, "User Defined Pricing1")
			.ColumnWidth = IIf(Trim(strEntPref) <> vbNullString, 0, -1)
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "user_defined1_amt"
			.FilterType = MITAREXGlobals.MONEY
			.FormatCol = 67
			.ColumnAlias = 2727
			' isnull(...,0) folds NULL amounts into zero before grouping, so unpriced rows join
			' the zero-amount group.
			.ColumnGroupByName = "isnull(fin.user_defined1_amt,0)"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEFINED_RATE_2, False))
			.ColumnName = IIf(Trim(strEntPref) <> vbNullString, strEntPref, "User Defined Pricing2")
			.ColumnWidth = IIf(Trim(strEntPref) <> vbNullString, 0, -1)
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "user_defined2_amt"
			.FilterType = MITAREXGlobals.MONEY
			.FormatCol = 67
			.ColumnAlias = 2728
			.ColumnGroupByName = "isnull(fin.user_defined2_amt,0)"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Department"
			.ColumnWidth = 0
			.FilterColumn = "department_desc"
			.ColumnGroupByName = "department"
			.SQLStatement = "31"
			.ColumnAlias = 145
			' Department is the only column with TMP_DEPARTMENT. Department, Modality, Component,
			' Rv Cd and Aft Care share the single-item SQLStatement 31 with Sv It Desc.
			.ColumnTempTblType = MITAREXGlobals.TMP_DEPARTMENT
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Modality"
			.ColumnWidth = 0
			.FilterColumn = "modality_desc"
			.ColumnGroupByName = "modality"
			.SQLStatement = "31"
			.ColumnAlias = 146
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Component"
			.ColumnWidth = 0
			.FilterColumn = "component_desc"
			.ColumnGroupByName = "isnull(component,'')"
			.SQLStatement = "31"
			.ColumnAlias = 147
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Place Of Serv"
			.ColumnWidth = 0
			.FilterColumn = "place_of_service_desc"
			' Unlike its neighbours, Place Of Serv has no SQLStatement, and it groups NULL codes
			' with empty ones through isnull.
			.ColumnGroupByName = "isnull(place_of_service,'')"
			.ColumnAlias = 148
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Rv Cd"
			.ColumnWidth = 0
			.FilterColumn = "revenue_code"
			.ColumnGroupByName = "isnull(revenue_code,'')"
			.SQLStatement = "31"
			.ColumnAlias = 150
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Aft Care"
			.ColumnWidth = 0
			.FilterColumn = "aftercare_days"
			.ColumnGroupByName = "aftercare_days"
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SQLStatement = "31"
			.ColumnAlias = 151
			' Aft Care is the only column in this run that filters as NUMERIC and aligns right.
			.FilterType = MITAREXGlobals.NUMERIC
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Chg Count"
			' From here on, count and amount columns are totalled: SubTotal and ReportTotal are
			' switched on with STSUM. Count columns use width 27 and a thousands format, so 12345
			' shows as 12,345 and -7 shows as -7.
			.ColumnWidth = 27
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.ColumnFormat = "#,##0;-#,##0"
			.FilterColumn = "charge_count"
			.FormatCol = 67
			.ColumnAlias = 127
			.FilterType = MITAREXGlobals.NUMERIC
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' Each RVU label drives a pair of columns, one for the value and one for its total.
			' For example, label "Work" gives "Work" and "Work Total", while an empty label gives
			' "RVU 1" and "RVU Total 1". Only the total column of each pair is summed.
			.ColumnName = IIf(strNucomSIMLabel(1) <> vbNullString, strNucomSIMLabel(1), "RVU 1")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu1"
			.ColumnFormat = "##0.00"
			.ColumnGroupByName = "rvu1"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 129
			' NNNNCOUNT replaces the CHARACTER filter type on all sixteen RVU columns.
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(1) <> vbNullString, strNucomSIMLabel(1) & " Total", "RVU Total 1")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu1_total"
			' An example of this format: 1234.5 shows as 1,234.50 and -0.25 shows as -0.25.
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 130
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(2) <> vbNullString, strNucomSIMLabel(2), "RVU 2")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu2"
			.ColumnFormat = "##0.00"
			.ColumnGroupByName = "rvu2"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 131
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(2) <> vbNullString, strNucomSIMLabel(2) & " Total", "RVU Total 2")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu2_total"
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 132
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(3) <> vbNullString, strNucomSIMLabel(3), "RVU 3")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu3"
			.ColumnFormat = "##0.00"
			.ColumnGroupByName = "rvu3"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 133
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(3) <> vbNullString, strNucomSIMLabel(3) & " Total", "RVU Total 3")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu3_total"
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 134
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(4) <> vbNullString, strNucomSIMLabel(4), "RVU 4")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu4"
			.ColumnFormat = "##0.00"
			.ColumnGroupByName = "rvu4"
			.FormatCol = 67
			.SQLStatement = "32"
			.ColumnAlias = 135
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(4) <> vbNullString, strNucomSIMLabel(4) & " Total", "RVU Total 4")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu4_total"
			.ColumnAlias = 136
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.FormatCol = 67
			.SQLStatement = "32"
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		'add nucomp5, nucomp6, nucomp7 and nucomp8

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(5) <> vbNullString, strNucomSIMLabel(5), "RVU 5")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu5"
			' RVU 5 to 8 differ from RVU 1 to 4. Their value columns use format #.#0 instead of
			' ##0.00, and none of these eight columns sets FormatCol. Changing the first group of
			' RVU columns therefore does not change this one.
			.ColumnFormat = "#.#0"
			.ColumnGroupByName = "rvu5"
			.SQLStatement = "32"
			.ColumnAlias = 1795
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(5) <> vbNullString, strNucomSIMLabel(5) & " Total", "RVU Total 5")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu5_total"
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.SQLStatement = "32"
			.ColumnAlias = 1796
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(6) <> vbNullString, strNucomSIMLabel(6), "RVU 6")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu6"
			.ColumnFormat = "#.#0"
			.ColumnGroupByName = "rvu6"
			.SQLStatement = "32"
			.ColumnAlias = 1797
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(6) <> vbNullString, strNucomSIMLabel(6) & " Total", "RVU Total 6")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu6_total"
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.SQLStatement = "32"
			.ColumnAlias = 1798
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(7) <> vbNullString, strNucomSIMLabel(7), "RVU 7")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu7"
			.ColumnFormat = "#.#0"
			.ColumnGroupByName = "rvu7"
			.SQLStatement = "32"
			.ColumnAlias = 1799
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(7) <> vbNullString, strNucomSIMLabel(7) & " Total", "RVU Total 7")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu7_total"
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.SQLStatement = "32"
			.ColumnAlias = 1800
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(8) <> vbNullString, strNucomSIMLabel(8), "RVU 8")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterColumn = "rvu8"
			.ColumnFormat = "#.#0"
			.ColumnGroupByName = "rvu8"
			.SQLStatement = "32"
			.ColumnAlias = 1801
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(strNucomSIMLabel(8) <> vbNullString, strNucomSIMLabel(8) & " Total", "RVU Total 8")
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "rvu8_total"
			.SQLStatement = "32"
			.ColumnFormat = "#,##0.00;-#,##0.00"
			.ColumnAlias = 1802
			.FilterType = MITAREXGlobals.NNNNCOUNT
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Chg Amt"
			' The amount columns use width 66 and FormatCol 67 but no ColumnFormat, unlike Unit
			' Price and Ded Amt, which carry a currency format string.
			.ColumnWidth = 66
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterType = MITAREXGlobals.MONEY
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "charge_amt"
			.FormatCol = 67
			.ColumnAlias = 125
			.FilterType = MITAREXGlobals.MONEY
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Adj Count"
			' Adjustment, payment and refund each get a count column and an amount column built
			' like Chg Count and Chg Amt. The pairs differ only in name, source column and alias.
			.ColumnWidth = 27
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.ColumnFormat = "#,##0;-#,##0"
			.FilterColumn = "adjustment_count"
			.FormatCol = 67
			.ColumnAlias = 554
			.FilterType = MITAREXGlobals.NUMERIC
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Adj Amt"
			.ColumnWidth = 66
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterType = MITAREXGlobals.MONEY
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "adjustment_amt"
			.FormatCol = 67
			.ColumnAlias = 256
			.FilterType = MITAREXGlobals.MONEY
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pay Count"
			.ColumnWidth = 27
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.ColumnFormat = "#,##0;-#,##0"
			.FilterColumn = "payment_count"
			.FormatCol = 67
			.ColumnAlias = 555
			.FilterType = MITAREXGlobals.NUMERIC
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Pay Amt"
			.ColumnWidth = 66
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterType = MITAREXGlobals.MONEY
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "payment_amt"
			.FormatCol = 67
			.ColumnAlias = 257
			.FilterType = MITAREXGlobals.MONEY
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Ref Count"
			.ColumnWidth = 27
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.ColumnFormat = "#,##0;-#,##0"
			.FilterColumn = "refund_count"
			.FormatCol = 67
			.ColumnAlias = 556
			.FilterType = MITAREXGlobals.NUMERIC
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Ref Amt"
			.ColumnWidth = 66
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.FilterType = MITAREXGlobals.MONEY
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterColumn = "refund_amt"
			.FormatCol = 67
			.ColumnAlias = 258
			.FilterType = MITAREXGlobals.MONEY
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Ded Amt"
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.SubTotal = True
			.SubTotalType = MITAREXGlobals.STSUM
			.ReportTotal = True
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterType = MITAREXGlobals.MONEY
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.FilterColumn = "deductible_amt"
			' Ded Amt is totalled like the other amounts, but unlike them it also has a group-by
			' on fin.deductible_amt and width 0.
			.ColumnGroupByName = "fin.deductible_amt"
			.FormatCol = 67
			.ColumnAlias = 112
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Out"
			.ColumnWidth = 0
			.FilterColumn = "outsource_ind"
			' Out groups through isnull, so missing and empty indicators merge. It shares
			' FormatCol 45 with the other indicator columns.
			.ColumnGroupByName = "isnull(outsource_ind,'')"
			.FormatCol = 45
			.ColumnAlias = 179
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Out Dt"
			.ColumnWidth = 0
			.FilterColumn = "outsource_date"
			.ColumnGroupByName = "isnull(outsource_date,'')"
			' Out Dt is handled like the other date columns, with an FTDATE filter and FormatCol
			' 13, but it groups through isnull.
			.FormatCol = 13
			.ColumnAlias = 178
			.FilterType = MITAREXGlobals.FTDATE
		End With

		iRptCol = iRptCol + 1
		'The outsource agency name is based on the 1793 pref. If this pref is on,
		' Outsource Agency will have preference. Otherwise display billing code
		With gacColumns(iRptCol)
			.ColumnName = "Out Agency"
			.ColumnWidth = 0
			' Out Agency filters on the agency description and groups on the agency id.
			.FilterColumn = "outsource_agency_desc"
			' When this practice preference is on, FilterType stays at the CHARACTER default from
			' the opening loop. Without that loop it would hold whatever a new
			' MITAREXReportColumns starts with.
			If Not CBool(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.ARDATE_ENTRY_PREFERENCE, False)) Then
				.FilterType = MITAREXGlobals.ALPHA
			End If
			.ColumnGroupByName = "outsource_agency_id"
			.ColumnAlias = 180
			.SQLStatement = "93"
			.SQLStatement = "100"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' ud_demo1 to ud_demo10 compare the preference without Trim, so an all-space value
			' counts as set: it becomes the label and the width is 0. An empty value falls back to
			' the column name itself, such as "ud_demo1", with width -1. These ten take the single
			' SQLStatement items 86 through 95 in step.
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_1, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo1", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo1"
			.ColumnGroupByName = "fin.ud_demo1_id"
			.SQLStatement = "86"
			.ColumnAlias = 181
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_2, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo2", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo2"
			.ColumnGroupByName = "fin.ud_demo2_id"
			.SQLStatement = "87"
			.ColumnAlias = 182
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_3, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo3", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo3"
			.ColumnGroupByName = "fin.ud_demo3_id"
			.SQLStatement = "88"
			.ColumnAlias = 183
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_4, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo4", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo4"
			.ColumnGroupByName = "fin.ud_demo4_id"
			.SQLStatement = "89"
			.ColumnAlias = 184
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_5, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo5", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo5"
			.ColumnGroupByName = "fin.ud_demo5_id"
			.SQLStatement = "90"
			.ColumnAlias = 185
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_6, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo6", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo6"
			.ColumnGroupByName = "fin.ud_demo6_id"
			.SQLStatement = "91"
			.ColumnAlias = 186
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_7, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo7", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo7"
			.ColumnGroupByName = "fin.ud_demo7_id"
			.SQLStatement = "92"
			.ColumnAlias = 187
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_8, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo8", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo8"
			.ColumnGroupByName = "fin.ud_demo8_id"
			.SQLStatement = "93"
			.ColumnAlias = 188
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_9, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo9", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo9"
			.ColumnGroupByName = "fin.ud_demo9_id"
			.SQLStatement = "94"
			.ColumnAlias = 189
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_10, False))
			.ColumnName = IIf(strEntPref = vbNullString, "ud_demo10", strEntPref)
			.ColumnWidth = IIf(strEntPref <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo10"
			.ColumnGroupByName = "fin.ud_demo10_id"
			.SQLStatement = "95"
			.ColumnAlias = 190
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_11, False))
			' ud_demo11 to ud_demo14 trim before comparing, so, unlike the first ten, an all-space
			' preference falls back to the column name with width -1. Their SQLStatement items are
			' 123 through 126.
			.ColumnName = IIf(Trim(strEntPref) <> vbNullString, strEntPref, "ud_demo11")
			.ColumnWidth = IIf(Trim(strEntPref) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo11"
			.ColumnGroupByName = "fin.ud_demo11_id"
			.SQLStatement = "123"
			.ColumnAlias = 2570
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_12, False))
			.ColumnName = IIf(Trim(strEntPref) <> vbNullString, strEntPref, "ud_demo12")
			.ColumnWidth = IIf(Trim(strEntPref) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo12"
			.ColumnGroupByName = "fin.ud_demo12_id"
			.SQLStatement = "124"
			.ColumnAlias = 2571
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_13, False))
			.ColumnName = IIf(Trim(strEntPref) <> vbNullString, strEntPref, "ud_demo13")
			.ColumnWidth = IIf(Trim(strEntPref) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo13"
			.ColumnGroupByName = "fin.ud_demo13_id"
			.SQLStatement = "125"
			.ColumnAlias = 2572
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strEntPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_DEMO_14, False))
			.ColumnName = IIf(Trim(strEntPref) <> vbNullString, strEntPref, "ud_demo14")
			.ColumnWidth = IIf(Trim(strEntPref) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo14"
			.ColumnGroupByName = "fin.ud_demo14_id"
			.SQLStatement = "126"
			.ColumnAlias = 2573
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' Patient provider labels come from practice preferences rather than enterprise ones,
			' and they are trimmed before comparing. A blank preference gives "Pat ProvN" with
			' width -1. Slots 1 to 12 take SQLStatement items 40 to 51 in step, and each groups on
			' the same column it filters.
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER1, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov1")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_1"
			.ColumnAlias = 1689
			.SQLStatement = "40"
			.ColumnGroupByName = "pat_prov_name_1"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER2, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov2")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_2"
			.ColumnAlias = 1690
			.SQLStatement = "41"
			.ColumnGroupByName = "pat_prov_name_2"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER3, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov3")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_3"
			.ColumnAlias = 1691
			.SQLStatement = "42"
			.ColumnGroupByName = "pat_prov_name_3"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER4, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov4")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_4"
			.ColumnAlias = 1692
			.SQLStatement = "43"
			.ColumnGroupByName = "pat_prov_name_4"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER5, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov5")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_5"
			.ColumnAlias = 1693
			.SQLStatement = "44"
			.ColumnGroupByName = "pat_prov_name_5"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER6, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov6")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_6"
			.ColumnAlias = 1694
			.SQLStatement = "45"
			.ColumnGroupByName = "pat_prov_name_6"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER7, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov7")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_7"
			.ColumnAlias = 1695
			.SQLStatement = "46"
			.ColumnGroupByName = "pat_prov_name_7"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER8, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov8")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_8"
			.ColumnAlias = 1696
			.SQLStatement = "47"
			.ColumnGroupByName = "pat_prov_name_8"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER9, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov9")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_9"
			.ColumnAlias = 1697
			.SQLStatement = "48"
			.ColumnGroupByName = "pat_prov_name_9"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER10, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov10")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_10"
			.ColumnAlias = 1698
			.SQLStatement = "49"
			.ColumnGroupByName = "pat_prov_name_10"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER11, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov11")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_11"
			.ColumnAlias = 1699
			.SQLStatement = "50"
			.ColumnGroupByName = "pat_prov_name_11"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			Dim strPracPref As String = CStr(MITAREXFinancialRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.PATIENT_PROVIDER12, False))
			.ColumnName = IIf(Trim(strPracPref) <> vbNullString, strPracPref, "Pat Prov12")
			.ColumnWidth = IIf(Trim(strPracPref) <> vbNullString, 0, -1)
			.FilterColumn = "pat_prov_name_12"
			.ColumnAlias = 1700
			.SQLStatement = "51"
			.ColumnGroupByName = "pat_prov_name_12"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Mrkt Plan Name"
			.ColumnWidth = 0
			.FilterColumn = "marketing_desc"
			.ColumnAlias = 1036
			.ColumnGroupByName = "marketing_desc"
			' The marketing columns build on each other's lists: Mrkt Plan Name uses 23,52, and
			' Mrkt Plan Type adds 101 to those same two items.
			.SQLStatement = "23,52"
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Mrkt Plan Type"
			.ColumnWidth = 0
			.FilterColumn = "marketing_plan_desc"
			.SQLStatement = "23,52,101"
			.ColumnAlias = 1037
			.ColumnGroupByName = "mrkt_plan"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Mrkt Desc"
			.ColumnWidth = 0
			.FilterColumn = "mrkt_comments"
			.SQLStatement = "23,102,103,104"
			.ColumnAlias = 1038
			' Mrkt Desc groups on source id, source type and comments together, so identical
			' comments from different sources stay separate.
			.ColumnGroupByName = "mrkt_source_id, mrkt_source_type, mrkt_comments"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Mrkt Comments"
			.ColumnWidth = 0
			.FilterColumn = "mrkt_details"
			' Mrkt Comments has neither a SQLStatement nor a FilterType, so it keeps the CHARACTER
			' default.
			.ColumnAlias = 1794
			.ColumnGroupByName = "mrkt_details"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' The UDS columns depend on the UDS_CODING_ENABLED enterprise preference. When it is
			' true, the column gets a readable label and width 0; when it is false, the label is
			' the raw column name and the width is -1. For example, enabled gives "Homeless
			' Status" at width 0, and disabled gives "uds_homeless_status_desc" at -1. The name
			' and the width each call GetEnterprisePref separately.
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Homeless Status", "uds_homeless_status_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_homeless_status_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,106"
			.ColumnAlias = 404
			' Most UDS patient columns pair 33 with a second item, counting up from 106, and each
			' groups on an id.
			.ColumnGroupByName = "uds_homeless_status_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Migrant Worker", "uds_migrant_worker_status_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_migrant_worker_status_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,107"
			.ColumnAlias = 405
			.ColumnGroupByName = "uds_migrant_worker_status_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Language Barrier", "uds_language_barrier_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_language_barrier_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,108"
			.ColumnAlias = 406
			.ColumnGroupByName = "uds_language_barrier_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Primary Medical", "uds_primary_med_coverage_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_primary_med_coverage_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,109"
			.ColumnAlias = 407
			.ColumnGroupByName = "uds_primary_med_coverage_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Race", "race_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "race_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "67"
			.ColumnAlias = 2283
			' Race is the exception in this run. It has the single-item SQLStatement 67 and groups
			' on race_desc itself, so two races with the same description merge.
			.ColumnGroupByName = "race_desc"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Ethnicity", "ethnicity_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "ethnicity_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,111"
			.ColumnAlias = 2284
			.ColumnGroupByName = "ethnicity_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Tribal Affiliation", "uds_tribal_affiliation_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_tribal_affiliation_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,112"
			.ColumnAlias = 2285
			.ColumnGroupByName = "uds_tribal_affiliation_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Blood Quantum", "uds_blood_quantum_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_blood_quantum_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,113"
			.ColumnAlias = 2286
			.ColumnGroupByName = "uds_blood_quantum_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_school_hlth_ctr_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,114"
			.ColumnAlias = 2203
			.ColumnGroupByName = "uds_school_hlth_ctr_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_pub_hsng_pri_care_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,115"
			.ColumnAlias = 2202
			.ColumnGroupByName = "uds_pub_hsng_pri_care_id"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Veteran Status", "uds_veteran_status_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_veteran_status_desc"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,116"
			.ColumnAlias = 2287
			' Veteran Status groups on uds_veteran_status rather than on an _id column.
			.ColumnGroupByName = "uds_veteran_status"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Descendancy", "uds_descendancy_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_descendancy_desc"
			.ColumnGroupByName = "uds_descendancy_id"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,117"
			.ColumnAlias = 2464
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_ihs_elig_status_desc"
			.ColumnGroupByName = "uds_ihs_elig_status_id"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,118"
			.ColumnAlias = 2462
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Classfication/Beneficiary", "uds_tribal_class_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_tribal_class_desc"
			.ColumnGroupByName = "uds_tribal_class_id"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "33,119"
			.ColumnAlias = 2463
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' Community Code is not gated by UDS_CODING_ENABLED, so its label and its width of 0
			' are fixed.
			.ColumnName = "Community Code"
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.FilterColumn = "community_code_desc"
			.ColumnGroupByName = "community_code_id"
			.SQLStatement = "33,120"
			.ColumnAlias = 2289
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' Consent To Treat Ind uses only 33 and the indicator FormatCol 45. The date column
			' after it uses FTDATE and FormatCol 13.
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Consent To Treat Ind", "uds_consent_to_treat_ind")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_consent_to_treat_ind"
			.ColumnGroupByName = "uds_consent_to_treat_ind"
			.SQLStatement = "33"
			.FormatCol = 45
			.ColumnAlias = 2288
		End With

		'Consent To Treat Date
		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Consent To Treat Date", "uds_consent_to_treat_date")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "uds_consent_to_treat_date"
			.ColumnGroupByName = "uds_consent_to_treat_date"
			.SQLStatement = "33"
			.FormatCol = 13
			.FilterType = MITAREXGlobals.FTDATE
			.ColumnAlias = 2469
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' Encounter homeless status and primary dental provider are UDS-gated like the patient
			' columns, but each has a single-item list, 121 and 122 respectively.
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Enc Homeless Status", "enc_homeless_status_desc")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "enc_homeless_status_desc"
			.ColumnGroupByName = "enc_homeless_status_id"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "121"
			.ColumnAlias = 2503
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), "Prim Dental Prov Name", "primary_dental_prov_name")
			.ColumnWidth = IIf(CBool(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDS_CODING_ENABLED, False)), 0, -1)
			.FilterColumn = "primary_dental_prov_name"
			.ColumnGroupByName = "primary_dental_prov_id"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.SQLStatement = "122"
			.ColumnAlias = 2504
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' The encounter-rate columns come as SIM and amount pairs for primary, secondary and
			' tertiary. The SIM columns are left-aligned, have no SQLStatement and keep the
			' CHARACTER filter.
			.ColumnName = "Prim Enc Rate SIM"
			.ColumnWidth = 0
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.FilterColumn = "prim_enc_rate_sim"
			.ColumnAlias = 2591
			.ColumnGroupByName = "prim_enc_rate_sim"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Prim Enc Rate Amt"
			.ColumnWidth = 0
			' These amount columns set ReportTotalType to STSUM but not ReportTotal or SubTotal,
			' so those two keep whatever a new MITAREXReportColumns starts with.
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterType = MITAREXGlobals.MONEY
			.FilterColumn = "prim_enc_rate_amt"
			.FormatCol = 67
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2592
			.ColumnGroupByName = "prim_enc_rate_amt"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sec Enc Rate SIM"
			.ColumnWidth = 0
			.FilterColumn = "sec_enc_rate_sim"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.ColumnAlias = 2593
			.ColumnGroupByName = "sec_enc_rate_sim"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Sec Enc Rate Amt"
			.ColumnWidth = 0
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterType = MITAREXGlobals.MONEY
			.FilterColumn = "sec_enc_rate_amt"
			.FormatCol = 67
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2594
			.ColumnGroupByName = "sec_enc_rate_amt"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Ter Enc Rate SIM"
			.ColumnWidth = 0
			.FilterColumn = "ter_enc_rate_sim"
			.ColumnAlign = MITAREXGlobals.ALNLEFT
			.ColumnAlias = 2595
			.ColumnGroupByName = "ter_enc_rate_sim"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "Ter Enc Rate Amt"
			.ColumnWidth = 0
			.ReportTotalType = MITAREXGlobals.STSUM
			.FilterType = MITAREXGlobals.MONEY
			.FilterColumn = "ter_enc_rate_amt"
			.FormatCol = 67
			.ColumnAlign = MITAREXGlobals.ALNRIGHT
			.ColumnAlias = 2596
			.ColumnGroupByName = "ter_enc_rate_amt"
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			.ColumnName = "PracticeID (Hidden)"
			' Width -1 is the same value the preference-driven columns receive when their label is
			' blank. ColumnType is the literal 1 here rather than a MITAREXGlobals constant.
			.ColumnWidth = -1
			.ColumnType = 1
			.FilterColumn = "practice_id"
			.ColumnAlias = 1420
			.FilterType = MITAREXGlobals.ALPHA
		End With

		iRptCol = iRptCol + 1
		With gacColumns(iRptCol)
			' The location id column has width -1, the LOCATION_ID column type and an ALPHA filter
			' on location_id. As the final block it fills slot 163, the last slot the ReDim
			' creates.
			.ColumnName = "LocationID (Hidden)"
			.ColumnWidth = -1
			'MD-199-Location ID
			.ColumnType = MITAREXGlobals.LOCATION_ID
			.FilterColumn = "location_id"
			.ColumnAlias = 1355
			.FilterType = MITAREXGlobals.ALPHA
		End With

	End Sub

#End Region

End Module
