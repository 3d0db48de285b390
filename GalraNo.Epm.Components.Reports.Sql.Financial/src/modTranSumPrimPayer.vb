' Builds the global gacColumns array that describes every column a financial report over charge,
' adjustment, payment and refund data can show, group on, filter on or total. The single sub first
' empties and reallocates the array, then gives every slot a fresh column object with a default
' filter type. After that it fills the slots one by one through the running index db, so a block's
' position in the sequence is its slot number. Headings come from fixed text, from the RVU labels
' returned by MITAREXFinancialRpts, and from practice and enterprise preferences read through
' gcODBC. The sub therefore must run while those sources are reachable and before anything reads
' gacColumns.
Imports GalraNo.Epm.Components.Reports.Sql.Financial.MITAREXFinancialRptsGlobals
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Columns

Partial Module modTranSumPrimPayer

    ''' <summary>
    ''' Rebuilds the whole column set on every call, so any setting changed on the previous array is
    ''' lost. Each column's slot depends only on the order of the With blocks below. Moving,
    ''' inserting or removing a block renumbers every column after it, because db just counts
    ''' upward. For example, inserting one block after Prac Name would push Sect Name from slot 2 to
    ''' slot 3.
    ''' </summary>
    Public Sub NGSetupMonthlyTransSummaryPrimaryPayerColumns()
        ' Loop counter for the initialisation pass only. Int16 easily holds the 162 slots
        ' allocated below.
        Dim intItem As Int16
        ' Running slot index. It starts at 1 for the first column and each later block adds one
        ' before its With. It therefore always points at the slot being configured.
        Dim db As Int16
        ' Created only so its RVU label lookup can be called on the next line. No other member of
        ' it is used in this sub.
        Dim objRptgbl As New MITAREXFinancialRpts
        ' Entries 1 to 8 of this array supply the sixteen RVU headings further down. The returned
        ' array must reach index 8, or those reads throw. An empty entry makes its headings fall
        ' back to the fixed "RVU n" and "RVU Total n" texts.
        Dim strSIMRVULabels() As String = objRptgbl.GetSIMPracticeRVULabels()

        ' Clear any previous column settings
        gacColumns = Nothing

        ' Allocates indexes 0 to 162. Slot 0 is never filled and stays Nothing. The 162 With
        ' blocks below fill slots 1 through 162 in order, so adding a column means raising this
        ' bound too. Otherwise the new block would index past the end of the array.
        ReDim gacColumns(162)
        ' Every slot from 1 up gets its own column object before any property is set. Without this
        ' pass the With blocks would dereference Nothing.
        For intItem = 1 To UBound(gacColumns)
            gacColumns(intItem) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Default filter type for all columns. Any block that never assigns FilterType keeps
            ' 6, such as Sect Name, Facility and the patient address fields. The Diag Type and
            ' Qual Enc blocks set 6 again explicitly, which leaves the value unchanged.
            gacColumns(intItem).FilterType = 6
        Next intItem

        ' Slot 1. Only Prac Name, Loc Name and Rendering receive a SortOrder (1, 2 and 3 in that
        ' order). Only Prac Name and Loc Name set both PageBreak and ColumnGroupBy to True.
        db = 1
        With gacColumns(db)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            ' ColumnType is set on only four columns: 4 here, 5 on Loc Name, 1 on Prac ID and 32
            ' on the hidden location id column at the end. Every other column keeps the class
            ' default.
            .ColumnType = 4
            .PageBreak = True
            .ColumnGroupBy = True
            ' ColumnAlias values are fixed identifiers, one per column. They differ across all 162
            ' blocks, so copying a block to make a new column requires a new alias.
            .ColumnAlias = 1
            ' FilterType 1 overrides the default 6 set in the loop. The same override appears on
            ' most provider, location, payer, diagnosis category and subgroup columns.
            .FilterType = 1

        End With
        db = db + 1
        ' Section has a group-by field, an alias and a SQLStatement code. Unlike the practice and
        ' location columns, it sets no SortOrder, PageBreak or ColumnGroupBy, so those keep the
        ' class defaults.
        With gacColumns(db)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = 1743
            .SQLStatement = "130"
            .ColumnGroupByName = "section_name"
        End With
        db = db + 1
        With gacColumns(db)
            ' Slot 3, second in sort order after practice.
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .PageBreak = True
            .ColumnGroupBy = True
            ' The group-by expression names two fields, the aliased location name and location_id.
            ' Two locations that share a name therefore still form separate groups because their
            ' ids differ.
            .ColumnGroupByName = "fin.location_name, location_id"
            .ColumnAlias = 73
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' The heading comes from MMGetLocationSubGrp1Name when this sub runs. A changed
            ' subgrouping label therefore appears only after the array is rebuilt.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            ' Filtering uses the description text while grouping uses the subgrouping id. The two
            ' strings name different fields and cannot be swapped.
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnGroupByName = "location_subgrouping1_id"
            .ColumnAlias = 75
            .SQLStatement = "99"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Same layout as the first location subgrouping: heading from a lookup call,
            ' description for filtering, id for grouping, and its own SQLStatement code.
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnGroupByName = "location_subgrouping2_id"
            .ColumnAlias = 76
            .SQLStatement = "101"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Rendering"
            ' One of the few columns with a positive width. The charge, adjustment, payment and
            ' refund counts use 27 and the matching amounts use 66.
            .ColumnWidth = 80
            ' FilterColumn lists the name parts last, first, middle, while SQLColumn lists them
            ' first, middle, last. Both must keep naming the same three fields if either is
            ' edited.
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .SortOrder = 3
            ' Grouping uses the provider id from the fin alias rather than the name. Two rendering
            ' providers with identical names stay in separate groups.
            .ColumnGroupByName = "fin.rendering_provider_id"
            ' The same EmptyText string is given to Enc Rendering in slot 8, so both rendering
            ' columns share one blank label.
            .EmptyText = "<No Rendering>"
            .FormatCol = 16
            .ColumnAlias = 156
            .SQLStatement = "67"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Enc Nbr is the only column that assigns 0 to ColumnFormat. The other columns either
            ' set a format string or leave it unset.
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 0
            .FilterColumn = "enc_nbr"
            .ColumnGroupByName = "enc_nbr"
            .ColumnAlias = 270
            .ColumnFormat = 0
            ' FilterType 3 also marks the age-number columns, Aft Care and the count columns.
            .FilterType = 3
            ' SQLStatement holds a comma-separated list of codes. Code 26 appears in Enc Nbr, Enc
            ' Rendering, Admitting, both consult columns, Enc Referring, Supervisor, Qual Enc, the
            ' first three marketing columns and Enc Homeless Status. Most of these add a second
            ' code of their own after it.
            .SQLStatement = "26"
        End With

        db = db + 1
        With gacColumns(db)
            ' Encounter-level rendering provider, separate from the Rendering column in slot 6. It
            ' groups by name text instead of by provider id.
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            ' The isnull wrapper turns NULL into an empty string before grouping. A row with a
            ' NULL enc_rendering_name and a row holding '' therefore land in the same group.
            .ColumnGroupByName = "isnull(enc_rendering_name,'')"
            .SQLStatement = "26,33"
            .ColumnAlias = 157
        End With

        db = db + 1
        With gacColumns(db)
            ' The heading comes from MMGetProviderSubGrp1Name at the time of the call.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            ' Unlike the location subgroupings, provider subgroups group on the description text
            ' rather than an id. Two entries with the same description merge into one group.
            .ColumnGroupByName = "provider_subgrp1_desc"
            .ColumnAlias = 77
            .SQLStatement = "87"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Mirrors the first provider subgrouping: looked-up heading, description for both
            ' filtering and grouping, and its own code.
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .ColumnGroupByName = "provider_subgrp2_desc"
            .ColumnAlias = 78
            .SQLStatement = "88"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Admitting, the two consult columns, Enc Referring and Supervisor follow one
            ' template. Each filters on the provider name, groups on the isnull-wrapped name, and
            ' lists 26 followed by a code of its own.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            ' The fin alias qualifies the name here. Supervisor's expression omits the alias, so
            ' the two templates are not textually identical.
            .ColumnGroupByName = "isnull(fin.admit_provider_name,'')"
            .SQLStatement = "26,27"
            .ColumnAlias = 159
        End With

        db = db + 1
        With gacColumns(db)
            ' First consulting provider, code 28 after the shared 26.
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .ColumnGroupByName = "isnull(fin.consult1_provider_name,'')"
            .SQLStatement = "26,28"
            .ColumnAlias = 160
        End With

        db = db + 1
        With gacColumns(db)
            ' Second consulting provider, code 29 after the shared 26.
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .ColumnGroupByName = "isnull(fin.consult2_provider_name,'')"
            .SQLStatement = "26,29"
            .ColumnAlias = 161
        End With

        db = db + 1
        With gacColumns(db)
            ' Encounter referring provider, code 30 after the shared 26.
            .ColumnName = "Enc Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .ColumnGroupByName = "isnull(fin.refer_provider_name,'')"
            .SQLStatement = "26,30"
            .ColumnAlias = 162
        End With

        db = db + 1
        With gacColumns(db)
            ' Charge-level referring provider. It leaves the shared template: it uses code 31
            ' alone with no 26, and it sets FilterType 1.
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_refer_provider_name"
            .ColumnGroupByName = "isnull(fin.chg_refer_provider_name,'')"
            .SQLStatement = "31"
            .ColumnAlias = 163
            .FilterType = 1
        End With
        db = db + 1
        With gacColumns(db)
            ' Supervisor uses code 32 after 26. It keeps the default filter type 6 like the other
            ' encounter provider columns.
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .ColumnGroupByName = "isnull(supervisor_provider_name,'')"
            .SQLStatement = "26,32"
            .ColumnAlias = 165
        End With

        db = db + 1
        With gacColumns(db)
            ' Facility sets no SQLStatement and no FilterType, so it keeps the default filter type
            ' 6 and whatever SQLStatement the column class starts with.
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnGroupByName = "facility_name"
            .ColumnAlias = 208
        End With

        db = db + 1
        With gacColumns(db)
            ' Qual Enc shares FormatCol 45 with Contracted Ind, Out, Consent To Treat Ind and
            ' Rental Ind. It groups on the raw indicator with no isnull wrapper.
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .ColumnGroupByName = "fqhc_enc_ind"
            .FilterType = 6
            .FormatCol = 45
            .ColumnAlias = 177
            .SQLStatement = "26"

        End With

        db = db + 1
        With gacColumns(db)
            ' Patient identity and address columns run from here through County. Pat Name filters
            ' on the bare field name, while the next seven use f.-qualified filter fields with
            ' bare group-by names.
            .ColumnName = "Pat Name"
            .ColumnWidth = 0
            .FilterColumn = "name"
            .ColumnGroupByName = "name"
            .ColumnAlias = 94
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            ' The filter field carries the f. alias while the group-by uses the bare column, so
            ' copying one string into the other property would change which expression the SQL
            ' sees.
            .FilterColumn = "f.person_nbr"
            .ColumnGroupByName = "person_nbr"
            ' FormatCol 9 is used only by this column.
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .ColumnGroupByName = "address_line_1"
            .ColumnAlias = 9
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .ColumnGroupByName = "address_line_2"
            .ColumnAlias = 10
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .ColumnGroupByName = "city"
            .ColumnAlias = 95
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .ColumnGroupByName = "state"
            .ColumnAlias = 255
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' Both filter and group pair zip with country_id. The same zip under two different
            ' country ids therefore forms two groups.
            .FilterColumn = "f.zip, f.country_id"
            .ColumnGroupByName = "zip, country_id"
            ' FormatCol 75 is used only by the Zip column.
            .FormatCol = 75
            .ColumnAlias = 96
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "County"
            .ColumnWidth = 0
            ' Filtering uses the county description, while grouping uses county_id.
            .FilterColumn = "f.county_desc"
            .ColumnGroupByName = "county_id"
            .ColumnAlias = 15
            .SQLStatement = "102"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            ' Filters on the descriptive text but groups on the raw sex field. Code 94 here is the
            ' same code the sixth ud_demo column uses.
            .FilterColumn = "sex_desc"
            .ColumnGroupByName = "sex"
            .ColumnAlias = 8
            .SQLStatement = "94"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .ColumnGroupByName = "date_of_birth"
            ' FormatCol 13 with FilterType 2. Consent To Treat Date uses the same pair, while Out
            ' Dt pairs FormatCol 13 with FilterType 1.
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            ' Uses the formatted age field with FormatCol 24 and FilterType 1. The four age
            ' columns after it read unformatted numeric fields instead.
            .FilterColumn = "patient_age"
            .ColumnGroupByName = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' The four numeric age columns share FilterType 3 and ColumnAlign 2. ColumnAlign 2 is
            ' also used by every count, amount and RVU column. Each age column groups on exactly
            ' the field it filters on.
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .ColumnGroupByName = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
        End With

        db = db + 1
        With gacColumns(db)
            ' Age in months, taken from its own field rather than derived here from the years
            ' column.
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .ColumnGroupByName = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
        End With

        db = db + 1
        With gacColumns(db)
            ' The DOS variants read separate fields from the current-age columns, so an age filter
            ' must pick the matching column.
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2471
            .ColumnGroupByName = "patient_age_dos_unformatted"
        End With

        db = db + 1
        With gacColumns(db)
            ' Months on the date of service, the last of the four numeric age columns.
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2627
            .ColumnGroupByName = "patient_age_in_months_on_dos"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            ' FormatCol 87 is used only by Md Rc. The group-by wraps the field in isnull, so
            ' missing record numbers group with empty ones.
            .FormatCol = 87
            .ColumnAlias = 214
            .ColumnGroupByName = "isnull(med_rec_nbr,'')"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            ' Filters on the type description and groups on its id, with code 108.
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "108"
            .ColumnGroupByName = "patient_type_id"
            .ColumnAlias = 99
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            ' Groups on the fin-aliased source type while filtering on its description.
            .ColumnGroupByName = "fin.source_type"
            .ColumnAlias = 93
            .SQLStatement = "86"
        End With

        db = db + 1
        With gacColumns(db)
            ' Payer Name sets FilterType 1 and groups on the isnull-wrapped, fin-qualified payer
            ' name with code 23.
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            .ColumnGroupByName = "isnull(fin.payer_name,'')"
            .SQLStatement = "23"
            .ColumnAlias = 263
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' The heading comes from GetPayerSubGrp1Name when this sub runs. Grouping is by
            ' subgrouping id and filtering by description.
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnGroupByName = "payer_subgrouping1_id"
            .ColumnAlias = 79
            .SQLStatement = "100"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Second payer subgrouping, built the same way with its own lookup for the heading.
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnGroupByName = "payer_subgrouping2_id"
            .ColumnAlias = 80
            .SQLStatement = "100"
            .FilterType = 1
        End With
        db = db + 1
        With gacColumns(db)
            ' Contracted Ind is one of two columns with ColumnAlign 1, the other being Rental Ind.
            ' It shares the indicator format 45.
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnGroupByName = "contracted_payer_ind"
            .ColumnAlias = 2637
            .ColumnAlign = 1
            .FormatCol = 45
        End With
        db = db + 1
        With gacColumns(db)
            ' SQLStatement is written as a bare number here. The same happens on Tert Payer,
            ' Descendancy, IHS Eligibility, Classification, Community Code and Prim Dental Prov
            ' Name, while every other column uses a quoted string.
            .ColumnName = "Sec Payer"
            .ColumnWidth = 0
            .FilterColumn = "ins2_name"
            .ColumnGroupByName = "fin.ins2_name"
            .ColumnAlias = 232
            .SQLStatement = 56
        End With

        db = db + 1
        With gacColumns(db)
            ' Tertiary payer name, grouped through the fin alias with no isnull wrapper.
            .ColumnName = "Tert Payer"
            .ColumnWidth = 0
            .FilterColumn = "ins3_name"
            .ColumnGroupByName = "fin.ins3_name"
            .ColumnAlias = 425
            .SQLStatement = 57
        End With

        db = db + 1
        With gacColumns(db)
            ' Financial class carries two codes, 24 and 25, and groups on the isnull-wrapped
            ' description.
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            .ColumnGroupByName = "isnull(fin.financial_class_desc,'')"
            .SQLStatement = "24,25"
            .ColumnAlias = 153
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Service item id and description are separate columns. Each groups on its own field
            ' and sets no SQLStatement.
            .ColumnName = "Sv It"
            .ColumnWidth = 0
            .FilterColumn = "service_item_id"
            .ColumnGroupByName = "service_item_id"
            .ColumnAlias = 118
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_description"
            .ColumnGroupByName = "service_item_description"
            .ColumnAlias = 119
        End With

        db = db + 1
        With gacColumns(db)
            ' Diagnosis category columns give ColumnDetailGroupByName as two field names joined by
            ' a tilde. All four category columns use ColumnTempTblType 106 and codes 62 to 65 in
            ' order.
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            .SQLStatement = "62"
            .ColumnAlias = 2826
            .ColumnGroupByName = "fin.diag_cat"
            ' Joins a diagnosis code field and a category id with "~", so any code reading this
            ' property will see two names in one string.
            .ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id"
            .ColumnTempTblType = 106
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Second category column, same settings pattern with code 63.
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "63"
            .ColumnAlias = 2944
            .ColumnGroupByName = "fin.diag_cat_2"
            .ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id_2"
            .ColumnTempTblType = 106
            .FilterType = 1
           
        End With

        db = db + 1
        With gacColumns(db)
            ' Third category column, code 64.
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "64"
            .ColumnAlias = 2945
            .ColumnGroupByName = "fin.diag_cat_3"
            .ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id_3"
            .ColumnTempTblType = 106
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Fourth category column, code 65.
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "65"
            .ColumnAlias = 2946
            .ColumnGroupByName = "fin.diag_cat_4"
            .ColumnDetailGroupByName = "icd9cm_code_id~diag_cat_id_4"
            .ColumnTempTblType = 106
            .FilterType = 1

        End With

        db = db + 1
        With gacColumns(db)
            ' The four diagnosis code columns group on the raw code field and set no SQLStatement
            ' or FilterType.
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnGroupByName = "icd9cm_code_id"
            .ColumnAlias = 137
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnGroupByName = "icd9cm_code_id_2"
            .ColumnAlias = 139
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnGroupByName = "icd9cm_code_id_3"
            .ColumnAlias = 141
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnGroupByName = "icd9cm_code_id_4"
            .ColumnAlias = 143
        End With

        db = db + 1
        With gacColumns(db)
            ' The four description columns wrap their field in isnull. A diagnosis with no
            ' description therefore groups with an empty one.
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnGroupByName = "isnull(icd9cm_code_desc,'')"
            .ColumnAlias = 138
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnGroupByName = "isnull(icd9cm_code_desc_2,'')"
            .ColumnAlias = 140
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnGroupByName = "isnull(icd9cm_code_desc_3,'')"
            .ColumnAlias = 142
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnGroupByName = "isnull(icd9cm_code_desc_4,'')"
            .ColumnAlias = 144
        End With

        db = db + 1
        With gacColumns(db)
            ' Each subgroup column pairs a code per diagnosis position (58 to 61) with a code per
            ' column. Subgroup 1 columns use codes 131 to 134 and temp table type 104. Subgroup 2
            ' columns use 135 to 138 and type 105.
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            .SQLStatement = "58,131"
            .ColumnAlias = 2824
            .ColumnGroupByName = "fin.diagnosis_subgroup1_id"
            ' The detail key joins the diagnosis code field and the subgroup id with "~", matching
            ' the format of the category columns above.
            .ColumnDetailGroupByName = "icd9cm_code_id~diagnosis_subgroup1_id"
            .ColumnTempTblType = 104
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Subgroup 2 of diagnosis 1, temp table type 105.
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "58,135"
            .ColumnAlias = 2825
            .ColumnGroupByName = "fin.diagnosis_subgroup2_id"
            .ColumnDetailGroupByName = "icd9cm_code_id~diagnosis_subgroup2_id"
            .ColumnTempTblType = 105
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' From diagnosis 2 on, both halves of the detail key carry the position suffix.
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "59,132"
            .ColumnAlias = 2930
            .ColumnGroupByName = "fin.diagnosis_subgroup1_id_2"
            .ColumnDetailGroupByName = "icd9cm_code_id_2~diagnosis_subgroup1_id_2"
            .FilterType = 1
            .ColumnTempTblType = 104
        End With

        db = db + 1
        With gacColumns(db)
            ' Subgroup 2 of diagnosis 2, codes 59 and 136.
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "59,136"
            .ColumnAlias = 2933
            .ColumnGroupByName = "fin.diagnosis_subgroup2_id_2"
            .ColumnDetailGroupByName = "icd9cm_code_id_2~diagnosis_subgroup2_id_2"
            .ColumnTempTblType = 105
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            ' Subgroup 1 of diagnosis 3, codes 60 and 133.
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "60,133"
            .ColumnAlias = 2931
            .ColumnGroupByName = "fin.diagnosis_subgroup1_id_3"
            .ColumnDetailGroupByName = "icd9cm_code_id_3~diagnosis_subgroup1_id_3"
            .FilterType = 1
            .ColumnTempTblType = 104
        End With

        db = db + 1
        With gacColumns(db)
            ' Subgroup 2 of diagnosis 3, codes 60 and 137.
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "60,137"
            .ColumnAlias = 2934
            .ColumnGroupByName = "fin.diagnosis_subgroup2_id_3"
            .ColumnDetailGroupByName = "icd9cm_code_id_3~diagnosis_subgroup2_id_3"
            .FilterType = 1
            .ColumnTempTblType = 105
        End With

        db = db + 1
        With gacColumns(db)
            ' Subgroup 1 of diagnosis 4, codes 61 and 134.
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "61,134"
            .ColumnAlias = 2932
            .ColumnGroupByName = "fin.diagnosis_subgroup1_id_4"
            .ColumnDetailGroupByName = "icd9cm_code_id_4~diagnosis_subgroup1_id_4"
            .FilterType = 1
            .ColumnTempTblType = 104
        End With

        db = db + 1
        With gacColumns(db)
            ' Subgroup 2 of diagnosis 4, codes 61 and 138.
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "61,138"
            .ColumnAlias = 2935
            .ColumnGroupByName = "fin.diagnosis_subgroup2_id_4"
            .ColumnDetailGroupByName = "icd9cm_code_id_4~diagnosis_subgroup2_id_4"
            .FilterType = 1
            .ColumnTempTblType = 105
        End With

        db = db + 1
        With gacColumns(db)
            ' The diagnosis type columns assign FilterType 6 explicitly, the same value every slot
            ' already received in the loop. Their codes run 66 to 69. Code 67 is also used by the
            ' Rendering column.
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            .SQLStatement = "66"
            .ColumnAlias = 2823
            .ColumnGroupByName = "fin.icd_type"
            .FilterType = 6
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "67"
            .ColumnGroupByName = "fin.icd_type_2"
            .ColumnAlias = 2927
            .FilterType = 6
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "68"
            .ColumnGroupByName = "fin.icd_type_3"
            .ColumnAlias = 2928
            .FilterType = 6
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "69"
            .ColumnGroupByName = "fin.icd_type_4"
            .ColumnAlias = 2929
            .FilterType = 6
        End With

        db = db + 1
        With gacColumns(db)
            ' Unit Price has a dollar ColumnFormat and FilterType 5, like the amount columns. It
            ' is grouped on its value and sets no SubTotal or ReportTotal.
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "unit_price"
            ' The "$#,##0.00;-$#,##0.00" format uses the part before the semicolon for positive
            ' values and the part after it for negative ones. For example, 1234.5 shows as
            ' $1,234.50 and -1234.5 as -$1,234.50.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnGroupByName = "unit_price"
            .FormatCol = 67
            .ColumnAlias = 126
            .FilterType = 5
        End With

        db = db + 1
        With gacColumns(db)
            ' Department is the only column outside the diagnosis group with a ColumnTempTblType,
            ' here 64.
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .ColumnGroupByName = "department"
            .ColumnAlias = 145
            .ColumnTempTblType = 64
            .SQLStatement = "81"
        End With

        db = db + 1
        With gacColumns(db)
            ' Modality filters on the description and groups on the raw field, with code 82.
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .ColumnGroupByName = "modality"
            .ColumnAlias = 146
            .SQLStatement = "82"
        End With

        db = db + 1
        With gacColumns(db)
            ' Component groups on the isnull-wrapped field, so a NULL component groups with an
            ' empty one.
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .ColumnGroupByName = "isnull(component,'')"
            .ColumnAlias = 147
            .SQLStatement = "80"
        End With

        db = db + 1
        With gacColumns(db)
            ' Place of service uses the same isnull grouping as Component, with code 83.
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .ColumnGroupByName = "isnull(place_of_service,'')"
            .ColumnAlias = 148
            .SQLStatement = "83"
        End With

        db = db + 1
        With gacColumns(db)
            ' Revenue code sets no SQLStatement. It groups on the isnull-wrapped code.
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .ColumnGroupByName = "isnull(revenue_code,'')"
            .ColumnAlias = 150
        End With

        db = db + 1
        With gacColumns(db)
            ' Aft Care sets FilterType 3 and ColumnAlign 2 like the numeric age columns.
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnGroupByName = "aftercare_days"
            .ColumnAlign = 2
            .ColumnAlias = 151
            .FilterType = 3
        End With

        db = db + 1
        With gacColumns(db)
            ' The counts and amounts from here down are the measured columns. Each sets SubTotal
            ' and ReportTotal to True with type 1 and has no ColumnGroupByName. Counts use width
            ' 27 and amounts width 66.
            .ColumnName = "Chg Count"
            .ColumnWidth = 27
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            ' "#,##0;-#,##0" shows whole numbers with thousands separators. For example, 1234
            ' shows as 1,234 and -1234 as -1,234.
            .ColumnFormat = "#,##0;-#,##0"
            .FilterColumn = "charge_count"
            .FormatCol = 67
            .ColumnAlias = 127
            .FilterType = 3
        End With
        db = db + 1

        '****************************************************************
        ' Setup new columns for RVU1 - RVU8 for Charges
        '****************************************************************
        With gacColumns(db)
            ' IIf evaluates both arms before choosing, so strSIMRVULabels(1) is read on either
            ' path. A label of "Work" becomes the heading, while an empty label gives "RVU 1". The
            ' <> test against vbNullString treats Nothing like an empty string, so a missing label
            ' also falls back.
            .ColumnName = IIf(strSIMRVULabels(1) <> vbNullString, strSIMRVULabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu1"
            ' "##0.00" always prints two decimals, so 1.5 shows as 1.50.
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu1"
            .FormatCol = 67
            .ColumnAlias = 129
            .SQLStatement = "35"
            ' Every RVU value and total column carries SQLStatement 35 and FilterType 7.
            ' FilterType 7 appears on no other column.
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' The total heading appends " Total" to the label, so the label "Work" gives "Work
            ' Total". The fallback text is "RVU Total 1", with the words in a different order.
            .ColumnName = IIf(strSIMRVULabels(1) <> vbNullString, strSIMRVULabels(1) + " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu1_total"
            ' Thousands separators with two decimals, so 1234.5 shows as 1,234.50 and -1234.5 as
            ' -1,234.50.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = 67
            .ColumnAlias = 130
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Second RVU pair, built exactly like the first from label index 2.
            .ColumnName = IIf(strSIMRVULabels(2) <> vbNullString, strSIMRVULabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu2"
            .FormatCol = 67
            .ColumnAlias = 131
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Total for RVU 2. It adds the same subtotal and report total flags as the count
            ' columns.
            .ColumnName = IIf(strSIMRVULabels(2) <> vbNullString, strSIMRVULabels(2) + " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = 67
            .ColumnAlias = 132
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Third RVU pair, from label index 3.
            .ColumnName = IIf(strSIMRVULabels(3) <> vbNullString, strSIMRVULabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu3"
            .FormatCol = 67
            .ColumnAlias = 133
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(strSIMRVULabels(3) <> vbNullString, strSIMRVULabels(3) + " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = 67
            .ColumnAlias = 134
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Fourth RVU pair, the last to set FormatCol 67.
            .ColumnName = IIf(strSIMRVULabels(4) <> vbNullString, strSIMRVULabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu4"
            .FormatCol = 67
            .ColumnAlias = 135
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(strSIMRVULabels(4) <> vbNullString, strSIMRVULabels(4) + " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu4_total"
            .FormatCol = 67
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 136
            .SQLStatement = "35"
            .FilterType = 7
        End With

        db = db + 1
        With gacColumns(db)
            ' From RVU 5 on, the value columns use "#.#0" instead of "##0.00". None of the RVU 5
            ' to 8 columns, values or totals, set FormatCol, so they keep the class default.
            .ColumnName = IIf(strSIMRVULabels(5) <> vbNullString, strSIMRVULabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu5"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu5"
            .ColumnAlias = 1795
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' RVU 5 total keeps the same totals format and flags as totals 1 to 4, but has no
            ' FormatCol.
            .ColumnName = IIf(strSIMRVULabels(5) <> vbNullString, strSIMRVULabels(5) + " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1796
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Sixth RVU pair, from label index 6.
            .ColumnName = IIf(strSIMRVULabels(6) <> vbNullString, strSIMRVULabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu6"
            .ColumnAlias = 1797
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(strSIMRVULabels(6) <> vbNullString, strSIMRVULabels(6) + " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1798
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Seventh RVU pair, from label index 7.
            .ColumnName = IIf(strSIMRVULabels(7) <> vbNullString, strSIMRVULabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu7"
            .ColumnAlias = 1799
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(strSIMRVULabels(7) <> vbNullString, strSIMRVULabels(7) + " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1800
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            ' Eighth and last RVU pair, reading label index 8, the highest index used in the label
            ' array.
            .ColumnName = IIf(strSIMRVULabels(8) <> vbNullString, strSIMRVULabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu8"
            .ColumnAlias = 1801
            .SQLStatement = "35"
            .FilterType = 7
        End With
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(strSIMRVULabels(8) <> vbNullString, strSIMRVULabels(8) + " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu8_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1802
            .SQLStatement = "35"
            .FilterType = 7
        End With

        db = db + 1
        With gacColumns(db)
            ' The amount columns set FormatCol 67 but no ColumnFormat, unlike the count columns,
            ' which set both.
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "charge_amt"
            .FormatCol = 67
            .ColumnAlias = 125
            .FilterType = 5
        End With

        db = db + 1
        With gacColumns(db)
            ' Adjustment count, built like Chg Count with its own alias and field.
            .ColumnName = "Adj Count"
            .ColumnWidth = 27
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .ColumnFormat = "#,##0;-#,##0"
            .FilterColumn = "adjustment_count"
            .FormatCol = 67
            .ColumnAlias = 554
            .FilterType = 3

        End With

        db = db + 1
        With gacColumns(db)
            ' Adjustment amount, built like Chg Amt.
            .ColumnName = "Adj Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "adjustment_amt"
            .FormatCol = 67
            .ColumnAlias = 256
            .FilterType = 5
        End With

        db = db + 1
        With gacColumns(db)
            ' Payment count and amount follow the same count and amount template.
            .ColumnName = "Pay Count"
            .ColumnWidth = 27
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .ColumnFormat = "#,##0;-#,##0"
            .FilterColumn = "payment_count"
            .FormatCol = 67
            .ColumnAlias = 555
            .FilterType = 3

        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Pay Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "payment_amt"
            .FormatCol = 67
            .ColumnAlias = 257
            .FilterType = 5
        End With

        db = db + 1
        With gacColumns(db)
            ' Refund count and amount close the run of four count and amount pairs.
            .ColumnName = "Ref Count"
            .ColumnWidth = 27
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .ColumnFormat = "#,##0;-#,##0"
            .FilterColumn = "refund_count"
            .FormatCol = 67
            .ColumnAlias = 556
            .FilterType = 3
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Ref Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "refund_amt"
            .FormatCol = 67
            .ColumnAlias = 258
            .FilterType = 5
        End With

        db = db + 1
        With gacColumns(db)
            ' Unlike the other amounts, Ded Amt is totalled while also having a group-by field, a
            ' dollar ColumnFormat and width 0.
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "deductible_amt"
            .ColumnGroupByName = "fin.deductible_amt"
            .FormatCol = 67
            .ColumnAlias = 112
        End With

        db = db + 1
        With gacColumns(db)
            ' The outsource indicator groups on its isnull-wrapped value and uses the indicator
            ' format 45.
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .ColumnGroupByName = "isnull(outsource_ind,'')"
            .FormatCol = 45
            .ColumnAlias = 179
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            ' Out Dt uses the date format 13 but FilterType 1 rather than the 2 used on Birth Dt.
            .FilterColumn = "outsource_date"
            .ColumnGroupByName = "isnull(outsource_date,'')"
            .FormatCol = 13
            .ColumnAlias = 178
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' The practice preference is passed through CBool. When it reads False the column
            ' takes FilterType 1; otherwise it keeps the default 6 from the loop.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.SHOW_PRACT_OUTSOURCE_AGENCY, False)) Then .FilterType = 1
            .ColumnGroupByName = "outsource_agency_id"
            .ColumnAlias = 180
            .SQLStatement = "103"
        End With

        ' Holds each user-defined label in turn. It is reused across fourteen blocks, so each
        ' block must read its own preference into it before its IIf calls.
        Dim UDDemoLabel As String

        db = db + 1
        With gacColumns(db)
            ' Labels 1 to 10 are compared untrimmed, so a label of only spaces counts as set and
            ' becomes the heading at width 0. Labels 11 to 14 test Trim(UDDemoLabel), so the same
            ' spaces fall back to the field name with width -1.
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO1_LABEL, False)
            ' With no label, the heading is the raw field name and the width becomes -1 instead of
            ' 0.
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo1", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo1"
            .ColumnGroupByName = "fin.ud_demo1_id"
            .ColumnAlias = 181
            .SQLStatement = "89"
        End With

        db = db + 1
        With gacColumns(db)
            ' Second user-defined column, same untrimmed test, with code 90.
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO2_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo2", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo2"
            .ColumnGroupByName = "fin.ud_demo2_id"
            .ColumnAlias = 182
            .SQLStatement = "90"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO3_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo3", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo3"
            .ColumnGroupByName = "fin.ud_demo3_id"
            .ColumnAlias = 183
            .SQLStatement = "91"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO4_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo4", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo4"
            .ColumnGroupByName = "fin.ud_demo4_id"
            .ColumnAlias = 184
            .SQLStatement = "92"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO5_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo5", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo5"
            .ColumnGroupByName = "fin.ud_demo5_id"
            .ColumnAlias = 185
            .SQLStatement = "93"
        End With

        db = db + 1
        With gacColumns(db)
            ' Sixth user-defined column. Its code 94 is the same one the Gender Desc column uses.
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO6_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo6", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo6"
            .ColumnGroupByName = "fin.ud_demo6_id"
            .ColumnAlias = 186
            .SQLStatement = "94"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO7_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo7", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo7"
            .ColumnGroupByName = "fin.ud_demo7_id"
            .ColumnAlias = 187
            .SQLStatement = "95"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO8_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo8", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo8"
            .ColumnGroupByName = "fin.ud_demo8_id"
            .ColumnAlias = 188
            .SQLStatement = "96"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO9_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo9", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo9"
            .ColumnGroupByName = "fin.ud_demo9_id"
            .ColumnAlias = 189
            .SQLStatement = "97"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO10_LABEL, False)
            .ColumnName = IIf(UDDemoLabel = vbNullString, "ud_demo10", UDDemoLabel)
            .ColumnWidth = IIf(UDDemoLabel <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo10"
            .ColumnGroupByName = "fin.ud_demo10_id"
            .ColumnAlias = 190
            .SQLStatement = "98"
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO11_LABEL, False)
            ' The trimmed test starts here. A blank or space-only label yields "ud_demo11" with
            ' width -1.
            .ColumnName = IIf(Trim(UDDemoLabel) <> vbNullString, UDDemoLabel, "ud_demo11")
            .ColumnWidth = IIf(Trim(UDDemoLabel) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo11"
            .ColumnGroupByName = "fin.ud_demo11_id"
            .SQLStatement = "126"
            .ColumnAlias = 2570
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO12_LABEL, False)
            ' Twelfth user-defined column, trimmed test, code 127.
            .ColumnName = IIf(Trim(UDDemoLabel) <> vbNullString, UDDemoLabel, "ud_demo12")
            .ColumnWidth = IIf(Trim(UDDemoLabel) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo12"
            .ColumnGroupByName = "fin.ud_demo12_id"
            .SQLStatement = "127"
            .ColumnAlias = 2571
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO13_LABEL, False)
            .ColumnName = IIf(Trim(UDDemoLabel) <> vbNullString, UDDemoLabel, "ud_demo13")
            .ColumnWidth = IIf(Trim(UDDemoLabel) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo13"
            .ColumnGroupByName = "fin.ud_demo13_id"
            .SQLStatement = "128"
            .ColumnAlias = 2572
        End With

        db = db + 1
        With gacColumns(db)
            UDDemoLabel = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_DEMO14_LABEL, False)
            ' Fourteenth and last user-defined column, code 129.
            .ColumnName = IIf(Trim(UDDemoLabel) <> vbNullString, UDDemoLabel, "ud_demo14")
            .ColumnWidth = IIf(Trim(UDDemoLabel) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo14"
            .ColumnGroupByName = "fin.ud_demo14_id"
            .SQLStatement = "129"
            .ColumnAlias = 2573
        End With

        db = db + 1
        With gacColumns(db)
            ' Prac ID uses width -1 and ColumnType 1 and has no group-by field. It filters on the
            ' f.-qualified practice id.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "f.practice_id"
            .ColumnAlias = 68
        End With

        ' Reassigned from a different practice preference before each of the twelve
        ' patient-provider blocks. Each block's heading and width therefore come from the value
        ' read just above it.
        Dim PatientProvider As String

        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV_ACT, False)
        db = db + 1
        With gacColumns(db)
            ' A blank or space-only preference gives the fallback "Pat Prov1" with width -1.
            ' Otherwise the preference text becomes the heading at width 0.
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov1")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
            .SQLStatement = "43"
            .ColumnGroupByName = "pat_prov_name_1"
        End With
        ' The preference for the second patient provider replaces the previous value before slot
        ' use.
        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV2_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov2")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
            .SQLStatement = "44"
            .ColumnGroupByName = "pat_prov_name_2"
        End With

        ' Third patient provider; codes continue in order, 45 here.
        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV3_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov3")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
            .SQLStatement = "45"
            .ColumnGroupByName = "pat_prov_name_3"
        End With

        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV4_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov4")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
            .SQLStatement = "46"
            .ColumnGroupByName = "pat_prov_name_4"
        End With

        ' Fifth patient provider, code 47.
        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV5_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov5")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
            .SQLStatement = "47"
            .ColumnGroupByName = "pat_prov_name_5"
        End With

        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV6_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov6")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
            .SQLStatement = "48"
            .ColumnGroupByName = "pat_prov_name_6"
        End With

        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV7_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov7")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
            .SQLStatement = "49"
            .ColumnGroupByName = "pat_prov_name_7"
        End With

        ' Eighth patient provider, code 50.
        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV8_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov8")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
            .SQLStatement = "50"
            .ColumnGroupByName = "pat_prov_name_8"
        End With

        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV9_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov9")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
            .SQLStatement = "51"
            .ColumnGroupByName = "pat_prov_name_9"
        End With

        ' Tenth patient provider, code 52.
        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV10_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov10")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
            .SQLStatement = "52"
            .ColumnGroupByName = "pat_prov_name_10"
        End With

        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV11_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov11")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
            .SQLStatement = "53"
            .ColumnGroupByName = "pat_prov_name_11"
        End With

        ' Twelfth and last patient provider, code 54.
        PatientProvider = gcODBC.GetPracticePref(PreferenceKeyID.PRACTICE_PAT_PROV12_ACT, False)
        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(Trim(PatientProvider) <> vbNullString, PatientProvider, "Pat Prov12")
            .ColumnWidth = IIf(Trim(PatientProvider) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
            .SQLStatement = "54"
            .ColumnGroupByName = "pat_prov_name_12"
        End With

        db = db + 1
        With gacColumns(db)
            ' Marketing plan name uses codes 26 and 55 and FilterType 1.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0

            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .ColumnGroupByName = "marketing_desc"
            .SQLStatement = "26,55"
            .FilterType = 1
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            ' Plan type adds code 104 to the two used by the plan name. It groups on mrkt_plan
            ' rather than on its description.
            .SQLStatement = "26,55,104"
            .ColumnAlias = 1037
            .ColumnGroupByName = "mrkt_plan"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "26,104,105,106"
            .ColumnAlias = 1038
            ' Grouping on source id, source type and comments together keeps rows with the same
            ' comment text but different sources in separate groups.
            .ColumnGroupByName = "mrkt_source_id, mrkt_source_type, mrkt_comments"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            ' Filters and groups on mrkt_details and sets no SQLStatement.
            .FilterColumn = "mrkt_details"
            .ColumnAlias = 1794
            .ColumnGroupByName = "mrkt_details"
        End With

        db = db + 1
        With gacColumns(db)
            ' The Allow_Other_Demographics_Tab preference is fetched twice per column, once for
            ' the heading and once for the width, in eighteen demographic columns. When it is
            ' False, the heading is the raw field name and the width is -1. Its returned value is
            ' used directly as the IIf condition.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            ' ColumnAlign 0 is set explicitly on most of these demographic columns and on
            ' Community Code.
            .ColumnAlign = 0
            .SQLStatement = "109"
            .ColumnAlias = 404
            .ColumnGroupByName = "uds_homeless_status_id"
        End With

        db = db + 1
        With gacColumns(db)
            ' Migrant worker status follows the same preference-driven heading and width, with
            ' code 110.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "110"
            .ColumnAlias = 405
            .ColumnGroupByName = "uds_migrant_worker_status_id"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "111"
            .ColumnAlias = 406
            .ColumnGroupByName = "uds_language_barrier_id"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "112"
            .ColumnAlias = 407
            .ColumnGroupByName = "uds_primary_med_coverage_id"
        End With

        db = db + 1
        With gacColumns(db)
            ' Race filters and groups on the description text, while most neighbouring demographic
            ' columns group on an id.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = 0
            .SQLStatement = "70"
            .ColumnAlias = 2283
            .ColumnGroupByName = "race_desc"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "114"
            .ColumnAlias = 2284
            .ColumnGroupByName = "ethnicity_id"
        End With

        db = db + 1
        With gacColumns(db)
            ' Tribal affiliation groups on its id, with code 115.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "115"
            .ColumnAlias = 2285
            .ColumnGroupByName = "uds_tribal_affiliation_id"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "116"
            .ColumnAlias = 2286
            .ColumnGroupByName = "uds_blood_quantum_id"
        End With

        db = db + 1
        With gacColumns(db)
            ' School-based health care status groups on its id, with code 117.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "117"
            .ColumnAlias = 2203
            .ColumnGroupByName = "uds_school_hlth_ctr_id"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "118"
            .ColumnAlias = 2202
            .ColumnGroupByName = "uds_pub_hsng_pri_care_id"
        End With

        db = db + 1
        With gacColumns(db)
            ' Veteran status groups on uds_veteran_status rather than on an _id field.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "119"
            .ColumnAlias = 2287
            .ColumnGroupByName = "uds_veteran_status"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnGroupByName = "uds_descendancy_id"
            .ColumnAlign = 0
            ' The code is given as a bare number here and on the next two columns.
            .SQLStatement = 120
            .ColumnAlias = 2464
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnGroupByName = "uds_ihs_elig_status_id"
            .ColumnAlign = 0
            .SQLStatement = 121
            .ColumnAlias = 2462
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnGroupByName = "uds_tribal_class_id"
            .ColumnAlign = 0
            .SQLStatement = 122
            .ColumnAlias = 2463
        End With

        db = db + 1
        With gacColumns(db)
            ' Community Code is the one column in this run that ignores the demographics
            ' preference. It always shows its fixed heading at width 0.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .ColumnGroupByName = "community_code_id"
            .SQLStatement = 123
            .ColumnAlias = 2289
        End With

        db = db + 1
        With gacColumns(db)
            ' Consent indicator uses format 45 and sets no SQLStatement.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .ColumnGroupByName = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With

        db = db + 1
        With gacColumns(db)
            ' Consent date uses format 13 with FilterType 2, the same pair as Birth Dt.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .ColumnGroupByName = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnGroupByName = "enc_homeless_status_id"
            .ColumnAlign = 0
            ' Encounter homeless status combines the shared code 26 with 124.
            .SQLStatement = "26,124"
            .ColumnAlias = 2503
        End With

        db = db + 1
        With gacColumns(db)
            ' Primary dental provider filters on the name and groups on the provider id, with code
            ' 125.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Allow_Other_Demographics_Tab, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnGroupByName = "primary_dental_prov_id"
            .ColumnAlign = 0
            .SQLStatement = 125
            .ColumnAlias = 2504
        End With

        db = db + 1
        With gacColumns(db)
            ' The three encounter rate columns each come as a SIM value and an amount. The SIM
            ' columns group on their raw field with no SQLStatement.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = 2591
            .ColumnGroupByName = "prim_enc_rate_sim"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            ' Only ReportTotalType is set here. SubTotal and ReportTotal keep the class defaults,
            ' unlike the charge and payment amount columns, which set all four.
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = 2
            .ColumnAlias = 2592
            .ColumnGroupByName = "prim_enc_rate_amt"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = 2593
            .ColumnGroupByName = "sec_enc_rate_sim"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            ' The secondary rate amount uses the same settings as the primary: FilterType 5,
            ' FormatCol 67, ColumnAlign 2.
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = 2
            .ColumnAlias = 2594
            .ColumnGroupByName = "sec_enc_rate_amt"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = 2595
            .ColumnGroupByName = "ter_enc_rate_sim"
        End With

        db = db + 1
        With gacColumns(db)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            ' Tertiary rate amount, built like the other two rate amounts.
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = 2
            .ColumnAlias = 2596
            .ColumnGroupByName = "ter_enc_rate_amt"
        End With

        db = db + 1
        With gacColumns(db)
            ' Rental Ind uses ColumnAlign 1 and format 45, the same pair as Contracted Ind.
            .ColumnName = "Rental Ind"
            .ColumnWidth = 0
            .FilterColumn = "rental_ind"
            .ColumnAlias = 2756
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnGroupByName = "rental_ind"
        End With

        db = db + 1
        With gacColumns(db)
            ' Slot 162, the last one allocated. location_id also appears inside Loc Name's
            ' group-by expression. Here it gets its own slot with width -1, ColumnType 32 and
            ' FilterType 1.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
        End With
        ' Leaves db at 163, one past the last filled slot. Nothing in the sub reads it afterwards.
        db = db + 1

    End Sub

End Module
