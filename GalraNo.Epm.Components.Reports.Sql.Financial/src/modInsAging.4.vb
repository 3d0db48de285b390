' Builds the shared gacColumns array that lists every column the responsible-party aging report
' can show, group by, sort on or filter on. One routine, SetupRespRptColumns, throws away any
' earlier array, gives each slot from 1 to 218 a fresh column object, and then fills the slots in
' a fixed order by moving a running counter forward. Some headers come from practice or enterprise
' preferences, from the RVU label lookup, or from the subgroup-name helpers. When a column's
' preference is empty or switched off, its width is set to -1, which the hidden columns here also
' use. A column's slot number depends only on where its block sits in the sequence, so adding or
' moving a block shifts every column after it.
#Region " Imports "

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

#End Region

Partial Module modInsAging

#Region " Private Methods "

    ''' <summary>
    ''' Returns nothing and works only by replacing gacColumns, so each call rebuilds the whole
    ''' column set from scratch and reads every preference again. The blocks fill exactly 218 slots,
    ''' from practice name at slot 1 to the hidden location ID at slot 218. That matches the upper
    ''' bound used in ReDim, so the array has no spare slot. A new column needs both a new block and
    ''' a larger bound; otherwise the last With raises an index-out-of-range error.
    ''' </summary>
    Private Sub SetupRespRptColumns()

        ' Used only by the loop that creates the objects. Int16 is enough because the bound is
        ' 218.
        Dim iCntr1 As Int16
        ' Running slot index that each block writes through. Its value at a block equals 1 plus
        ' the number of increments before that block. One increment sits inside a With block
        ' instead of before the next one, but the count still comes out the same.
        Dim iLabelCntr1 As Int16
        ' Created only to supply the RVU label array. No other member of this object is used here.
        Dim objLabels = New MITAREXFinancialRpts()
        Dim saRVULabels As String()
        ' The RVU blocks read elements 1 to 8 of this array and never read element 0. The returned
        ' array must therefore have an upper bound of at least 8, or the first RVU block whose
        ' index is missing throws.
        saRVULabels = objLabels.GetSIMPracticeRVULabels()
        ' Holds the first user-defined pricing name and is then reused for all ten user-defined
        ' demographic names. Each of those blocks assigns it before reading it, so no earlier
        ' value affects a later column.
        Dim sUDDemoName1 As String
        ' Used only for the second user-defined pricing column.
        Dim sUDDemoName2 As String

        'Redimension the number of columns in the arrays
        gacColumns = Nothing
        ' ReDim without Preserve makes a new array with indexes 0 to 218, which is 219 slots, and
        ' the old contents are not kept. Slot 0 is never filled, so the column list is effectively
        ' 1-based with 218 entries.
        ReDim gacColumns(218)

        'Initialize each element in the arrays
        For iCntr1 = 1 To UBound(gacColumns)

            ' The loop starts at 1, so slot 0 stays Nothing. Any code that walks gacColumns has to
            ' start at index 1. Each slot gets its own new object, so no two slots share settings.
            gacColumns(iCntr1) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' This is the default filter type for every column. A block that never sets
            ' FilterType, for example Sect Name, Facility or the Diag 1 to 4 codes, keeps
            ' Picklist. The conditional assignments on Case Sts and Out Agency also set Picklist,
            ' so those two columns end up as picklists whether or not their preference is on.
            gacColumns(iCntr1).FilterType = FilterTypes.Picklist

        Next iCntr1

        'set label cntr to one.
        iLabelCntr1 = 1

        ' With takes the element at the counter's current value, so every assignment in the block
        ' goes to that one slot. Here that is slot 1.
        With gacColumns(iLabelCntr1)

            'set the practice name
            .ColumnName = "Prac Name"
            ' Most columns use width 0. Only a few get an explicit positive width: Payer Phone has
            ' the largest at 150, then Pat Name at 106 and Rendering at 80. The hidden or
            ' unconfigured columns use -1.
            .ColumnWidth = 0
            ' Practice, location and payer are the only columns marked for grouping, and each also
            ' sets PageBreak. Together with the sort orders 1, 2 and 3 they form three nested
            ' grouping levels in that order.
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            ' Sort orders are assigned once each across the whole method: 1 practice, 2 location,
            ' 3 payer, 4 patient name, 5 encounter number, 6 begin date of service. No other
            ' column sets one.
            .SortOrder = 1
            ' The three grouping columns are not typed alike. Practice is PracticeGrouping,
            ' location is LocationSubGrouping, and payer sets no ColumnType at all.
            .ColumnType = ColumnTypes.PracticeGrouping
            .PageBreak = True
            .ColumnAlias = COLUMN_ALIAS.practice_name
            ' Overrides the Picklist default set during initialisation with a free-text filter.
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            'set the section name
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            ' Sets no FilterType, so section name keeps the Picklist default.
            .FilterColumn = "section_name"
            .ColumnAlias = COLUMN_ALIAS.section_name
            ' SQLStatement holds a comma-separated list of numbers as plain text and is stored
            ' unchanged on the column object. Columns of the same family often carry identical or
            ' overlapping lists.
            .SQLStatement = "124,125,126"

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            'location name
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = ColumnTypes.LocationSubGrouping
            .PageBreak = True
            ' Both location subgroup columns repeat this "60" and add a second number of their own
            ' ("62" and "67").
            .SQLStatement = "60"
            .ColumnAlias = COLUMN_ALIAS.location_name
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The header text is fetched once while this method runs, so a renamed subgroup shows
            ' only after the columns are rebuilt.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "60,62"
            .ColumnAlias = COLUMN_ALIAS.location_subgroup1_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "60,67"
            .ColumnAlias = COLUMN_ALIAS.location_subgroup2_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'Payer name
        With gacColumns(iLabelCntr1)

            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            ' Third sort key and third grouping level, inside practice and location.
            .SortOrder = 3
            .ColumnGroupBy = True
            .PageBreak = True
            ' The same "16" also appears on Payer Phone, Policy # and Group #.
            .SQLStatement = "16"
            .ColumnAlias = COLUMN_ALIAS.payer_name
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The header comes from a helper call made while the columns are built. Both payer
            ' subgroup columns share "64", while the two location subgroups differ in their second
            ' number.
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .SQLStatement = "64"
            .ColumnAlias = COLUMN_ALIAS.payer_subgrouping1_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .SQLStatement = "64"
            .ColumnAlias = COLUMN_ALIAS.payer_subgrouping2_desc
            .FilterType = FilterTypes.Text

        End With

        iLabelCntr1 += 1

        'adding contracted payer ind info.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            ' Sets no FilterType, so this yes/no indicator keeps the Picklist filter. YNFormat
            ' controls how the value is displayed.
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = ColumnAlignment.Center
            .FormatCol = ColumnFormats.YNFormat
            .ColumnAlias = COLUMN_ALIAS.contracted_payer_ind

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'set the provider column name
        With gacColumns(iLabelCntr1)

            .ColumnName = "Rendering"
            .ColumnWidth = 80
            ' The filter column lists the three name parts as last, first, middle, while SQLColumn
            ' lists them as first, middle, last. Both are three comma-separated fields, and
            ' FacilityProviderSequence formats the result. The additional provider column repeats
            ' this exact pattern.
            .FilterColumn = "phys_last_name, phys_first_name, phys_middle_name"
            .SQLColumn = "phys_first_name, phys_middle_name, phys_last_name"
            ' Rendering and Enc Rendering both use this placeholder when the name is empty. The
            ' other provider columns set no EmptyText.
            .EmptyText = "<No Rendering>"
            .FormatCol = ColumnFormats.FacilityProviderSequence
            .ColumnAlias = COLUMN_ALIAS.provider
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' This is a separate encounter-level name column with a single field, not the
            ' three-part rendering name above.
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            .SQLStatement = "39"
            .ColumnAlias = COLUMN_ALIAS.encounter_render_prov
        End With

        'get provider sub grp 1 name.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The provider subgroup headers also come from helper calls made at build time. Each
            ' subgroup column has its own single-number list, "44" and "45".
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "44"
            .ColumnAlias = COLUMN_ALIAS.provider_sub_group1_desc
            .FilterType = FilterTypes.Text

        End With

        'get provider sub grp 2 name.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "45"
            .ColumnAlias = COLUMN_ALIAS.provider_sub_group2_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)
            ' IIf always evaluates both branches, so GetPracticePref runs twice here: once for the
            ' test and once for the true branch, even when the default is chosen. If the
            ' preference compares unequal to Nothing, its text becomes the header; otherwise the
            ' header is "Addtl Prov".
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.AdditionalProviderLabel1426, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.AdditionalProviderLabel1426, False), "Addtl Prov")
            .ColumnWidth = 0
            ' The name-part order is reversed between FilterColumn and SQLColumn, the same as for
            ' the rendering column.
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .SQLStatement = "12"
            .FormatCol = ColumnFormats.FacilityProviderSequence
            .ColumnAlias = COLUMN_ALIAS.mid_level
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'adding admit provider.
        With gacColumns(iLabelCntr1)

            ' Admitting, Fst Consult, Sec Consult, Enc Referring and Supervisor each carry one
            ' number and set no FilterType, so they filter as picklists.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = "34"
            .ColumnAlias = COLUMN_ALIAS.admit_provider_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "35"
            .ColumnAlias = COLUMN_ALIAS.consult1_provider_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "36"
            .ColumnAlias = COLUMN_ALIAS.consult2_provider_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'adding encouter referring provider.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Enc Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .SQLStatement = "37"
            .ColumnAlias = COLUMN_ALIAS.refer_provider_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            ' Chg Referring is the only name column in this provider run that explicitly switches
            ' to a text filter.
            .FilterColumn = "chg_referring_name"
            .SQLStatement = "65"
            .ColumnAlias = COLUMN_ALIAS.chg_referring_name
            .FilterType = FilterTypes.Text
        End With
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "38"
            .ColumnAlias = COLUMN_ALIAS.supervisor_provider_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .SQLStatement = "61"
            .ColumnAlias = COLUMN_ALIAS.facility_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Guar Name"
            .ColumnWidth = 0
            .FilterColumn = "guar_name"
            ' The four guarantor contact columns share this five-number list, except Day Phone,
            ' which carries only "17,19,21".
            .SQLStatement = "17,18,19,21,22"
            .ColumnAlias = COLUMN_ALIAS.guar_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Guar Phone"
            .ColumnWidth = 0
            ' This filter column is qualified with the alias "f.", unlike most filter columns in
            ' the method. Crt Dt and Prac ID use the same prefix.
            .FilterColumn = "f.guar_phone"
            .FormatCol = ColumnFormats.UnformattedPhone
            .SQLStatement = "17,18,19,21,22"
            .ColumnAlias = COLUMN_ALIAS.guar_phone

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            ' Two fields, number and extension, are passed together and combined by
            ' PhoneNumberExt4. Payer Phone uses the same format on claim_phone and
            ' claim_phone_ext.
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = ColumnFormats.PhoneNumberExt4
            .SQLStatement = "17,19,21"
            .ColumnAlias = COLUMN_ALIAS.guar_phone_ext

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .SQLStatement = "17,18,19,21,22"
            .ColumnAlias = COLUMN_ALIAS.email_address

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'patient name
        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            ' Fourth sort key, so rows within a payer are ordered by patient name.
            .SortOrder = 4
            .ColumnAlias = COLUMN_ALIAS.patient_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'get person nbr.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            ' Uses the PersonNumber format and the default Picklist filter.
            .FilterColumn = "person_nbr"
            .FormatCol = ColumnFormats.PersonNumber
            .ColumnAlias = COLUMN_ALIAS.person_nbr

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = COLUMN_ALIAS.address_line_1

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = COLUMN_ALIAS.address_line_2

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            .ColumnAlias = COLUMN_ALIAS.city

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .ColumnAlias = COLUMN_ALIAS.state

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FormatCol = ColumnFormats.ZipNoStateAndCountry
            ' Zip is paired with country_id as a two-field filter column, and ZipNoStateAndCountry
            ' formats it.
            .FilterColumn = "zip, country_id"
            .ColumnAlias = COLUMN_ALIAS.zip

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "68"
            .ColumnAlias = COLUMN_ALIAS.county

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            ' Date columns mostly pair DateString formatting with a DateTime filter. The two
            ' timestamp columns instead use a YearMonthTimeStamp filter.
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.date_of_birth
            .FilterType = FilterTypes.DateTime

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            ' The formatted age uses AccountAgeF for display but only a text filter. The four
            ' blocks that follow expose the numeric age values for range filtering.
            .FormatCol = ColumnFormats.AccountAgeF
            .ColumnAlias = COLUMN_ALIAS.patient_age
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = FilterTypes.Numeric       'must be numeric so openclosestring method works
            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.patient_age_value
            ' All four numeric age columns carry the same "104" and are right-aligned.
            .SQLStatement = "104"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = FilterTypes.Numeric       'must be numeric so openclosestring method works
            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.patient_age_in_months_value
            .SQLStatement = "104"
        End With

        'increment the label cntr to get to the next column.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = FilterTypes.Numeric       'must be numeric so openclosestring method works
            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.patient_age_dos_value
            .SQLStatement = "104"
        End With

        'increment the label cntr to get to the next column.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = FilterTypes.Numeric       'must be numeric so openclosestring method works
            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.patient_age_in_months_on_dos_value
            .SQLStatement = "104"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'faci med rec.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            ' Displays with the Fac_PatId format and keeps the Picklist filter.
            .FormatCol = ColumnFormats.Fac_PatId
            .SQLStatement = "86"
            .ColumnAlias = COLUMN_ALIAS.facility_patient_id

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'get enc id.
        With gacColumns(iLabelCntr1)

            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "enc_nbr"
            ' Fifth sort key, after patient name. The encounter number is right-aligned and
            ' filtered as a number.
            .SortOrder = 5
            .ColumnAlias = COLUMN_ALIAS.enc_nbr
            .FilterType = FilterTypes.Numeric
            ' Twelve digit placeholders with no separator or decimal point. For example, 1234567
            ' prints as "1234567", with no thousands grouping.
            .ColumnFormat = "############"

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "83"
            .ColumnAlias = COLUMN_ALIAS.patient_type

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            .SQLStatement = "84"
            .ColumnAlias = COLUMN_ALIAS.patient_status
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_rsn_chng_desc"
            .SQLStatement = "85"
            .ColumnAlias = COLUMN_ALIAS.patient_status_rsn_chng

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'case num.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = "93"
            ' Both branches of this single-line If assign a value, so the default never survives
            ' here. With the CaseManagement1930 practice preference on, case numbers filter as
            ' numbers; otherwise they filter as text.
            If gcODBC.GetPracticePref(PreferenceKeyID.CaseManagement1930, False) Then .FilterType = FilterTypes.Numeric Else .FilterType = FilterTypes.Text

            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.case_number

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'case desc.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = "93"
            .ColumnAlias = COLUMN_ALIAS.case_desc

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'get case status (open or closed)
        With gacColumns(iLabelCntr1)

            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = "93"
            ' Only the true branch assigns, and it assigns Picklist, the same value the loop
            ' already set. Case status therefore filters as a picklist either way.
            If gcODBC.GetPracticePref(PreferenceKeyID.CaseManagement1930, False) Then .FilterType = FilterTypes.Picklist
            .ColumnAlias = COLUMN_ALIAS.case_sts
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'case emp.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            ' All four case columns carry "93". Only the employer name adds "94".
            .SQLStatement = "93,94"
            .ColumnAlias = COLUMN_ALIAS.case_emp_name

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The same source_type field appears twice: here as a visible text-filtered column,
            ' and again near the end as the hidden numeric "Source Type" under a different alias.
            .ColumnName = "ST"
            .ColumnWidth = 0
            .FilterColumn = "source_type"
            .ColumnAlias = COLUMN_ALIAS.source_type
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            ' The description has its own "33", while the raw code in the ST column above has
            ' none.
            .SQLStatement = "33"
            .ColumnAlias = COLUMN_ALIAS.source_type_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            ' Department, Modality and Component share "40" and each add a second number. "40"
            ' alone also appears on Rv Cd, Aft Care and Sv It Desc.
            .SQLStatement = "40,42"
            .ColumnAlias = COLUMN_ALIAS.department_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "40,43"
            .ColumnAlias = COLUMN_ALIAS.modality_desc

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "40,41"
            .ColumnAlias = COLUMN_ALIAS.component_desc

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            ' Place of service uses "105". No other column in the method uses it.
            .SQLStatement = "105"
            .ColumnAlias = COLUMN_ALIAS.place_of_service_desc

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = "40"
            .ColumnAlias = COLUMN_ALIAS.revenue_code

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnAlign = ColumnAlignment.Right
            .SQLStatement = "40"
            .ColumnAlias = COLUMN_ALIAS.aftercare_days
            ' Aftercare days filter as whole numbers and are right-aligned, unlike the revenue
            ' code beside them.
            .FilterType = FilterTypes.Numeric

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Payer Phone"
            .ColumnWidth = 150
            .FilterColumn = "claim_phone, claim_phone_ext"
            .FormatCol = ColumnFormats.PhoneNumberExt4
            .SQLStatement = "16"
            ' The alias is used exactly as it is named. Only this column and Group # use the
            ' calculated_column aliases.
            .ColumnAlias = COLUMN_ALIAS.calculated_column_8

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Resp Fin Class"
            .ColumnWidth = 0
            ' The responsible financial class has no SQLStatement. The primary, secondary and
            ' tertiary classes that follow each carry a two-number list.
            .FilterColumn = "resp_financial_class_desc"
            .ColumnAlias = COLUMN_ALIAS.resp_financial_class_desc
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pri Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc_1"
            .ColumnAlias = COLUMN_ALIAS.primary_financial_class
            .SQLStatement = "122,123"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1


        With gacColumns(iLabelCntr1)

            .ColumnName = "Sec Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc_2"
            .ColumnAlias = COLUMN_ALIAS.secondary_financial_class
            .SQLStatement = "118,120"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1


        With gacColumns(iLabelCntr1)

            .ColumnName = "Tert Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc_3"
            .ColumnAlias = COLUMN_ALIAS.tertiary_financial_class
            .SQLStatement = "119,121"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'policy nbr/payer id.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Policy #"
            .ColumnWidth = 60
            .FilterColumn = "policy_nbr"
            .SQLStatement = "16"
            ' Policy # and Group # both get an explicit width of 60 and share "16" with the payer
            ' name.
            .ColumnAlias = COLUMN_ALIAS.policy_nbr

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'group nbr
        With gacColumns(iLabelCntr1)

            .ColumnName = "Group #"
            .ColumnWidth = 60
            .FilterColumn = "group_nbr"
            .SQLStatement = "16"
            .ColumnAlias = COLUMN_ALIAS.calculated_column_14

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Sts"
            .ColumnWidth = 0
            ' The raw status code gets a text filter and no list. Its description in the next
            ' column carries "63".
            .FilterColumn = "charge_status"
            .ColumnAlias = COLUMN_ALIAS.charge_status
            .FilterType = FilterTypes.Text

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "charge_status_desc"
            .SQLStatement = "63"
            .ColumnAlias = COLUMN_ALIAS.charge_status_desc
            .FilterType = FilterTypes.Text
        End With
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "begin_date_of_service"
            .FormatCol = ColumnFormats.DateString
            ' Sixth and last sort key. The width of 58 is one of the few explicit widths.
            .SortOrder = 6
            .ColumnAlias = COLUMN_ALIAS.begin_date_of_service
            .FilterType = FilterTypes.DateTime
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "End Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "end_date_of_service"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.end_date_of_service
            .FilterType = FilterTypes.DateTime
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.closing_date
            .FilterType = FilterTypes.DateTime
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Enc Dt"
            .ColumnWidth = 0
            .FilterColumn = "billable_timestamp"
            ' Enc Dt uses DateTimeString formatting, while Crt Dt uses DateTimeStamp. Both filter
            ' with YearMonthTimeStamp, not DateTime.
            .FormatCol = ColumnFormats.DateTimeString
            .ColumnAlias = COLUMN_ALIAS.billable_timestamp
            .FilterType = FilterTypes.YearMonthTimeStamp
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Rsp Dt"
            .ColumnWidth = 0
            .FilterColumn = "pat_resp_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.pat_resp_date
            .FilterType = FilterTypes.DateTime

        End With
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pre Lst"
            .ColumnWidth = 0
            .FilterColumn = "pre_list_ind"
            .FormatCol = ColumnFormats.YNFormat
            .ColumnAlias = COLUMN_ALIAS.pre_list_ind

        End With
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pre Lst Dt"
            .ColumnWidth = 0
            .FilterColumn = "pre_list_eff_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.pre_list_eff_date
            .FilterType = FilterTypes.DateTime

        End With
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_desc"
            .ColumnAlias = COLUMN_ALIAS.agency_code_desc
            ' Collection agency is the only column in this date-heavy run with a list, "95", and
            ' it keeps the Picklist filter.
            .SQLStatement = "95"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'ins. pats first billdt
        With gacColumns(iLabelCntr1)

            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            ' The "First Bill Dt" header reads the final_bill_date field. The alias is
            ' ins_pat_first_bill_date.
            .FilterColumn = "final_bill_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.ins_pat_first_bill_date
            .FilterType = FilterTypes.DateTime

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'ins. pats last bill date.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.ins_pat_last_bill_date
            .FilterType = FilterTypes.DateTime

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'ins. crdt date.
        With gacColumns(iLabelCntr1)

            .ColumnName = "Crdt Dt"
            .ColumnWidth = 0
            .FilterColumn = "credit_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.ins_credit_date
            .FilterType = FilterTypes.DateTime

        End With

        'qual enc
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .FormatCol = ColumnFormats.YNFormat
            ' Sets Picklist explicitly even though that is already the default, so the filter type
            ' stays the same if the default in the loop changes.
            .FilterType = FilterTypes.Picklist
            .ColumnAlias = COLUMN_ALIAS.qualify_enc

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'stmt ctr
        With gacColumns(iLabelCntr1)
            .ColumnName = "Stmt Ctr"
            .ColumnWidth = 0
            .FilterColumn = "statement_counter"
            ' The statement counter filters as a whole number and is right-aligned.
            .FilterType = FilterTypes.Numeric
            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.ptpp_stmt_ctr
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "f.create_timestamp"
            ' Alias-qualified like guar_phone, and formatted with DateTimeStamp rather than
            ' DateTimeString.
            .FormatCol = ColumnFormats.DateTimeStamp
            .ColumnAlias = COLUMN_ALIAS.enc_create_timestamp
            .FilterType = FilterTypes.YearMonthTimeStamp

        End With

        'service item ID
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Sv It"
            ' The service item code gets a width of 36, and only its description carries "40".
            .ColumnWidth = 36
            .ColumnAlias = COLUMN_ALIAS.service_item_id
            .FilterColumn = "service_item_id"

        End With
        'service item desc

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_desc"
            .SQLStatement = "40"
            .ColumnAlias = COLUMN_ALIAS.service_item_desc

        End With

        'modifier 1
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            ' The four modifier columns set no FilterType or list, so each filters as a picklist
            ' on its own field.
            .FilterColumn = "modifier_1"
            .ColumnAlias = COLUMN_ALIAS.modifier_1

        End With

        'modifier 2
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = COLUMN_ALIAS.modifier_2

        End With

        'modifier 3
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = COLUMN_ALIAS.modifier_3

        End With

        'modifier 4
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = COLUMN_ALIAS.modifier_4

        End With

        'diag cat 1
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            ' Each diagnosis category column has its own number, 143 to 146 in column order, and a
            ' text filter.
            .SQLStatement = "143"
            .ColumnAlias = COLUMN_ALIAS.diag_cat
            .FilterType = FilterTypes.Text
        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "144"
            .ColumnAlias = COLUMN_ALIAS.diag_cat_2
            .FilterType = FilterTypes.Text
        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "145"
            .ColumnAlias = COLUMN_ALIAS.diag_cat_3
            .FilterType = FilterTypes.Text
        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "146"
            .ColumnAlias = COLUMN_ALIAS.diag_cat_4
            .FilterType = FilterTypes.Text

        End With

        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            ' The four diagnosis code columns and the four description columns that follow set no
            ' list or FilterType, so all eight keep the Picklist filter.
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_code

        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_code_2

        End With

        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_code_3

        End With

        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_code_4

        End With

        'ICD Description 1
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_desc

        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_desc_2

        End With

        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_desc_3

        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = COLUMN_ALIAS.icd9cm_desc_4

        End With

        ' Diagnosis Subgroup 1 - Grouping 1
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            ' The subgroup columns are declared in alternating pairs, Sub1 then Sub2 for each
            ' grouping. Their numbers do not run in slot order: Sub1 uses 131 to 134 and Sub2 uses
            ' 135 to 138.
            .SQLStatement = "131"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup1
            .FilterType = FilterTypes.Text
        End With

        ' Diagnosis Subgroup 2 - Grouping 1
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "135"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup2
            .FilterType = FilterTypes.Text

        End With

        'Diagnosis Subgroup 1 - Grouping 2
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "132"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup1_2
            .FilterType = FilterTypes.Text
        End With

        ' Diagnosis Subgroup 2 - Grouping 2
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "136"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup2_2
            .FilterType = FilterTypes.Text

        End With

        'Diagnosis Subgroup 1 - Grouping 3
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "133"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup1_3
            .FilterType = FilterTypes.Text

        End With

        ' Diagnosis Subgroup 2 - Grouping 3
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "137"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup2_3
            .FilterType = FilterTypes.Text

        End With

        'Diagnosis Subgroup 1 - Grouping 4
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "134"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup1_4
            .FilterType = FilterTypes.Text

        End With

        ' Diagnosis Subgroup 2 - Grouping 4
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "138"
            .ColumnAlias = COLUMN_ALIAS.diagnosis_subgroup2_4
            .FilterType = FilterTypes.Text
        End With

        'ICD Type 1
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            ' Diag Type 1 to 4 use "87" to "90". The Diag1 to Diag4 risk indicator columns later
            ' in the list carry the same four values in the same order.
            .SQLStatement = "87"
            .ColumnAlias = COLUMN_ALIAS.icd_type
        End With

        'ICD Type 2
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "88"
            .ColumnAlias = COLUMN_ALIAS.icd_type_2

        End With

        'ICD Type 3
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "89"
            .ColumnAlias = COLUMN_ALIAS.icd_type_3

        End With
        'ICD Type 4
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "90"
            .ColumnAlias = COLUMN_ALIAS.icd_type_4

        End With

        'notes
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Notes"
            .ColumnWidth = 0
            .FilterColumn = "notes"
            ' Notes keeps the Picklist default and has no list.
            .ColumnAlias = COLUMN_ALIAS.notes

        End With
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Ovr"
            .ColumnWidth = 0
            .FilterColumn = "override_ind"
            .FormatCol = ColumnFormats.YNFormat
            .ColumnAlias = COLUMN_ALIAS.override_ind

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "COB"
            .ColumnWidth = 24
            ' The coordination-of-benefits column gets a width of 24, the narrowest explicit width
            ' in the method.
            .FilterColumn = "cob"
            .ColumnAlias = COLUMN_ALIAS.cob

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Ins1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            ' The three insurance amounts and Pat Amt are currency-filtered and Amount-formatted
            ' but set no subtotal or report total.
            .FilterType = FilterTypes.Currency
            .FilterColumn = "cob1_amt"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.cob_1_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Ins2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.Currency
            .FilterColumn = "cob2_amt"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.cob_2_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Ins3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.Currency
            .FilterColumn = "cob3_amt"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.cob_3_amt

        End With

        'pat amt
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.Currency
            .FilterColumn = "pat_amt"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.pat_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'bad_debt
        With gacColumns(iLabelCntr1)

            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.Currency
            .FilterColumn = "baddebt_amt"
            .FormatCol = ColumnFormats.Amount
            ' Bad Debt carries "57". The Self Less Bad Debt column repeats "57" and adds "58".
            .SQLStatement = "57"
            .ColumnAlias = COLUMN_ALIAS.bad_debt

        End With

        'self less bad_debt
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            ' This is the first column that sums at both subtotal and report level. The same four
            ' total settings recur on Unappld Amt, Excpt Amt, the seven aging buckets and Resp
            ' Bal, 11 columns in all.
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterType = FilterTypes.Currency
            .FilterColumn = "self_less_baddebt_amt"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "57,58"
            .ColumnAlias = COLUMN_ALIAS.self_less_bad_debt

        End With

        'unappld_amt
        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Unappld Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterType = FilterTypes.Currency
            .FilterColumn = "unapplied_amt"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.unapplied_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .FilterColumn = "unit_price"
            .ColumnAlign = ColumnAlignment.Right
            ' Two sections, positive then negative. For example, -1234.5 prints as "-$1,234.50"
            ' and 0 prints as "$0.00".
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.unit_price
            .FilterType = FilterTypes.Currency

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'chg amt
        With gacColumns(iLabelCntr1)

            .ColumnName = "Chg Amt"
            ' Charge amount has a fixed width of 66 but no totals, unlike the aging buckets that
            ' also use width 66.
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "charge_amt"
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.charge_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The enterprise preference is read once into the variable, and both the header and
            ' the width below are derived from that single value.
            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedPricing14155, False)

            ' Trim turns a Nothing or whitespace-only name into "", and comparing it with
            ' CStr(Nothing) treats "" and Nothing alike. For example, "  " gives the header "User
            ' Defined Pricing1" and width -1, while "Contract" gives "Contract" and width 0. The
            ' header keeps the untrimmed text.
            .ColumnName = IIf(Trim(sUDDemoName1) <> CStr(Nothing), sUDDemoName1, "User Defined Pricing1")
            ' -1 is the same width the hidden columns use, so an unnamed pricing column is not
            ' offered.
            .ColumnWidth = IIf(Trim(sUDDemoName1) <> CStr(Nothing), 0, -1)
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "user_defined1_amt"
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.user_defined1

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The second pricing column repeats the logic of the first using its own preference
            ' key and variable.
            sUDDemoName2 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedPricing24156, False)

            .ColumnName = IIf(Trim(sUDDemoName2) <> CStr(Nothing), sUDDemoName2, "User Defined Pricing2")
            .ColumnWidth = IIf(Trim(sUDDemoName2) <> CStr(Nothing), 0, -1)
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "user_defined2_amt"
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.user_defined2

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'count
        With gacColumns(iLabelCntr1)

            .ColumnName = "Count"
            ' Count gets a width of 33 and is formatted as Amount, so fractional quantities
            ' display with decimals.
            .ColumnWidth = 33
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.NumericNoround  'quantities allow decimals
            .FilterColumn = "quantity"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.quantity

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The label for RVU slot 1 comes from element 1 of the label array. For example,
            ' "Work" gives the header "Work" here and "Work Total" in the next block. An empty or
            ' Nothing label gives "RVU 1" and "RVU Total 1".
            .ColumnName = IIf(saRVULabels(1) <> CStr(Nothing), saRVULabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu1"
            ' RVU 1 to 4 use "##0.00", while RVU 5 to 8 use "#.#0", a pattern with no zero
            ' placeholder before the decimal point.
            .ColumnFormat = "##0.00"
            .FormatCol = ColumnFormats.Amount
            ' All sixteen RVU value and total columns carry the same "73", and each filters as a
            ' number without rounding.
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu1
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The custom total name appends " Total" after the label, while the default puts the
            ' number last: "RVU Total 1", not "RVU 1 Total".
            .ColumnName = IIf(saRVULabels(1) <> CStr(Nothing), saRVULabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu1_total"
            ' Totals use thousands grouping. For example, 1234.567 prints as "1,234.57", and a
            ' negative value gets a leading minus.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu1_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(2) <> CStr(Nothing), saRVULabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu2
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(2) <> CStr(Nothing), saRVULabels(2) & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu2_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(3) <> CStr(Nothing), saRVULabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu3
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(3) <> CStr(Nothing), saRVULabels(3) & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu3_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(4) <> CStr(Nothing), saRVULabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu4
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(4) <> CStr(Nothing), saRVULabels(4) & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu4_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(5) <> CStr(Nothing), saRVULabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu5"
            ' The pattern changes here from "##0.00" to "#.#0" and stays that way for RVU 6, 7 and
            ' 8.
            .ColumnFormat = "#.#0"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu5
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(5) <> CStr(Nothing), saRVULabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu5_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(6) <> CStr(Nothing), saRVULabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu6
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(6) <> CStr(Nothing), saRVULabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu6_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(7) <> CStr(Nothing), saRVULabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu7
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(7) <> CStr(Nothing), saRVULabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu7_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(8) <> CStr(Nothing), saRVULabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .FormatCol = ColumnFormats.Amount
            .SQLStatement = "73"
            .ColumnAlias = COLUMN_ALIAS.rvu8
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        ' Unlike the other fifteen RVU columns, this total sets no FormatCol, so it keeps whatever
        ' default the column object starts with.
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(saRVULabels(8) <> CStr(Nothing), saRVULabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .FilterColumn = "rvu8_total"
            .SQLStatement = "73"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = COLUMN_ALIAS.rvu8_total
            .FilterType = FilterTypes.NumericNoround

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'excpt amt
        With gacColumns(iLabelCntr1)

            .ColumnName = "Excpt Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "exception_amt"
            ' CalcColumn is set only on this column and the seven aging buckets that follow, eight
            ' columns in total.
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.exception_amt
            .FilterType = FilterTypes.Currency

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' Seven contiguous day ranges follow in order: 0-30, 31-60, 61-90, 91-120, 121-150,
            ' 151-180 and an open-ended 181-up. Each bucket is width 66 with the same currency
            ' format and sums at subtotal and report level.
            .ColumnName = "0-30"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_0_30"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg0_30
            .FilterType = FilterTypes.Currency
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "31-60"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_31_60"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg31_60
            .FilterType = FilterTypes.Currency
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "61-90"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_61_90"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg61_90
            .FilterType = FilterTypes.Currency
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "91-120"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_91_120"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg91_120
            .FilterType = FilterTypes.Currency
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "121-150"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_121_150"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg121_150
            .FilterType = FilterTypes.Currency
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "151-180"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_151_180"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg151_180
            .FilterType = FilterTypes.Currency
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The last bucket has no upper limit, so its header reads "181-up".
            .ColumnName = "181-up"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterColumn = "chg_amt_181_up"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .CalcColumn = True
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.agg181_up
            .FilterType = FilterTypes.Currency

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The responsible balance uses the ins_amt alias. It sums at both levels but is not
            ' marked CalcColumn.
            .ColumnName = "Resp Bal"
            .ColumnWidth = 66
            .FilterColumn = "resp_amt"
            .ColumnAlign = ColumnAlignment.Right
            .SubTotal = True
            .SubTotalType = ReportTotalTypes.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.ins_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Ln Itm Amt"
            .ColumnWidth = 66
            ' The line item amount has width 66 but, unlike Resp Bal, sets no totals.
            .FilterColumn = "line_item_amt"
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.line_item_amt

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            .ColumnName = "Enc Bal"
            .ColumnWidth = 0
            .FilterColumn = "enc_bal"
            .ColumnAlign = ColumnAlignment.Right
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlias = COLUMN_ALIAS.ENCBAL
            ' The encounter balance is the only column carrying "113", and it sets no totals.
            .SQLStatement = "113"
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'outsource ind
        With gacColumns(iLabelCntr1)

            .ColumnName = "Out"
            .ColumnWidth = 0
            ' The outsource indicator keeps the Picklist filter and shows through YNFormat.
            .FilterColumn = "outsource_ind"
            .FormatCol = ColumnFormats.YNFormat
            .ColumnAlias = COLUMN_ALIAS.outsource_ind

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'ins first outsource date
        With gacColumns(iLabelCntr1)

            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = ColumnFormats.DateString
            .ColumnAlias = COLUMN_ALIAS.outsource_date
            .FilterType = FilterTypes.DateTime

        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        'outsource_agency_desc
        With gacColumns(iLabelCntr1)

            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' Only the true branch assigns Picklist, the value already set by default, so the
            ' ShowOutsourceAgency1793 preference does not change the filter type here.
            If gcODBC.GetPracticePref(PreferenceKeyID.ShowOutsourceAgency1793, False) Then .FilterType = FilterTypes.Picklist

            .SQLStatement = "66"
            .ColumnAlias = COLUMN_ALIAS.outsource_agency_desc
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' Each of the ten user-defined demographic columns reads its own enterprise preference
            ' key into the shared variable just before using it.
            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo14008, False)

            ' The test is inverted compared with the pricing columns, and the name is not trimmed.
            ' Nothing or "" gives the header "ud_demo1" and width -1, while a name of only spaces
            ' counts as set, becoming the header with width 0.
            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo1", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo1"
            ' All ten user-defined demographic columns start with "46", and the second number
            ' rises by one per slot, from 47 for ud_demo1 to 56 for ud_demo10.
            .SQLStatement = "46,47"
            .ColumnAlias = COLUMN_ALIAS.ud_demo1
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo24009, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo2", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "46,48"
            .ColumnAlias = COLUMN_ALIAS.ud_demo2
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo34010, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo3", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "46,49"
            .ColumnAlias = COLUMN_ALIAS.ud_demo3
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo44011, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo4", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "46,50"
            .ColumnAlias = COLUMN_ALIAS.ud_demo4
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo54051, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo5", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "46,51"
            .ColumnAlias = COLUMN_ALIAS.ud_demo5
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo64052, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo6", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "46,52"
            .ColumnAlias = COLUMN_ALIAS.ud_demo6
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo74053, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo7", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "46,53"
            .ColumnAlias = COLUMN_ALIAS.ud_demo7
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo84054, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo8", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "46,54"
            .ColumnAlias = COLUMN_ALIAS.ud_demo8
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo94055, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo9", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "46,55"
            .ColumnAlias = COLUMN_ALIAS.ud_demo9
        End With

        'increment the label cntr.
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            sUDDemoName1 = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DefaultUserDefinedDemo104056, False)

            .ColumnName = IIf(sUDDemoName1 = CStr(Nothing), "ud_demo10", sUDDemoName1)
            .ColumnWidth = IIf(sUDDemoName1 <> CStr(Nothing), 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "46,56"
            .ColumnAlias = COLUMN_ALIAS.ud_demo10
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' The five anesthesia columns share "59". Only Base Unit and Tot Tm are numeric
            ' filters; the other three keep the Picklist default.
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .SQLStatement = "59"
            .ColumnAlias = COLUMN_ALIAS.aneth_base_unit
            .FilterType = FilterTypes.NumericNoround
        End With

        'increment the label cntr.
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .SQLStatement = "59"
            .ColumnAlias = COLUMN_ALIAS.aneth_start_time

        End With

        'increment the label cntr.
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .SQLStatement = "59"
            .ColumnAlias = COLUMN_ALIAS.aneth_stop_time

        End With

        'increment the label cntr.
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .SQLStatement = "59"
            .ColumnAlias = COLUMN_ALIAS.aneth_total_time
            .FilterType = FilterTypes.NumericNoround
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' The counter is advanced inside this With block, before End With. The block has
            ' already bound this slot, so the anesthesia alternate code's settings still go to the
            ' same column.
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .SQLStatement = "59"
            .ColumnAlias = COLUMN_ALIAS.aneth_alt_code
            'increment the label cntr.
            iLabelCntr1 += 1
        End With
        ' No increment comes before this block because the previous With already advanced the
        ' counter, so the sliding fee description takes the next slot.
        With gacColumns(iLabelCntr1)

            .ColumnName = "SF Desc"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_sched_dtl_desc"
            .SQLStatement = "91"
            .ColumnAlias = COLUMN_ALIAS.sliding_fee_sched_dtl_desc
            .FilterType = FilterTypes.Text

        End With

        'hist family sz
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Hist Fm Sz"
            .ColumnWidth = 0
            ' The historical family columns, sliding fee description and Disc% share "91". The
            ' current family size, income and Ref columns share "112".
            .FilterColumn = "hist_family_size_nbr"

            .ColumnAlias = COLUMN_ALIAS.hist_family_size_number
            .ColumnAlign = ColumnAlignment.Right
            .SQLStatement = "91"
            .FilterType = FilterTypes.Numeric

        End With

        'hist family inc
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Hist Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_income"
            .ColumnAlias = COLUMN_ALIAS.hist_family_income
            .ColumnAlign = ColumnAlignment.Right
            ' Income uses the TwoPlaces format rather than Amount, and the same applies to the
            ' current family income and the sliding fee adjustment.
            .FormatCol = ColumnFormats.TwoPlaces
            .SQLStatement = "91"
            .FilterType = FilterTypes.Currency

        End With

        'family sz
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"

            .ColumnAlias = COLUMN_ALIAS.family_size_number
            .ColumnAlign = ColumnAlignment.Right
            .SQLStatement = "112"
            .FilterType = FilterTypes.Numeric

        End With

        'family inc
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"

            .ColumnAlias = COLUMN_ALIAS.family_income
            .ColumnAlign = ColumnAlignment.Right
            .FormatCol = ColumnFormats.TwoPlaces
            .SQLStatement = "112"
            .FilterType = FilterTypes.Currency

        End With

        'refused to report ind
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refused_to_report_ind"
            .ColumnAlias = COLUMN_ALIAS.refused_to_report_ind
            .ColumnAlign = ColumnAlignment.Center
            .SQLStatement = "112"
            ' The refused-to-report indicator is centered and set to a picklist filter explicitly.
            .FilterType = FilterTypes.Picklist
        End With

        'pct disc
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Disc%"
            .ColumnWidth = 0
            .FilterColumn = "percentage_discount"
            .ColumnAlias = COLUMN_ALIAS.percentage_discount
            .ColumnAlign = ColumnAlignment.Right
            .SQLStatement = "91"
            .FilterType = FilterTypes.NumericNoround

        End With

        'sliding fee adj
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "SAdj Amt"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_adj_amt"
            .FormatCol = ColumnFormats.TwoPlaces
            .ColumnAlias = COLUMN_ALIAS.sliding_fee_adj_amt
            .ColumnAlign = ColumnAlignment.Right
            ' The sliding fee adjustment is the only column carrying "92".
            .SQLStatement = "92"
            .FilterType = FilterTypes.Currency

        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            .FilterColumn = "poverty_pct"
            .FilterType = FilterTypes.Numeric
            .ColumnAlias = COLUMN_ALIAS.poverty_percent
            .ColumnAlign = ColumnAlignment.Right
            ' Percent of poverty and poverty category both carry "103". Percent filters as a
            ' number, and category as a picklist.
            .SQLStatement = "103"

        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = FilterTypes.Picklist
            .ColumnAlias = COLUMN_ALIAS.poverty_category
            .SQLStatement = "103"


        End With

        'homeless status
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' Each UDS-style column tests the DisplayUDSCodes4084 enterprise preference twice,
            ' once for the header and once for the width. There are 18 such columns, so 36 calls
            ' in all. When the preference is true, the column gets a readable header and width 0;
            ' when it is false, the header is the raw field name and the width is -1.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "69"
            .ColumnAlias = COLUMN_ALIAS.uds_homeless_status_desc
        End With

        'migrant worker status
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Migrant Worker Status", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "70"
            .ColumnAlias = COLUMN_ALIAS.uds_migrant_worker_status_desc
        End With

        'language barrier
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "71"
            .ColumnAlias = COLUMN_ALIAS.uds_language_barrier_desc
        End With

        'primary med coverage
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Primary Med Cov", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "72"
            .ColumnAlias = COLUMN_ALIAS.uds_primary_med_coverage_desc
        End With

        iLabelCntr1 += 1
        'marketing plan name
        With gacColumns(iLabelCntr1)

            ' The marketing plan name is a text filter with no list. The plan type carries "79",
            ' and Mrkt Desc carries three numbers.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = COLUMN_ALIAS.marketing_desc
            .FilterType = FilterTypes.Text

        End With

        iLabelCntr1 += 1
        'marketing plan type
        With gacColumns(iLabelCntr1)

            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "79"
            .ColumnAlias = COLUMN_ALIAS.marketing_plan_desc

        End With

        'mrkt desc
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            ' The "Mrkt Desc" header reads mrkt_comments, and the next column, "Mrkt Comments",
            ' reads mrkt_details. Each alias follows its field, not its header.
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "80,81,82"
            .ColumnAlias = COLUMN_ALIAS.mrkt_comments

        End With

        'mrkt comments
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .ColumnAlias = COLUMN_ALIAS.mrkt_details

        End With

        'add in RiskAdj Ind1 - 4
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = COLUMN_ALIAS.diag1_riskadjind
            .FormatCol = ColumnFormats.YNFormat
            ' The four risk-adjustment indicators carry "87" to "90", matching Diag Type 1 to 4 in
            ' the same order. They display through YNFormat.
            .SQLStatement = "87"
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = COLUMN_ALIAS.diag2_riskadjind
            .FormatCol = ColumnFormats.YNFormat
            .SQLStatement = "88"
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = COLUMN_ALIAS.diag3_riskadjind
            .FormatCol = ColumnFormats.YNFormat
            .SQLStatement = "89"
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = COLUMN_ALIAS.diag4_riskadjind
            .FormatCol = ColumnFormats.YNFormat
            .SQLStatement = "90"
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' Four hidden columns follow, each with a fixed width of -1 and its own ColumnType
            ' (Text, Number, OLE, Image). Their aliases still let the report refer to practice,
            ' source type, person and encounter IDs.
            .ColumnName = "Prac ID"

            .ColumnWidth = -1 'NOT_SELECTABLE_WIDTH
            .ColumnType = ColumnTypes.Text
            .FilterColumn = "f.practice_id"
            .ColumnAlias = COLUMN_ALIAS.practice_id

        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "Source Type"

            .ColumnWidth = -1 'NOT_SELECTABLE_WIDTH
            .ColumnType = ColumnTypes.Number
            .FilterColumn = "source_type"
            .ColumnAlias = COLUMN_ALIAS.source_type_hidden

        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "PersonID"

            .ColumnWidth = -1 'NOT_SELECTABLE_WIDTH
            .ColumnType = ColumnTypes.OLE
            .FilterColumn = "person_id"
            .ColumnAlias = COLUMN_ALIAS.person_id

        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = "SourceID (Hidden)"

            .ColumnWidth = -1 'NOT_SELECTABLE_WIDTH
            .ColumnType = ColumnTypes.Image
            .FilterColumn = "enc_id"
            ' This is the only column in the method with DrillColumn set. It sits on the hidden
            ' encounter ID.
            .DrillColumn = True
            .ColumnAlias = COLUMN_ALIAS.enc_id

        End With


        'Race
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' Race through Classification/Beneficiary repeat the preference-driven header and
            ' width pattern used by the homeless status column, each with its own single number
            ' from 96 to 108.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "96"
            .ColumnAlias = COLUMN_ALIAS.patient_race_desc
        End With

        'Ethnicity
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "97"
            .ColumnAlias = COLUMN_ALIAS.patient_ethnicity_desc
        End With

        'Tribal Affiliation
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "98"
            .ColumnAlias = COLUMN_ALIAS.uds_tribal_affiliaton_desc
        End With

        'Blood Quantum
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "99"
            .ColumnAlias = COLUMN_ALIAS.uds_blood_quantum_desc
        End With

        'School Based Health Care
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "100"
            .ColumnAlias = COLUMN_ALIAS.uds_school_hlth_ctr_desc
        End With

        'Public Housing Primary
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "101"
            .ColumnAlias = COLUMN_ALIAS.uds_pub_hsng_pri_care_desc
        End With

        'Veteran Status
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "102"
            .ColumnAlias = COLUMN_ALIAS.uds_veteran_status_desc
        End With

        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "106"
            .ColumnAlias = COLUMN_ALIAS.uds_descendancy_desc
        End With

        'IHS Eligibility Status
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "107"
            .ColumnAlias = COLUMN_ALIAS.uds_ihs_elig_status_desc
        End With

        'Classfication/Beneficiary
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "108"
            .ColumnAlias = COLUMN_ALIAS.uds_tribal_class_desc
        End With

        'Community Code
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' Community Code is the only column in this UDS run with a fixed header and width 0,
            ' so the display preference does not hide it.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Left
            .FilterColumn = "community_code_desc"
            .SQLStatement = "109"
            .ColumnAlias = COLUMN_ALIAS.community_code_desc
        End With

        'Consent To Treat Ind
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .ColumnAlias = COLUMN_ALIAS.uds_consent_to_treat_ind
            ' The consent indicator has no list and uses YNFormat, while the consent date uses
            ' DateString with a DateTime filter.
            .FormatCol = ColumnFormats.YNFormat
        End With

        'Consent To Treat Date
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = ColumnFormats.DateString
            .FilterType = FilterTypes.DateTime
            .ColumnAlias = COLUMN_ALIAS.uds_consent_to_treat_date
        End With

        'Homeless Status
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' This encounter-level homeless status, with "110", is separate from the patient-level
            ' homeless status earlier in the list, which carries "69".
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "110"
            .ColumnAlias = COLUMN_ALIAS.enc_homeless_status_desc
        End With


        'Primary Dental Prov Name
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayUDSCodes4084, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = ColumnAlignment.Left
            .SQLStatement = "111"
            .ColumnAlias = COLUMN_ALIAS.primary_dental_prov_name
        End With

        'Primary Encounter Rate SIM Category
        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' The primary, secondary and tertiary encounter-rate columns set no SQLStatement. Each
            ' SIM code is left-aligned, and each amount is right-aligned and currency-filtered.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Left
            .ColumnAlias = COLUMN_ALIAS.prim_enc_rate_sim_cat_code
            .FilterColumn = "prim_enc_rate_sim"

        End With

        iLabelCntr1 += 1

        'Primary Encounter Rate Amount
        With gacColumns(iLabelCntr1)

            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.Right
            ' Only ReportTotalType is set on the three encounter-rate amounts. Neither SubTotal
            ' nor ReportTotal is set to True, unlike the amount columns that do sum.
            .ReportTotalType = ReportTotalTypes.SUM
            .ColumnAlias = COLUMN_ALIAS.prim_enc_rate_amt
            .FilterColumn = "prim_enc_rate_amt"
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount

        End With


        iLabelCntr1 += 1

        'Secondary Encounter Rate SIM Category
        With gacColumns(iLabelCntr1)

            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = ColumnAlignment.Left
            .ColumnAlias = COLUMN_ALIAS.sec_enc_rate_sim_cat_code
        End With

        iLabelCntr1 += 1

        'Secondary Encounter Rate Amount
        With gacColumns(iLabelCntr1)

            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalTypes.SUM
            .ColumnAlias = COLUMN_ALIAS.sec_enc_rate_amt
            .FilterColumn = "sec_enc_rate_amt"
            .FilterType = FilterTypes.Currency
            .FormatCol = ColumnFormats.Amount
            .ColumnAlign = ColumnAlignment.Right

        End With

        iLabelCntr1 += 1

        'Tertiary Encounter Rate SIM Category
        With gacColumns(iLabelCntr1)

            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = ColumnAlignment.Left
            .ColumnAlias = COLUMN_ALIAS.ter_enc_rate_sim_cat_code

        End With

        iLabelCntr1 += 1

        'Tertiary Encounter Rate Amount
        With gacColumns(iLabelCntr1)

            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalTypes.SUM
            .FilterType = FilterTypes.Currency
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = ColumnFormats.Amount
            .ColumnAlign = ColumnAlignment.Right
            .ColumnAlias = COLUMN_ALIAS.ter_enc_rate_amt

        End With

        'Rx on File
        iLabelCntr1 += 1
        With gacColumns(iLabelCntr1)

            ' The prescription-on-file indicator is centered and shown through YNFormat, keeping
            ' the Picklist filter.
            .ColumnName = "Rx"
            .ColumnWidth = 0
            .FilterColumn = "rx_on_file_ind"
            .ColumnAlias = COLUMN_ALIAS.rx_on_file_ind
            .ColumnAlign = ColumnAlignment.Center
            .FormatCol = ColumnFormats.YNFormat

        End With
        'LocationID

        iLabelCntr1 += 1

        With gacColumns(iLabelCntr1)

            ' This is the last block and it lands on slot 218, the array's upper bound. It
            ' combines width -1 with the SelectableNot column type and a text filter on
            ' location_id.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1 'NOT_SELECTABLE_WIDTH
            .ColumnType = ColumnTypes.SelectableNot
            .FilterColumn = "location_id"
            .ColumnAlias = COLUMN_ALIAS.location_id
            .FilterType = FilterTypes.Text
        End With

    End Sub

#End Region

End Module
