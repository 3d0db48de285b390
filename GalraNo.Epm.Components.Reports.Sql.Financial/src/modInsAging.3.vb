' Builds the shared table of column definitions for one report and stores it in
' modReport.gacColumns, one configured MITAREXReportColumns object per slot from 1 through 221.
' Each definition sets a display label, a width, the database column used for filtering, an alias,
' display formatting, a filter kind, an optional comma-separated module list, and optional
' grouping, sorting, page-break and total settings. A few labels, widths and filter kinds are
' resolved while building, from practice or enterprise preferences and from RVU labels fetched
' through MITAREXFinancialRpts, so a rebuild picks up changed settings. Entries are addressed by
' position, so the order of the blocks fixes each column's index.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security

Partial Module modInsAging
    ''' <summary>
    ''' Rebuilds the whole column set on every call instead of patching it, in three phases: fetch
    ''' the RVU labels, allocate the array and give every slot a default object, then fill the slots
    ''' in order with a running counter. Each block sets only the properties that column needs on
    ''' top of a fresh MITAREXReportColumns whose FilterType the loop has already set to None.
    ''' Preferences are read again on every call, so labels and filter kinds track the current
    ''' settings only as of the last rebuild.
    ''' </summary>
    Private Sub SetupRptColumns()
        ' i drives only the initialization loop, while cnt is the running slot index that each
        ' block reads through its With and then advances. Short easily covers the 222 slots of the
        ' array, including the final value of cnt.
        Dim i As Short
        Dim cnt As Short
        ' Holds one demographic user-defined label preference at a time for columns #154 through
        ' #167. Each of those blocks reloads it before use, so no value carries over from one
        ' column to the next.
        Dim strDemoCol As String
        Dim cRptsFin As MITAREXFinancialRpts
        ' Holds the pricing-schedule label preference for columns #120 and #121 and is reloaded at
        ' the start of each of those two blocks.
        Dim strFinSpecCol As String

        'set up the filter fields
        Dim saSIM As String() = Nothing

        ' The MITAREXFinancialRpts instance is held only in this local variable and is used only
        ' to fetch the RVU labels.
        cRptsFin = New MITAREXFinancialRpts
        ' Fetched before gacColumns is touched because the RVU column labels near the end need it.
        ' If this call throws, the previous column array is still in place, since the reset below
        ' has not yet run.
        saSIM = cRptsFin.GetSIMPracticeRVULabels()

        ' Drops the previous column set so nothing from an earlier build survives. ReDim without
        ' Preserve would discard the old contents anyway.
        modReport.gacColumns = Nothing
        ' An upper bound of 221 creates slots 0 through 221. Slot 0 stays Nothing, and slots 1
        ' through 221 get exactly one block each. Adding a column means raising this bound;
        ' otherwise the extra block indexes past the end and throws IndexOutOfRangeException.
        ReDim modReport.gacColumns(221) 'columns available for selection
        ' Looping to UBound keeps the initialization in step with the ReDim bound, so every slot a
        ' block touches already holds an object. Without this, the first member access inside a
        ' With on an empty slot would throw NullReferenceException.
        For i = 1 To UBound(modReport.gacColumns)    'create object for each column
            modReport.gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
            ' Every column starts with FilterType None. Blocks that never assign FilterType keep
            ' this value, and the blocks that assign None explicitly end in the same state.
            modReport.gacColumns(i).FilterType = MITAREXFilterFields.FilterFieldType.None
        Next

        ' Starts at 1 to match the first filled slot, since slot 0 is unused. After the final
        ' block, cnt reaches 222, one past the last slot, and is not read again.
        cnt = 1  'we are starting with column number 1

        'column #1
        With modReport.gacColumns(cnt)
            ' Practice name is the first sort key, a grouping column and a page-break column, with
            ' a multiple-selection filter on practice_name. Together with location (sort 2) and
            ' payer (sort 3) it forms the three grouped, page-breaking levels that this routine
            ' defines.
            .ColumnName = "Prac Name"
            ' Most columns get width 0. Explicit widths such as 106, 80, 66 or 36 appear on only a
            ' few columns, and AppKeys.AUTO_COL_WIDTH is used on the hidden, drill and
            ' preference-labelled columns.
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = ColumnType.CHAR_FIELD
            .PageBreak = True
            ' Aliases come from ReportColumns for most columns and from AliasColumn for some
            ' others, such as the rendering provider, case description, department and several
            ' diagnosis subgroup columns. The alias constant is the only per-column identifier
            ' here besides the slot index.
            .ColumnAlias = ReportColumns.CC_PRACTICE_NAME
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #2
        With modReport.gacColumns(cnt)
            ' Section has no FilterType assignment, so it keeps None. Its module list joins three
            ' AppModules keys with commas, the same comma-separated form used by every multi-key
            ' SQLStatement in this routine.
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = ReportColumns.CC_SECTION
            .SQLStatement = AppModules.SECTION & "," & AppModules.USER_SECTION & "," & AppModules.PROV_SECTION
        End With
        cnt = cnt + 1

        'column #3
        With modReport.gacColumns(cnt)
            ' Location name is the second sort key and the second grouping level. It also has
            ' PageBreak set and a multiple-selection filter on location_name.
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = ColumnType.NUMERIC_FIELD
            .PageBreak = True
            .SQLStatement = AppModules.LOCATION
            .ColumnAlias = ReportColumns.CC_LOCATION_NAME
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #4
        With modReport.gacColumns(cnt)
            ' The heading comes from modReport.MMGetLocationSubGrp1Name when the column is built
            ' rather than from a literal, so it follows whatever that function returns at the time
            ' of the rebuild.
            .ColumnName = modReport.MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            ' The module list pairs LOCATION with the subgroup key. Column #5 does the same with
            ' LOCATION_SUBGROUP_2.
            .SQLStatement = AppModules.LOCATION & "," & AppModules.LOCATION_SUBGROUP_1
            .ColumnAlias = ReportColumns.CC_LOCATION_SUBGRP_1
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #5
        With modReport.gacColumns(cnt)
            ' The second location subgroup heading is also resolved at build time, through
            ' MMGetLocationSubGrp2Name.
            .ColumnName = modReport.MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = AppModules.LOCATION & "," & AppModules.LOCATION_SUBGROUP_2
            .ColumnAlias = ReportColumns.CC_LOCATION_SUBGRP_2
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #6
        With modReport.gacColumns(cnt)
            ' Payer name is the third sort key, the third grouping level and a page-break column,
            ' filtered by multiple selection.
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            .SortOrder = 3
            .ColumnGroupBy = True
            .PageBreak = True
            .SQLStatement = AppModules.PAYER
            .ColumnAlias = ReportColumns.CC_PAYER_NAME
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #7
        With modReport.gacColumns(cnt)
            ' Both payer subgroup headings, here and in column #8, come from modReport helper
            ' functions and are fixed for this build.
            .ColumnName = modReport.GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .SQLStatement = AppModules.PAYER_SUBGROUP_1
            .ColumnAlias = ReportColumns.CC_PAYER_SUBGRP_1
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #8
        With modReport.gacColumns(cnt)
            .ColumnName = modReport.GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .SQLStatement = AppModules.PAYER_SUBGROUP_1
            .ColumnAlias = ReportColumns.CC_PAYER_SUBGRP_2
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #9
        With modReport.gacColumns(cnt)
            ' Contracted indicator is shown centred with YES_NO formatting. It has no filter
            ' assignment, so it keeps the None default.
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = ColumnAlignment.CENTER_JUSTIFY
            .FormatCol = FormatColumn.YES_NO
            .ColumnAlias = ReportColumns.CC_CONTRACTED_PAYER_IND
        End With
        cnt = cnt + 1

        'column #10
        With modReport.gacColumns(cnt)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            ' The filter column list orders the name parts last, first, middle, while SQLColumn
            ' lists them first, middle, last, and FULL_NAME formatting is applied to the result.
            ' Column #14 uses the same split with the mid_ name columns.
            .FilterColumn = "phys_last_name, phys_first_name, phys_middle_name"
            .SQLColumn = "phys_first_name, phys_middle_name, phys_last_name"
            ' The same placeholder text is given to the encounter rendering column #11, so both
            ' rendering columns show identical text when no provider is present.
            .EmptyText = "<No Rendering>"
            .FormatCol = FormatColumn.FULL_NAME
            .ColumnAlias = AliasColumn.MM_RENDERING_PROVIDER_NAME
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #11
        With modReport.gacColumns(cnt)
            ' Encounter rendering has its own module key and no filter assignment, unlike the
            ' rendering column #10 above, which is multiple-selection.
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            .SQLStatement = AppModules.ENC_RENDERING_PROV
            .ColumnAlias = AliasColumn.MM_ENC_RENDERING_NAME
        End With
        cnt = cnt + 1

        'column #12
        With modReport.gacColumns(cnt)
            ' The two rendering-provider subgroup headings, here and in column #13, come from
            ' modReport helpers, and each column has its own AppModules key and a
            ' multiple-selection filter.
            .ColumnName = modReport.MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = AppModules.RENDERING_PROVIDER_SUBGROUP_1
            .ColumnAlias = ReportColumns.CC_PROVIDER_SUB1
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #13
        With modReport.gacColumns(cnt)
            .ColumnName = modReport.MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = AppModules.RENDERING_PROVIDER_SUBGROUP_2
            .ColumnAlias = ReportColumns.CC_PROVIDER_SUB2
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #14
        With modReport.gacColumns(cnt)
            ' The heading comes from the INS_AGING_RPT_ADD_PROV practice preference and falls back
            ' to "Addtl Prov". IIf is an ordinary function, so both branches are evaluated and the
            ' preference is read twice even when the fallback is used. CStr converts the Object
            ' that IIf returns.
            .ColumnName = CStr(IIf(gcODBC.GetPracticePref(PreferenceKeys.INS_AGING_RPT_ADD_PROV, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeys.INS_AGING_RPT_ADD_PROV, False), "Addtl Prov"))
            .ColumnWidth = 0
            ' Uses the same last-first-middle filter order and first-middle-last SQLColumn order
            ' as the rendering column, over the mid_ name fields, with FULL_NAME formatting.
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .SQLStatement = AppModules.ATTENDING_PROVIDER
            .FormatCol = FormatColumn.FULL_NAME
            .ColumnAlias = ReportColumns.MM_ADDTL_PROV
        End With
        cnt = cnt + 1

        'column #15
        With modReport.gacColumns(cnt)
            ' Columns #15 through #20 are provider-name columns, each tied to its own AppModules
            ' key. Among them, only the charge referring column #19 assigns a filter type.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = AppModules.ADMIT_PROVIDER
            .ColumnAlias = AliasColumn.MM_ADMITTING
        End With
        cnt = cnt + 1

        'column #16
        With modReport.gacColumns(cnt)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = AppModules.CONSULTING1_PROVIDER
            .ColumnAlias = ReportColumns.MM_CONSULT1
        End With
        cnt = cnt + 1

        'column #17
        With modReport.gacColumns(cnt)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = AppModules.CONSULTING2_PROVIDER
            .ColumnAlias = ReportColumns.MM_CONSULT2
        End With
        cnt = cnt + 1

        'column #18
        With modReport.gacColumns(cnt)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .SQLStatement = AppModules.REFERRING_PROVIDER
            .ColumnAlias = ReportColumns.MM_REFER
        End With
        cnt = cnt + 1

        'column #19
        With modReport.gacColumns(cnt)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_referring_name"
            ' Charge referring is the only provider column in this group with a multiple-selection
            ' filter.
            .SQLStatement = AppModules.CHG_REFERRING
            .ColumnAlias = ReportColumns.MM_CHG_REFERRING
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #20
        With modReport.gacColumns(cnt)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = AppModules.SUPERVISING_PROVIDER
            .ColumnAlias = ReportColumns.MM_SUPERVISOR
        End With
        cnt = cnt + 1

        'column #21
        With modReport.gacColumns(cnt)
            ' Facility is tied to LOCATION_FACILITY and has no filter assignment.
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .SQLStatement = AppModules.LOCATION_FACILITY
            .ColumnAlias = ReportColumns.CC_FACILITY_NAME
        End With
        cnt = cnt + 1

        'column #22
        With modReport.gacColumns(cnt)
            .ColumnName = "Guar Name"
            .ColumnWidth = 0
            .FilterColumn = "guar_name"
            ' Guarantor columns #22, #23 and #25 share the five-key guarantor module list. Day
            ' phone, column #24, uses only GUARANTOR, GUAR_SCHOOL and GUAR_STUD_RECORD.
            .SQLStatement = AppModules.GUARANTOR & "," & AppModules.GUAR_EMP & "," & AppModules.GUAR_SCHOOL & "," & AppModules.GUAR_STUD_RECORD & "," & AppModules.GUAR_ADDT_INFO
            .ColumnAlias = ReportColumns.CC_GUAR_NAME
        End With
        cnt = cnt + 1

        'column #23
        With modReport.gacColumns(cnt)
            .ColumnName = "Guar Phone"
            .ColumnWidth = 0
            ' The filter column is qualified with the f. prefix, as are the create timestamp and
            ' practice id columns further down, unlike most FilterColumn values here.
            .FilterColumn = "f.guar_phone"
            .FormatCol = FormatColumn.PHONE_NUMBER
            .SQLStatement = AppModules.GUARANTOR & "," & AppModules.GUAR_EMP & "," & AppModules.GUAR_SCHOOL & "," & AppModules.GUAR_STUD_RECORD & "," & AppModules.GUAR_ADDT_INFO
            .ColumnAlias = ReportColumns.CC_GUAR_PHONE
        End With
        cnt = cnt + 1

        'column #24
        With modReport.gacColumns(cnt)
            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            ' Two source fields, phone and extension, feed one column, and PHONE_EXT formatting
            ' combines them for display. Payer phone, column #57, follows the same pattern.
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = FormatColumn.PHONE_EXT
            .SQLStatement = AppModules.GUARANTOR & "," & AppModules.GUAR_SCHOOL & "," & AppModules.GUAR_STUD_RECORD
            .ColumnAlias = ReportColumns.CC_DAY_PHONE
        End With
        cnt = cnt + 1

        'column #25
        With modReport.gacColumns(cnt)
            ' Email address carries the full guarantor module list even though it has no
            ' formatting or filter of its own.
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .SQLStatement = AppModules.GUARANTOR & "," & AppModules.GUAR_EMP & "," & AppModules.GUAR_SCHOOL & "," & AppModules.GUAR_STUD_RECORD & "," & AppModules.GUAR_ADDT_INFO
            .ColumnAlias = ReportColumns.CC_EMAIL_ADDRESS
        End With
        cnt = cnt + 1

        'column #26
        With modReport.gacColumns(cnt)
            ' Patient name is the fourth sort key and one of the few columns with an explicit
            ' width, 106. It is not grouped and has no page break.
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            .SortOrder = 4
            .ColumnAlias = ReportColumns.CC_PATIENT_NAME
        End With
        cnt = cnt + 1

        'column #27
        With modReport.gacColumns(cnt)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            ' Person number uses PERSON_NBR formatting and keeps the None filter default.
            .FormatCol = FormatColumn.PERSON_NBR
            .ColumnAlias = ReportColumns.CC_PERSON_NBR
        End With
        cnt = cnt + 1

        'column #28
        With modReport.gacColumns(cnt)
            ' The address columns #28 through #32 have neither a module list nor a filter. Only
            ' the zip column adds formatting.
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = ReportColumns.CC_PATIENT_ADDRESSONE
        End With
        cnt = cnt + 1

        'column #29
        With modReport.gacColumns(cnt)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = ReportColumns.CC_PATIENT_ADDRESSTWO
        End With
        cnt = cnt + 1

        'column #30
        With modReport.gacColumns(cnt)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            .ColumnAlias = ReportColumns.CC_PATIENT_CITY
        End With
        cnt = cnt + 1

        'column #31
        With modReport.gacColumns(cnt)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .ColumnAlias = ReportColumns.CC_PATIENT_STATE
        End With
        cnt = cnt + 1

        'column #32
        With modReport.gacColumns(cnt)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FormatCol = FormatColumn.ZIP_CODE
            ' Zip is paired with country_id in the filter column list, and ZIP_CODE formatting is
            ' applied to the displayed value.
            .FilterColumn = "zip, country_id"
            .ColumnAlias = ReportColumns.CC_PATIENT_ZIP
        End With
        cnt = cnt + 1

        'column #33
        With modReport.gacColumns(cnt)
            .ColumnName = "County"
            .ColumnWidth = 0
            ' County is the only patient address column with a module key, PATIENT_COUNTY.
            .FilterColumn = "county_desc"
            .SQLStatement = AppModules.PATIENT_COUNTY
            .ColumnAlias = ReportColumns.CC_PATIENT_COUNTY
        End With
        cnt = cnt + 1

        'column #34
        With modReport.gacColumns(cnt)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            ' Birth date uses a MultipleDate filter and ANSI_DATE formatting. The same pairing
            ' recurs on most date columns below.
            .FilterColumn = "date_of_birth"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_DATE_OF_BIRTH
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #35
        With modReport.gacColumns(cnt)
            ' The formatted age uses PREF_AGE_OPTION formatting and a multiple-selection filter.
            ' The four plain-number age columns that follow use integer filters instead.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = FormatColumn.PREF_AGE_OPTION
            .ColumnAlias = ReportColumns.CC_PATIENT_AGE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #36
        With modReport.gacColumns(cnt)
            ' Columns #36 through #39 expose age in years or months, measured either as stored or
            ' on the date of service. Each uses an IntegerandNull filter, right alignment, and a
            ' module list taken from MMAppKeys.AGING_AGE_GROUP_PRPTY rather than AppModules.
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PATIENT_AGE_IN_YEARS
            .SQLStatement = MMAppKeys.AGING_AGE_GROUP_PRPTY
        End With
        cnt = cnt + 1

        'column #37
        With modReport.gacColumns(cnt)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PATIENT_AGE_IN_MONTHS
            .SQLStatement = MMAppKeys.AGING_AGE_GROUP_PRPTY
        End With
        cnt = cnt + 1

        'column #38
        With modReport.gacColumns(cnt)
            ' This is the date-of-service variant of age in years. Its alias and filter column
            ' differ from column #36, while its module key is the same.
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PATIENT_AGE_IN_YEARS_DOS
            .SQLStatement = MMAppKeys.AGING_AGE_GROUP_PRPTY
        End With
        cnt = cnt + 1

        'column #39
        With modReport.gacColumns(cnt)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PATIENT_AGE_MONTHS_DOS
            .SQLStatement = MMAppKeys.AGING_AGE_GROUP_PRPTY
        End With
        cnt = cnt + 1

        'column #40
        With modReport.gacColumns(cnt)
            ' Medical record number has its own MED_REC_NBR formatting and the MEDICAL_RECORD
            ' module key.
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = FormatColumn.MED_REC_NBR
            .SQLStatement = AppModules.MEDICAL_RECORD
            .ColumnAlias = ReportColumns.CC_MED_RECORD_NUM
        End With
        cnt = cnt + 1

        'column #41
        With modReport.gacColumns(cnt)
            ' The encounter number is the fifth sort key. It is right aligned with INTEGER_MASK,
            ' uses an IntegerandNull filter, and has width 36.
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "enc_nbr"
            .SortOrder = 5
            .ColumnAlias = ReportColumns.CC_ENC_NUMBER
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnFormat = MITAREXMatrix.INTEGER_MASK
        End With
        cnt = cnt + 1

        'column #42
        With modReport.gacColumns(cnt)
            ' Patient type has no filter assignment, while patient status, column #43, is
            ' multiple-selection. Both have their own module keys.
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = AppModules.PATIENT_TYPE
            .ColumnAlias = ReportColumns.CC_PATIENT_TYPE
        End With
        cnt = cnt + 1

        'column #43
        With modReport.gacColumns(cnt)
            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            .SQLStatement = AppModules.PATIENT_STATUS
            .ColumnAlias = ReportColumns.CC_PATIENT_STATUS
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #44
        With modReport.gacColumns(cnt)
            ' The patient status reason has its own module key and keeps the None filter default.
            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_rsn_chng_desc"
            .SQLStatement = AppModules.PATIENT_STATUS_RSN_CHNG
            .ColumnAlias = ReportColumns.CC_PAT_STS_RSN_CHNG
        End With
        cnt = cnt + 1

        'column #45
        With modReport.gacColumns(cnt)
            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = AppModules.USER
            ' The case number filter kind is chosen from the COMMUNITY_HOSPITAL practice
            ' preference when the columns are built: True gives IntegerandNull, anything else
            ' gives multiple selection. Changing the preference takes effect only after a rebuild.
            If gcODBC.GetPracticePref(PreferenceKeys.COMMUNITY_HOSPITAL, False) Then
                .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            Else
                .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
            End If
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_CASE_NBR
        End With
        cnt = cnt + 1

        'column #46
        With modReport.gacColumns(cnt)
            ' Case number, description, status and employer all include the USER module key. The
            ' employer adds CASE_EMP.
            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = AppModules.USER
            .ColumnAlias = AliasColumn.MM_CASE_DESC
        End With
        cnt = cnt + 1

        'column #47
        With modReport.gacColumns(cnt)
            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = AppModules.USER
            If gcODBC.GetPracticePref(PreferenceKeys.COMMUNITY_HOSPITAL, False) Then
                .FilterType = MITAREXFilterFields.FilterFieldType.None
            End If
            .ColumnAlias = ReportColumns.CC_CASE_STATUS
        End With
        cnt = cnt + 1

        'column #48
        With modReport.gacColumns(cnt)
            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            ' The case employer needs both module keys, joined in the usual comma-separated form.
            .SQLStatement = AppModules.USER & "," & AppModules.CASE_EMP
            .ColumnAlias = ReportColumns.CC_CASE_EMP
        End With
        cnt = cnt + 1

        'column #49
        With modReport.gacColumns(cnt)
            ' This short source-type column and the drill column #196 both read source_type, but
            ' with different aliases and column types. Only this one has a multiple-selection
            ' filter.
            .ColumnName = "ST"
            .ColumnWidth = 0
            .FilterColumn = "source_type"
            .ColumnAlias = AliasColumn.MM_SRC_TYPE_ID_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #50
        With modReport.gacColumns(cnt)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            ' The source type description pairs with the short code in column #49, and both are
            ' multiple-selection.
            .FilterColumn = "source_type_desc"
            .SQLStatement = AppModules.SRC_TYPE
            .ColumnAlias = ReportColumns.CC_SOURCE_TYPE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #51
        With modReport.gacColumns(cnt)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            ' Department uses DEPARTMENT plus ENC_DEPARTMENT. Modality and component, columns #52
            ' and #53, pair DEPARTMENT with their own keys. Revenue code, aftercare and service
            ' item description use DEPARTMENT alone.
            .SQLStatement = AppModules.DEPARTMENT & "," & AppModules.ENC_DEPARTMENT
            .ColumnAlias = AliasColumn.MM_DEPARTMENT_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #52
        With modReport.gacColumns(cnt)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = AppModules.DEPARTMENT & "," & AppModules.MODALITY
            .ColumnAlias = AliasColumn.MM_MODALITY_DESC
        End With
        cnt = cnt + 1

        'column #53
        With modReport.gacColumns(cnt)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = AppModules.DEPARTMENT & "," & AppModules.COMPONENT
            .ColumnAlias = AliasColumn.MM_BUSINESS_COMPONENT_DESC
        End With
        cnt = cnt + 1

        'column #54
        With modReport.gacColumns(cnt)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            ' Place of service has its own module key and keeps the None filter default.
            .SQLStatement = AppModules.PLACE_OF_SERVICE
            .ColumnAlias = ReportColumns.CC_PLACE_OF_SERVICE
        End With
        cnt = cnt + 1

        'column #55
        With modReport.gacColumns(cnt)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = AppModules.DEPARTMENT
            .ColumnAlias = ReportColumns.CC_REVENUE_CODE
        End With
        cnt = cnt + 1

        'column #56
        With modReport.gacColumns(cnt)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            ' Aftercare days is right aligned with an IntegerandNull filter, the only numeric
            ' filter among the DEPARTMENT-keyed columns.
            .FilterColumn = "aftercare_days"
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SQLStatement = AppModules.DEPARTMENT
            .ColumnAlias = ReportColumns.CC_AFTER_CARE
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
        End With
        cnt = cnt + 1

        'column #57
        With modReport.gacColumns(cnt)
            .ColumnName = "Payer Phone"
            ' Payer phone has width 150, the widest explicit width in this routine, and combines
            ' claim_phone with its extension through PHONE_EXT formatting.
            .ColumnWidth = 150
            .FilterColumn = "claim_phone, claim_phone_ext"
            .FormatCol = FormatColumn.PHONE_EXT
            .SQLStatement = AppModules.PAYER
            .ColumnAlias = ReportColumns.CC_CLAIMS_PHONE
        End With
        cnt = cnt + 1

        'column #58
        With modReport.gacColumns(cnt)
            ' The financial class has no module list but is multiple-selection.
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            .ColumnAlias = ReportColumns.CC_FINANCIAL_CLASS
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #59
        With modReport.gacColumns(cnt)
            .ColumnName = "Policy #"
            .ColumnWidth = 60
            .FilterColumn = "policy_nbr"
            ' The policy number needs PAYER and DOCUMENT_CONTXT, while the group number needs only
            ' PAYER. Both have width 60 and no filter.
            .SQLStatement = AppModules.PAYER & "," & AppModules.DOCUMENT_CONTXT
            .ColumnAlias = ReportColumns.CC_POLICY_NUM
        End With
        cnt = cnt + 1

        'column #60
        With modReport.gacColumns(cnt)
            .ColumnName = "Group #"
            .ColumnWidth = 60
            .FilterColumn = "group_nbr"
            .SQLStatement = AppModules.PAYER
            .ColumnAlias = ReportColumns.CC_GROUP_NUM
        End With
        cnt = cnt + 1

        'column #61
        With modReport.gacColumns(cnt)
            .ColumnName = "Sts"
            .ColumnWidth = 0
            ' Charge status code (#61) and its description (#62) are separate columns, both
            ' multiple-selection. Only the description carries a module key, ENC_CHARGE_STS.
            .FilterColumn = "charge_status"
            .ColumnAlias = ReportColumns.CC_CHARGE_STATUS
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #62
        With modReport.gacColumns(cnt)
            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "charge_status_desc"
            .SQLStatement = AppModules.ENC_CHARGE_STS
            .ColumnAlias = ReportColumns.CC_CHARGE_STATUS_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #63
        With modReport.gacColumns(cnt)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            ' Begin date of service is the sixth and last sort key. No column after this sets
            ' SortOrder, so the sort keys run 1 through 6 across practice, location, payer,
            ' patient name, encounter number and this date.
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FormatColumn.ANSI_DATE
            .SortOrder = 6
            .ColumnAlias = ReportColumns.CC_BEGIN_DOS
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #64
        With modReport.gacColumns(cnt)
            ' The end date, processing date, patient responsibility date, pre-list date, first and
            ' last bill dates, credit date and outsource date all use ANSI_DATE formatting with
            ' MultipleDate filters.
            .ColumnName = "End Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "end_date_of_service"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_END_DOS
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #65
        With modReport.gacColumns(cnt)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_PRIMARY_CLOSE_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #66
        With modReport.gacColumns(cnt)
            .ColumnName = "Enc Dt"
            .ColumnWidth = 0
            ' The encounter date is a timestamp, so it uses TIMESTAMP formatting and the
            ' MultipleTimeStampDate filter rather than the plain date filter.
            .FilterColumn = "billable_timestamp"
            .FormatCol = FormatColumn.TIMESTAMP
            .ColumnAlias = ReportColumns.CC_BILLABLE_TIMESTAMP
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleTimeStampDate
        End With
        cnt = cnt + 1

        'column #67
        With modReport.gacColumns(cnt)
            .ColumnName = "Pat Rsp Dt"
            .ColumnWidth = 0
            .FilterColumn = "pat_resp_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_PAT_RESP_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #68
        With modReport.gacColumns(cnt)
            .ColumnName = "Pre Lst"
            .ColumnWidth = 0
            ' The pre-list indicator is shown with YES_NO formatting. Its effective date is the
            ' next column, which has a date filter.
            .FilterColumn = "pre_list_ind"
            .FormatCol = FormatColumn.YES_NO
            .ColumnAlias = ReportColumns.CC_PRE_LIST
        End With
        cnt = cnt + 1

        'column #69
        With modReport.gacColumns(cnt)
            .ColumnName = "Pre Lst Dt"
            .ColumnWidth = 0
            .FilterColumn = "pre_list_eff_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_PRE_LIST_EFF_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #70
        With modReport.gacColumns(cnt)
            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_desc"   'new column - dlytic01.agency_desc
            .ColumnAlias = ReportColumns.CC_AGENCY
            ' Collection agency is the only column in this date-heavy stretch with a module key.
            .SQLStatement = AppModules.AGENCY
        End With
        cnt = cnt + 1

        'column #71
        With modReport.gacColumns(cnt)
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "final_bill_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_FINAL_BILL_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #72
        With modReport.gacColumns(cnt)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_LAST_BILL_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #73
        With modReport.gacColumns(cnt)
            .ColumnName = "Crd Dt"
            .ColumnWidth = 0
            .FilterColumn = "credit_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_CREDIT_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #74
        With modReport.gacColumns(cnt)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            ' The qualifying encounter indicator is a YES_NO column and assigns the None filter
            ' explicitly.
            .FilterColumn = "fqhc_enc_ind"
            .FormatCol = FormatColumn.YES_NO
            .FilterType = MITAREXFilterFields.FilterFieldType.None
            .ColumnAlias = ReportColumns.CC_QUALIFY_ENC
        End With
        cnt = cnt + 1

        'column #75
        With modReport.gacColumns(cnt)
            .ColumnName = "Stmt Ctr"
            .ColumnWidth = 0
            ' Both statement counters are right aligned with IntegerandNull filters. The account
            ' counter, column #76, has a literal numeric module list instead of AppModules
            ' constants.
            .FilterColumn = "statement_counter"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_STMT_CTR
        End With
        cnt = cnt + 1

        'column #76
        With modReport.gacColumns(cnt)
            .ColumnName = "Acct Stmt Ctr"
            .ColumnWidth = 0
            .FilterColumn = "acct_statement_counter"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            ' The list is written as a literal string in the same comma-separated form that the
            ' AppModules-based lists produce.
            .SQLStatement = "17,18,19,20,21,22"
            .ColumnAlias = ReportColumns.CC_ACCT_STMT_CTR
        End With
        cnt = cnt + 1

        'column #77
        With modReport.gacColumns(cnt)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            ' The create timestamp is qualified with the f. prefix and shown with DATE_TIME
            ' formatting, using the timestamp variant of the date filter.
            .FilterColumn = "f.create_timestamp"
            .FormatCol = FormatColumn.DATE_TIME
            .ColumnAlias = ReportColumns.CC_CREATE_DATE 'HD#29366
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleTimeStampDate
        End With
        cnt = cnt + 1

        'column #78
        With modReport.gacColumns(cnt)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            ' Service item id has width 36 and no module key, while its description, column #79,
            ' needs DEPARTMENT.
            .FilterColumn = "service_item_id"
            .ColumnAlias = ReportColumns.CC_SERVICE_ITEM_ID
        End With
        cnt = cnt + 1

        'column #79
        With modReport.gacColumns(cnt)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_desc"
            .SQLStatement = AppModules.DEPARTMENT
            .ColumnAlias = ReportColumns.CC_SERVICE_ITEM_DESC
        End With
        cnt = cnt + 1

        'column #80
        With modReport.gacColumns(cnt)
            ' Modifier columns #80 through #83 each map to one modifier field, with no module key
            ' and no filter.
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = ReportColumns.CC_MODIFIERONE
        End With
        cnt = cnt + 1

        'column #81
        With modReport.gacColumns(cnt)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = ReportColumns.CC_MODIFIERTWO
        End With
        cnt = cnt + 1

        'column #82
        With modReport.gacColumns(cnt)
            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = ReportColumns.CC_MODIFIERTHREE
        End With
        cnt = cnt + 1

        'column #83
        With modReport.gacColumns(cnt)
            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = ReportColumns.CC_MODIFIERFOUR
        End With
        cnt = cnt + 1

        'column #84
        With modReport.gacColumns(cnt)
            ' Diagnosis categories #84 through #87 are multiple-selection. The first uses
            ' DIAGNOSIS_CODE, and the others use DIAG_CAT_2 through DIAG_CAT_4.
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            .SQLStatement = AppModules.DIAGNOSIS_CODE
            .ColumnAlias = ReportColumns.CC_DIAG_CAT1_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #85
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = AppModules.DIAG_CAT_2
            .ColumnAlias = ReportColumns.CC_DIAG_CAT2_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #86
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = AppModules.DIAG_CAT_3
            .ColumnAlias = ReportColumns.CC_DIAG_CAT3_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #87
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = AppModules.DIAG_CAT_4
            .ColumnAlias = ReportColumns.CC_DIAG_CAT4_DESC
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #88
        With modReport.gacColumns(cnt)
            ' Diagnosis codes #88 through #91 and descriptions #92 through #95 read the four
            ' icd9cm_code fields directly, with no module key and no filter.
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = ReportColumns.CC_DIAG1
        End With
        cnt = cnt + 1

        'column #89
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = ReportColumns.CC_DIAG2
        End With
        cnt = cnt + 1

        'column #90
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = ReportColumns.CC_DIAG3
        End With
        cnt = cnt + 1

        'column #91
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = ReportColumns.CC_DIAG4
        End With
        cnt = cnt + 1

        'column #92
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = ReportColumns.CC_DIAG1_DESC
        End With
        cnt = cnt + 1

        'column #93
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = ReportColumns.CC_DIAG2_DESC
        End With
        cnt = cnt + 1

        'column #94
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = ReportColumns.CC_DIAG3_DESC
        End With
        cnt = cnt + 1

        'column #95
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = ReportColumns.CC_DIAG4_DESC
        End With
        cnt = cnt + 1

        'column #96
        With modReport.gacColumns(cnt)
            ' Columns #96 through #103 give two subgroup levels for each of the four diagnosis
            ' positions. Each has its own module key and a multiple-selection filter. The first
            ' pair uses ReportColumns aliases, and the rest use AliasColumn.
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_1
            .ColumnAlias = ReportColumns.CC_DIAGNOSIS_SUBGROUP1
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #97
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_2
            .ColumnAlias = ReportColumns.CC_DIAGNOSIS_SUBGROUP2
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #98
        With modReport.gacColumns(cnt)
            ' For the second to fourth diagnosis positions, the filter column names carry an _2,
            ' _3 or _4 suffix after the subgroup level, matching the DIAGNOSIS_GROUP key suffix.
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_1_2
            .ColumnAlias = AliasColumn.AC_DIAGNOSIS_SUBGROUP_1_2
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #99
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_2_2
            .ColumnAlias = AliasColumn.AC_DIAGNOSIS_SUBGROUP_2_2
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #100
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_1_3
            .ColumnAlias = AliasColumn.AC_DIAGNOSIS_SUBGROUP_1_3
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #101
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_2_3
            .ColumnAlias = AliasColumn.AC_DIAGNOSIS_SUBGROUP_2_3
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #102
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_1_4
            .ColumnAlias = AliasColumn.AC_DIAGNOSIS_SUBGROUP_1_4
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #103
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = AppModules.DIAGNOSIS_GROUP_2_4
            .ColumnAlias = AliasColumn.AC_DIAGNOSIS_SUBGROUP_2_4
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #104
        With modReport.gacColumns(cnt)
            ' Diagnosis types #104 through #107 use ICD_TYPE through ICD_TYPE_4. The risk
            ' indicator columns #191 through #194 reuse the same four keys.
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            .SQLStatement = AppModules.ICD_TYPE
            .ColumnAlias = ReportColumns.CC_DIAG_TYPE
        End With
        cnt = cnt + 1

        'column #105
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = AppModules.ICD_TYPE_2
            .ColumnAlias = ReportColumns.CC_DIAG_TYPE2
        End With
        cnt = cnt + 1

        'column #106
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = AppModules.ICD_TYPE_3
            .ColumnAlias = ReportColumns.CC_DIAG_TYPE3
        End With
        cnt = cnt + 1

        'column #107
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = AppModules.ICD_TYPE_4
            .ColumnAlias = ReportColumns.CC_DIAG_TYPE4
        End With
        cnt = cnt + 1

        'column #108
        With modReport.gacColumns(cnt)
            ' Notes is a plain text column with no module key, formatting or filter.
            .ColumnName = "Notes"
            .ColumnWidth = 0
            .FilterColumn = "notes"
            .ColumnAlias = ReportColumns.CC_NOTES
        End With
        cnt = cnt + 1

        'column #109
        With modReport.gacColumns(cnt)
            ' The override indicator uses YES_NO formatting with the default None filter.
            .ColumnName = "Ovr"
            .ColumnWidth = 0
            .FilterColumn = "override_ind"
            .FormatCol = FormatColumn.YES_NO
            .ColumnAlias = ReportColumns.CC_OVERRIDE
        End With
        cnt = cnt + 1

        'column #110
        With modReport.gacColumns(cnt)
            ' The COB column has width 24, the narrowest explicit width here.
            .ColumnName = "COB"
            .ColumnWidth = 24
            .FilterColumn = "cob"
            .ColumnAlias = ReportColumns.CC_COB
        End With
        cnt = cnt + 1

        'column #111
        With modReport.gacColumns(cnt)
            ' Amount columns #111 through #117 share one shape: right aligned, summed at both
            ' subtotal and report level, MONEY formatting, and a GreaterThanLessThanAmount filter
            ' on the named amount field.
            .ColumnName = "Ins1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "cob1_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS1_AMT
        End With
        cnt = cnt + 1

        'column #112
        With modReport.gacColumns(cnt)
            .ColumnName = "Ins2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "cob2_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS2_AMT
        End With
        cnt = cnt + 1

        'column #113
        With modReport.gacColumns(cnt)
            .ColumnName = "Ins3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "cob3_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS3_AMT
        End With
        cnt = cnt + 1

        'column #114
        With modReport.gacColumns(cnt)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "pat_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_PAT_AMT
        End With
        cnt = cnt + 1

        'column #115
        With modReport.gacColumns(cnt)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "baddebt_amt"
            .FormatCol = FormatColumn.MONEY
            ' Bad debt is the only one of these amount columns with a module key,
            ' REIMBURSEMENT_ENC.
            .SQLStatement = AppModules.REIMBURSEMENT_ENC
            .ColumnAlias = ReportColumns.CC_BAD_DEBT
        End With
        cnt = cnt + 1

        'column #116
        With modReport.gacColumns(cnt)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "self_less_baddebt_amt"
            .FormatCol = FormatColumn.MONEY
            ' Self less bad debt gets a literal numeric module list in the same comma-separated
            ' form as the AppModules-based lists.
            .SQLStatement = "57,58"
            .ColumnAlias = ReportColumns.CC_SELF_LESS_BAD_DEBT
        End With
        cnt = cnt + 1

        'column #117
        With modReport.gacColumns(cnt)
            .ColumnName = "Unappld Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            ' The unapplied amount has no module key, like the insurance and patient amounts.
            .FilterColumn = "unapplied_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_UNAPPLIED_AMT
        End With
        cnt = cnt + 1

        'column #118
        With modReport.gacColumns(cnt)
            ' Unit price is summed like the other amounts and, unlike the insurance amounts, also
            ' sets CURRENCY_MASK as its column format.
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .FilterColumn = "unit_price"
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_UNIT_PRICE
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #119
        With modReport.gacColumns(cnt)
            ' The charge, adjustment and payment amounts (#119, #122, #123) have explicit width
            ' 66, CURRENCY_MASK, sum totals and amount-range filters.
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "charge_amt"
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_CHARGE_AMOUNT
        End With
        cnt = cnt + 1

        'column #120
        With modReport.gacColumns(cnt)
            ' The heading comes from the EnterprisePricSchedUD1 enterprise preference. Trim makes
            ' a blank or whitespace-only value count as missing, because VB string comparison
            ' treats Nothing and "" as equal. For example, "   " trims to "", so the label becomes
            ' "User Defined Pricing1" with width AUTO_COL_WIDTH. "Fee A" gives the label "Fee A"
            ' with width 0, and the label keeps the untrimmed value.
            strFinSpecCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.EnterprisePricSchedUD1, False)
            .ColumnName = CStr(IIf(Trim(strFinSpecCol) <> Nothing, strFinSpecCol, "User Defined Pricing1"))
            ' IIf returns Object, so CShort is needed to store the chosen width. The same test as
            ' the label decides between 0 and AUTO_COL_WIDTH.
            .ColumnWidth = CShort(IIf(Trim(strFinSpecCol) <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            ' The two user-defined pricing columns have amount-range filters and MONEY formatting
            ' but no subtotal or report total, unlike the charge amount before them.
            .FilterColumn = "user_defined1_amt"
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_USER_FIELD1
        End With
        cnt = cnt + 1

        'column #121
        With modReport.gacColumns(cnt)
            ' The second pricing column repeats the same rule with EnterprisePricSchedUD2 and the
            ' fallback "User Defined Pricing2".
            strFinSpecCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.EnterprisePricSchedUD2, False)
            .ColumnName = CStr(IIf(Trim(strFinSpecCol) <> Nothing, strFinSpecCol, "User Defined Pricing2"))
            .ColumnWidth = CShort(IIf(Trim(strFinSpecCol) <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "user_defined2_amt"
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_USER_FIELD2
        End With
        cnt = cnt + 1

        'column #122
        With modReport.gacColumns(cnt)
            .ColumnName = "Adj Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            ' The adjustment total shares the charge amount's width, mask, totals and filter.
            .FilterColumn = "total_adj"
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_TOTAL_ADJ
        End With
        cnt = cnt + 1

        'column #123
        With modReport.gacColumns(cnt)
            .ColumnName = "Pay Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            ' The payment total follows the same pattern on total_paid.
            .FilterColumn = "total_paid"
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_TOTAL_PAID
        End With
        cnt = cnt + 1

        'column #124
        With modReport.gacColumns(cnt)
            ' Count sums the quantity field at both levels with a Numeric filter, and is displayed
            ' through MONEY formatting with DOLLARS_MASK at width 33.
            .ColumnName = "Count"
            .ColumnWidth = 33
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
            .FilterColumn = "quantity"
            .FormatCol = FormatColumn.MONEY
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .ColumnAlias = ReportColumns.CC_QUANTITY
        End With
        cnt = cnt + 1

        'column #125
        With modReport.gacColumns(cnt)
            ' Columns #125 through #140 form eight pairs, one per RVU label in saSIM(1) through
            ' saSIM(8). The first column of each pair shows the per-unit value and the second
            ' shows the summed total. A blank label falls back to "RVU n", so saSIM(1) = "" gives
            ' "RVU 1" here.
            .ColumnName = CStr(IIf(saSIM(1) <> Nothing, saSIM(1), "RVU 1"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu1"
            .ColumnFormat = MITAREXMatrix.AMOUNT_MASK
            .FormatCol = FormatColumn.MONEY
            ' Every RVU column carries the CPT_CODE_DIM module key and a Numeric filter.
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU1
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #126
        With modReport.gacColumns(cnt)
            ' The total column appends " Total" to the same label, or falls back to "RVU Total 1".
            ' IIf evaluates both branches, so the concatenation runs even when the fallback is
            ' chosen. For example, a label "Work" yields "Work" above and "Work Total" here.
            .ColumnName = CStr(IIf(saSIM(1) <> Nothing, saSIM(1) & " Total", "RVU Total 1"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            ' Only the total columns of each RVU pair are subtotalled and report-totalled. The
            ' per-unit columns carry no totals.
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu1_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU1_TOTAL
        End With
        cnt = cnt + 1

        'column #127
        With modReport.gacColumns(cnt)
            ' The second pair repeats the rule with saSIM(2), giving "RVU 2" and "RVU Total 2"
            ' when the label is blank.
            .ColumnName = CStr(IIf(saSIM(2) <> Nothing, saSIM(2), "RVU 2"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu2"
            .ColumnFormat = MITAREXMatrix.AMOUNT_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU2
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #128
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(2) <> Nothing, saSIM(2) & " Total", "RVU Total 2"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu2_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU2_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #129
        With modReport.gacColumns(cnt)
            ' The third and fourth pairs use saSIM(3) and saSIM(4) in the same way, with
            ' AMOUNT_MASK on the per-unit column.
            .ColumnName = CStr(IIf(saSIM(3) <> Nothing, saSIM(3), "RVU 3"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu3"
            .ColumnFormat = MITAREXMatrix.AMOUNT_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU3
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #130
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(3) <> Nothing, saSIM(3) & " Total", "RVU Total 3"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu3_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU3_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #131
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(4) <> Nothing, saSIM(4), "RVU 4"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu4"
            .ColumnFormat = MITAREXMatrix.AMOUNT_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU4
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #132
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(4) <> Nothing, saSIM(4) & " Total", "RVU Total 4"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu4_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU4_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #133
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(5) <> Nothing, saSIM(5), "RVU 5"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu5"
            ' For pairs five to eight, the per-unit column uses the literal format "#.#0" instead
            ' of AMOUNT_MASK. The total columns keep DOLLARS_MASK.
            .ColumnFormat = "#.#0"
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU5
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #134
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(5) <> Nothing, saSIM(5) & " Total", "RVU Total 5"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu5_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU5_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #135
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(6) <> Nothing, saSIM(6), "RVU 6"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU6
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #136
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(6) <> Nothing, saSIM(6) & " Total", "RVU Total 6"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu6_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU6_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #137
        With modReport.gacColumns(cnt)
            ' The seventh pair follows the same label fallback, with "RVU 7" and "RVU Total 7".
            .ColumnName = CStr(IIf(saSIM(7) <> Nothing, saSIM(7), "RVU 7"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU7
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #138
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(7) <> Nothing, saSIM(7) & " Total", "RVU Total 7"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu7_total"
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU7_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #139
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(8) <> Nothing, saSIM(8), "RVU 8"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .FormatCol = FormatColumn.MONEY
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnAlias = ReportColumns.CC_RVU8
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #140
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(saSIM(8) <> Nothing, saSIM(8) & " Total", "RVU Total 8"))
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "rvu8_total"
            ' The eighth total column sets the module key and DOLLARS_MASK like the others, and
            ' has no FormatCol assignment.
            .SQLStatement = AppModules.CPT_CODE_DIM
            .ColumnFormat = MITAREXMatrix.DOLLARS_MASK
            .ColumnAlias = ReportColumns.CC_RVU8_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #141
        With modReport.gacColumns(cnt)
            ' Exception amount is flagged CalcColumn, as are the seven aging buckets that follow.
            ' It is summed at both levels and filtered by amount range.
            .ColumnName = "Excpt Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .FilterColumn = "exception_amt"
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_EXCEPTION_AMT
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #142
        With modReport.gacColumns(cnt)
            ' The aging buckets #142 through #148 split amounts into day ranges 0-30, 31-60,
            ' 61-90, 91-120, 121-150, 151-180 and 181 upward. Each bucket is a summed, width-66,
            ' CalcColumn money column with its own chg_amt filter field.
            .ColumnName = "0-30"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_0_30"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_0_30
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #143
        With modReport.gacColumns(cnt)
            ' The second bucket starts at day 31, so adjacent bucket labels do not overlap.
            .ColumnName = "31-60"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_31_60"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_31_60
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #144
        With modReport.gacColumns(cnt)
            .ColumnName = "61-90"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_61_90"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_61_90
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #145
        With modReport.gacColumns(cnt)
            .ColumnName = "91-120"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_91_120"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_91_120
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #146
        With modReport.gacColumns(cnt)
            .ColumnName = "121-150"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_121_150"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_121_150
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #147
        With modReport.gacColumns(cnt)
            .ColumnName = "151-180"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_151_180"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_151_180
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #148
        With modReport.gacColumns(cnt)
            ' The last bucket has no upper bound and collects everything from day 181 on.
            .ColumnName = "181-up"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterColumn = "chg_amt_181_up"
            .ColumnFormat = MITAREXMatrix.CURRENCY_MASK
            .CalcColumn = True
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_INS_181_UP
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #149
        With modReport.gacColumns(cnt)
            ' Line item amount is summed at both levels with an amount-range filter, but has no
            ' column format mask.
            .ColumnName = "Ln Itm Amt"
            .ColumnWidth = 66
            .FilterColumn = "line_item_amt"
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SubTotal = True
            .SubTotalType = TotalType.SUM_TOTAL
            .ReportTotal = True
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_LINE_ITEM_AMT
        End With
        cnt = cnt + 1

        'column #150
        With modReport.gacColumns(cnt)
            ' Encounter balance uses AUTO_COL_WIDTH and the ENC_BALANCE module key. Unlike the
            ' neighbouring amounts, it is neither subtotalled nor report-totalled.
            .ColumnName = "Enc Bal"
            .ColumnWidth = AppKeys.AUTO_COL_WIDTH
            .FilterColumn = "enc_bal"
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FormatCol = FormatColumn.MONEY
            .ColumnAlias = ReportColumns.CC_ENC_BAL
            .SQLStatement = AppModules.ENC_BALANCE
        End With
        cnt = cnt + 1

        'column #151
        With modReport.gacColumns(cnt)
            ' The outsource indicator, date and agency form a group. Only the date has a filter,
            ' MultipleDate.
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = FormatColumn.YES_NO
            .ColumnAlias = ReportColumns.CC_OUTSOURCE_IND
        End With
        cnt = cnt + 1

        'column #152
        With modReport.gacColumns(cnt)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .ColumnAlias = ReportColumns.CC_OUTSOURCE_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
        End With
        cnt = cnt + 1

        'column #153
        With modReport.gacColumns(cnt)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' The OUT_ACCOUNT_TRACKING_ON practice preference is read at build time, and when it
            ' is true the agency filter is set to None.
            If gcODBC.GetPracticePref(PreferenceKeys.OUT_ACCOUNT_TRACKING_ON, False) Then
                .FilterType = MITAREXFilterFields.FilterFieldType.None
            End If
            .SQLStatement = AppModules.OUTSOURCE_AGENCY
            .ColumnAlias = ReportColumns.CC_OUTSOURCE_AGENCY
        End With
        cnt = cnt + 1

        'column #154
        With modReport.gacColumns(cnt)
            ' The heading comes from the DemographicUD1 enterprise preference, and "strDemoCol =
            ' Nothing" is true for both Nothing and "". A missing value gives the label "ud_demo1"
            ' with AUTO_COL_WIDTH. A whitespace-only value is not trimmed in columns #154 to #163,
            ' so it becomes the label with width 0, unlike columns #164 to #167, which apply Trim.
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD1, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo1", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo1"
            ' Columns #154 through #167 use literal two-number module lists that share the first
            ' number, 46, and differ in the second. The second number runs 47 to 56 for the first
            ' ten columns and 114 to 117 for the last four.
            .SQLStatement = "46,47"
            .ColumnAlias = ReportColumns.CC_UD_DEMO1
        End With
        cnt = cnt + 1

        'column #155
        With modReport.gacColumns(cnt)
            ' This column repeats the rule with DemographicUD2 and falls back to the label
            ' "ud_demo2".
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD2, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo2", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo2"
            .SQLStatement = "46,48"
            .ColumnAlias = ReportColumns.CC_UD_DEMO2
        End With
        cnt = cnt + 1

        'column #156
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD3, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo3", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo3"
            .SQLStatement = "46,49"
            .ColumnAlias = ReportColumns.CC_UD_DEMO3
        End With
        cnt = cnt + 1

        'column #157
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD4, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo4", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo4"
            .SQLStatement = "46,50"
            .ColumnAlias = ReportColumns.CC_UD_DEMO4
        End With
        cnt = cnt + 1

        'column #158
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD5, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo5", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo5"
            .SQLStatement = "46,51"
            .ColumnAlias = ReportColumns.CC_UD_DEMO5
        End With
        cnt = cnt + 1

        'column #159
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD6, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo6", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo6"
            .SQLStatement = "46,52"
            .ColumnAlias = ReportColumns.CC_UD_DEMO6
        End With
        cnt = cnt + 1

        'column #160
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD7, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo7", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo7"
            .SQLStatement = "46,53"
            .ColumnAlias = ReportColumns.CC_UD_DEMO7
        End With
        cnt = cnt + 1

        'column #161
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD8, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo8", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo8"
            .SQLStatement = "46,54"
            .ColumnAlias = ReportColumns.CC_UD_DEMO8
        End With
        cnt = cnt + 1

        'column #162
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD9, False)
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo9", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo9"
            .SQLStatement = "46,55"
            .ColumnAlias = ReportColumns.CC_UD_DEMO9
        End With
        cnt = cnt + 1

        'column #163
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD10, False)
            ' The tenth demographic column is the last one that compares the raw value without
            ' Trim.
            .ColumnName = CStr(IIf(strDemoCol = Nothing, "ud_demo10", strDemoCol))
            .ColumnWidth = CShort(IIf(strDemoCol <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo10"
            .SQLStatement = "46,56"
            .ColumnAlias = ReportColumns.CC_UD_DEMO10
        End With
        cnt = cnt + 1

        'column #164
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD11, False)
            ' From here the preference value is trimmed before the comparison, so "  " counts as
            ' missing and yields "ud_demo11" with AUTO_COL_WIDTH, while a non-blank value is used
            ' untrimmed as the label with width 0.
            .ColumnName = CStr(IIf(Trim(strDemoCol) <> Nothing, strDemoCol, "ud_demo11"))
            .ColumnWidth = CShort(IIf(Trim(strDemoCol) <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo11"
            .SQLStatement = "46,114"
            .ColumnAlias = ReportColumns.CC_UD_DEMO11
        End With
        cnt = cnt + 1

        'column #165
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD12, False)
            .ColumnName = CStr(IIf(Trim(strDemoCol) <> Nothing, strDemoCol, "ud_demo12"))
            .ColumnWidth = CShort(IIf(Trim(strDemoCol) <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo12"
            .SQLStatement = "46,115"
            .ColumnAlias = ReportColumns.CC_UD_DEMO12
        End With
        cnt = cnt + 1

        'column #166
        With modReport.gacColumns(cnt)
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD13, False)
            .ColumnName = CStr(IIf(Trim(strDemoCol) <> Nothing, strDemoCol, "ud_demo13"))
            .ColumnWidth = CShort(IIf(Trim(strDemoCol) <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo13"
            .SQLStatement = "46,116"
            .ColumnAlias = ReportColumns.CC_UD_DEMO13
        End With
        cnt = cnt + 1

        'column #167
        With modReport.gacColumns(cnt)
            ' The last demographic column follows the trimmed rule with DemographicUD14 and the
            ' module list ending in 117.
            strDemoCol = gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.DemographicUD14, False)
            .ColumnName = CStr(IIf(Trim(strDemoCol) <> Nothing, strDemoCol, "ud_demo14"))
            .ColumnWidth = CShort(IIf(Trim(strDemoCol) <> Nothing, 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ud_demo14"
            .SQLStatement = "46,117"
            .ColumnAlias = ReportColumns.CC_UD_DEMO14
        End With
        cnt = cnt + 1

        'column #168
        With modReport.gacColumns(cnt)
            ' Anesthesia columns #168 through #172 all carry the ANESTHESIA module key. Base unit
            ' and total time get Numeric filters, while the start time, stop time and alternate
            ' code have none.
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .SQLStatement = AppModules.ANESTHESIA
            .ColumnAlias = ReportColumns.CC_BASE_UNIT
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #169
        With modReport.gacColumns(cnt)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .SQLStatement = AppModules.ANESTHESIA
            .ColumnAlias = ReportColumns.CC_BEGIN_TIME
        End With
        cnt = cnt + 1

        'column #170
        With modReport.gacColumns(cnt)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .SQLStatement = AppModules.ANESTHESIA
            .ColumnAlias = ReportColumns.CC_END_TIME
        End With
        cnt = cnt + 1

        'column #171
        With modReport.gacColumns(cnt)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .SQLStatement = AppModules.ANESTHESIA
            .ColumnAlias = ReportColumns.CC_TOTAL_TIME
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #172
        With modReport.gacColumns(cnt)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .SQLStatement = AppModules.ANESTHESIA
            .ColumnAlias = ReportColumns.CC_ANESTH_ALT_CODE
        End With
        cnt = cnt + 1

        'column #173
        'new for RM 7.1.3
        With modReport.gacColumns(cnt)
            ' Sliding fee description is multiple-selection under FAMILY_FINANCIAL, the key shared
            ' by the historical family size, historical income and discount percentage columns.
            .ColumnName = "SF Desc"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_sched_dtl_desc"
            .SQLStatement = AppModules.FAMILY_FINANCIAL
            .ColumnAlias = ReportColumns.MM_SF_DESC_NAME
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        cnt = cnt + 1

        'column #174
        With modReport.gacColumns(cnt)
            ' The historical family size and income (#174, #175) use FAMILY_FINANCIAL. The current
            ' family size and income (#176, #177) and the refused indicator use VALID_SF_CHECK
            ' instead.
            .ColumnName = "Hist Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_size_nbr"
            .ColumnAlias = AliasColumn.MM_HIST_FM_SZ
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SQLStatement = AppModules.FAMILY_FINANCIAL
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
        End With
        cnt = cnt + 1

        'column #175
        With modReport.gacColumns(cnt)
            .ColumnName = "Hist Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_income"
            .ColumnAlias = AliasColumn.MM_HIST_FAMILY_INC
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            ' The income columns use CURRENCY formatting rather than MONEY, and their amount-range
            ' filters work like those on the charge amounts.
            .FormatCol = FormatColumn.CURRENCY
            .SQLStatement = AppModules.FAMILY_FINANCIAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #176
        With modReport.gacColumns(cnt)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .ColumnAlias = ReportColumns.CC_FAMILY_SIZE_NBR
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SQLStatement = AppModules.VALID_SF_CHECK
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
        End With
        cnt = cnt + 1

        'column #177
        With modReport.gacColumns(cnt)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"
            .ColumnAlias = ReportColumns.CC_FAMILY_INCOME
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .FormatCol = FormatColumn.CURRENCY
            .SQLStatement = AppModules.VALID_SF_CHECK
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #178
        'modified/renamed for RM#10655
        With modReport.gacColumns(cnt)
            .ColumnName = "Ref"
            .ColumnWidth = 0
            ' The refused indicator is centred and assigns the None filter explicitly. It has no
            ' YES_NO formatting.
            .FilterColumn = "refused_to_report_ind"
            .ColumnAlias = ReportColumns.CC_REFUSED_REPORT_IND
            .ColumnAlign = ColumnAlignment.CENTER_JUSTIFY 'added for HD#29532
            .SQLStatement = AppModules.VALID_SF_CHECK
            .FilterType = MITAREXFilterFields.FilterFieldType.None
        End With
        cnt = cnt + 1

        'column #179
        With modReport.gacColumns(cnt)
            .ColumnName = "Disc%"
            .ColumnWidth = 0
            ' Discount percentage is right aligned with a Numeric filter and no formatting.
            .FilterColumn = "percentage_discount"
            .ColumnAlias = AliasColumn.FC_PERC_DISC
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SQLStatement = AppModules.FAMILY_FINANCIAL
            .FilterType = MITAREXFilterFields.FilterFieldType.Numeric
        End With
        cnt = cnt + 1

        'column #180
        With modReport.gacColumns(cnt)
            .ColumnName = "SAdj Amt"
            .ColumnWidth = 0
            ' The sliding fee adjustment has CURRENCY formatting, an amount-range filter and the
            ' SLIDE_FEE_AMT module key, and its alias constant is ReportColumns.CC_COLUMN17.
            .FilterColumn = "sliding_fee_adj_amt"
            .FormatCol = FormatColumn.CURRENCY
            .ColumnAlias = ReportColumns.CC_COLUMN17
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SQLStatement = AppModules.SLIDE_FEE_AMT
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
        End With
        cnt = cnt + 1

        'column #181
        With modReport.gacColumns(cnt)
            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            ' Poverty percentage and poverty category share the POVERTY key. The percentage has an
            ' IntegerandNull filter, and the category assigns None.
            .FilterColumn = "poverty_pct"
            .FilterType = MITAREXFilterFields.FilterFieldType.IntegerandNull
            .ColumnAlias = AliasColumn.FC_POVERTY_PCT
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .SQLStatement = AppModules.POVERTY
        End With
        cnt = cnt + 1

        'column #182
        With modReport.gacColumns(cnt)
            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = MITAREXFilterFields.FilterFieldType.None
            .ColumnAlias = ReportColumns.FC_POVERTY_CAT
            .SQLStatement = AppModules.POVERTY
        End With
        cnt = cnt + 1

        'column #183
        With modReport.gacColumns(cnt)
            ' Controlled by the UdsFlag enterprise preference, which CBool reads once for the
            ' label and once more for the width. When it is true, the column gets a readable label
            ' and width 0. Otherwise the label is the raw field name, here
            ' "uds_homeless_status_desc", with AUTO_COL_WIDTH. Many later columns repeat this
            ' two-call pattern.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Homeless Status", "uds_homeless_status_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.HOMELESS_STATUS
            .ColumnAlias = ReportColumns.CC_HOMELESS_STATUS
        End With
        cnt = cnt + 1

        'column #184
        With modReport.gacColumns(cnt)
            ' This column repeats the UdsFlag rule, and all these columns set left alignment
            ' explicitly.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Migrant Worker Status", "uds_migrant_worker_status_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.MIGRANT_WORKER_STATUS
            .ColumnAlias = ReportColumns.CC_MIGRANT_WORKER_STATUS
        End With
        cnt = cnt + 1

        'column #185
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Language Barrier", "uds_language_barrier_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.LANGUAGE_BARRIER
            .ColumnAlias = ReportColumns.CC_LANGUAGE_BARRIER
        End With
        cnt = cnt + 1

        'column #186
        With modReport.gacColumns(cnt)
            ' Primary medical coverage follows the same UdsFlag label and width rule with its own
            ' module key.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Primary Med Cov", "uds_primary_med_coverage_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.PRIMARY_MED_COVERAGE
            .ColumnAlias = ReportColumns.CC_PRIMARY_MED_COV
        End With
        cnt = cnt + 1

        'column #187
        'new for RM#11289
        With modReport.gacColumns(cnt)
            ' Marketing columns #187 through #190 cover plan name, plan type, description and
            ' comments. Only the plan name is multiple-selection, and the plan type adds
            ' MARKETING_PLAN to MARKETING.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = ReportColumns.CC_MRKT_PLAN_NAME
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
            .SQLStatement = AppModules.MARKETING
        End With
        cnt = cnt + 1

        'column #188
        'new for RM#11289
        With modReport.gacColumns(cnt)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = AppModules.MARKETING & "," & AppModules.MARKETING_PLAN
            .ColumnAlias = ReportColumns.CC_MRKT_PLAN_TYPE
        End With
        cnt = cnt + 1

        'column #189
        'new for RM#11289
        With modReport.gacColumns(cnt)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            ' The marketing description carries a literal three-number module list rather than
            ' AppModules constants.
            .SQLStatement = "80,81,82"
            .ColumnAlias = ReportColumns.CC_MRKT_DESC
        End With
        cnt = cnt + 1

        'column #190
        'new for RM#11289
        With modReport.gacColumns(cnt)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            ' The marketing comments column has no module key and no filter.
            .FilterColumn = "mrkt_details"
            .ColumnAlias = ReportColumns.CC_MRKT_COMMENTS
        End With
        cnt = cnt + 1

        'column #191    'new per HD# 21563
        With modReport.gacColumns(cnt)
            ' Risk adjustment indicators #191 through #194 show one YES_NO flag per diagnosis
            ' position and reuse the ICD_TYPE keys of columns #104 through #107.
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = ReportColumns.CC_DIAG1_RSK
            .FormatCol = FormatColumn.YES_NO
            .SQLStatement = AppModules.ICD_TYPE
        End With
        cnt = cnt + 1

        'column #192    'new per HD# 21563
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = ReportColumns.CC_DIAG2_RSK
            .FormatCol = FormatColumn.YES_NO
            .SQLStatement = AppModules.ICD_TYPE_2
        End With
        cnt = cnt + 1

        'column #193    'new per HD# 21563
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = ReportColumns.CC_DIAG3_RSK
            .FormatCol = FormatColumn.YES_NO
            .SQLStatement = AppModules.ICD_TYPE_3
        End With
        cnt = cnt + 1

        'column #194    'new per HD# 21563
        With modReport.gacColumns(cnt)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = ReportColumns.CC_DIAG4_RSK
            .FormatCol = FormatColumn.YES_NO
            .SQLStatement = AppModules.ICD_TYPE_4
        End With
        cnt = cnt + 1

        'column #195
        With modReport.gacColumns(cnt)
            ' Columns #195 through #198 are drill columns with AUTO_COL_WIDTH and DRILL_ column
            ' types for practice, source type, person and encounter id. Only the encounter id sets
            ' DrillColumn to True.
            .ColumnName = "Prac ID"
            .ColumnWidth = AppKeys.AUTO_COL_WIDTH
            .ColumnType = ColumnType.DRILL_PRACTICE_ID
            ' The practice id is qualified with the f. prefix.
            .FilterColumn = "f.practice_id"
            .ColumnAlias = ReportColumns.CC_PRACTICE_ID
        End With
        cnt = cnt + 1

        'column #196
        With modReport.gacColumns(cnt)
            .ColumnName = "Source Type"
            .ColumnWidth = AppKeys.AUTO_COL_WIDTH
            ' This source_type entry is the drill counterpart of the multiple-selection column #49
            ' and has no filter of its own.
            .FilterColumn = "source_type"
            .ColumnType = ColumnType.DRILL_OTHERS
            .ColumnAlias = ReportColumns.CC_SOURCE
        End With
        cnt = cnt + 1

        'column #197
        With modReport.gacColumns(cnt)
            .ColumnName = "PersonID"
            .ColumnWidth = AppKeys.AUTO_COL_WIDTH
            .ColumnType = ColumnType.DRILL_PERSON_ID
            .FilterColumn = "person_id"
            .ColumnAlias = ReportColumns.CC_PERSON_ID
        End With
        cnt = cnt + 1

        'column #198
        With modReport.gacColumns(cnt)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = AppKeys.AUTO_COL_WIDTH
            .ColumnType = ColumnType.DRILL_SOURCE_ID
            ' The encounter id is the source id of the drill set and the only column in this
            ' routine with DrillColumn set.
            .FilterColumn = "enc_id"
            .DrillColumn = True
            .ColumnAlias = ReportColumns.CC_ENC_ID
        End With
        cnt = cnt + 1

        'column #199
        With modReport.gacColumns(cnt)
            ' Race, ethnicity and the following tribal, school, housing, veteran, descendancy,
            ' eligibility and classification columns all use the same UdsFlag rule for label and
            ' width.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Race", "race_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "race_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.RACE
            .ColumnAlias = ReportColumns.CC_RACE
        End With
        cnt = cnt + 1

        'column #200
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Ethnicity", "ethnicity_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.ETHNICITY
            .ColumnAlias = ReportColumns.CC_ETHNICITY
        End With
        cnt = cnt + 1

        'column #201
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Tribal Affiliation", "uds_tribal_affiliation_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.TRIBAL_AFFILIATION
            .ColumnAlias = ReportColumns.CC_TRIBAL_AFFILIATION
        End With
        cnt = cnt + 1

        'column #202
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Blood Quantum", "uds_blood_quantum_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            ' Blood quantum is given a literal single-number module list instead of an AppModules
            ' constant.
            .SQLStatement = "99"
            .ColumnAlias = ReportColumns.CC_BLOOD_QUANTUM
        End With
        cnt = cnt + 1

        'column #203 new RM#14894
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "School Based Hlth Care", "uds_school_hlth_ctr_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.SCHOOL_HEALTH
            .ColumnAlias = ReportColumns.CC_SCHOOL_HEALTH_CENTER 'new for RM#14894
        End With
        cnt = cnt + 1

        'column #204 new RM#14970
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Public Housing Primary", "uds_pub_hsng_pri_care_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.PUBLIC_HOUSING_PRIMARY_CARE
            .ColumnAlias = ReportColumns.CC_PUB_HSG_PRI_CARE 'new for RM#14970
        End With
        cnt = cnt + 1

        'column #205 new RM#14971
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Veteran Status", "uds_veteran_status_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.VETERAN_STATUS
            .ColumnAlias = ReportColumns.CC_VETERAN_STATUS 'new for RM#14971
        End With
        cnt = cnt + 1

        'column #206 new RM#16097
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Descendancy", "uds_descendancy_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.DESCENDANCY_STATUS
            .ColumnAlias = ReportColumns.CC_DESCENDENCY_STATUS 'new for RM#16097
        End With
        cnt = cnt + 1

        'column #207 new RM#16946
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "IHS Eligibility Status", "uds_ihs_elig_status_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.IHS_ELIG_STATUS
            .ColumnAlias = ReportColumns.CC_IHS_ELIG_STATUS 'new for RM#16946
        End With
        cnt = cnt + 1

        'column #208 new RM#16947
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Classfication/Beneficiary", "uds_tribal_class_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.HEALTH_TRIBES
            .ColumnAlias = ReportColumns.CC_HEALTH_TRIBES 'new for RM#16947
        End With
        cnt = cnt + 1

        'column #209 new RM#21188
        With modReport.gacColumns(cnt)
            ' Community code has a fixed label and width 0, so it is not affected by UdsFlag.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .FilterColumn = "community_code_desc"
            .SQLStatement = AppModules.COMMUNITY_CODE
            .ColumnAlias = ReportColumns.CC_COMMUNITY_CODE_DESC
        End With
        cnt = cnt + 1

        'column #210 new RM#22474
        With modReport.gacColumns(cnt)
            ' The consent indicator follows the UdsFlag rule and YES_NO formatting and has no
            ' module key. The consent date adds ANSI_DATE formatting and a MultipleDate filter.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Consent To Treat Ind", "uds_consent_to_treat_ind"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = FormatColumn.YES_NO
            .ColumnAlias = ReportColumns.CC_CONSENT_TO_TREAT_IND
        End With
        cnt = cnt + 1

        'column #211
        With modReport.gacColumns(cnt)
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Consent To Treat Date", "uds_consent_to_treat_date"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = FormatColumn.ANSI_DATE
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleDate
            .ColumnAlias = ReportColumns.CC_CONSENT_TO_TREAT_DATE
        End With
        cnt = cnt + 1

        'column #212  RM#24247
        With modReport.gacColumns(cnt)
            ' Encounter homeless status follows the UdsFlag rule under its own
            ' ENCOUNTER_HOMELESS_STATUS key, separate from the patient-level homeless status
            ' column #183.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Enc Homeless Status", "enc_homeless_status_desc"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .SQLStatement = AppModules.ENCOUNTER_HOMELESS_STATUS
            .ColumnAlias = ReportColumns.CC_ENC_HOMELESS_STATUS
        End With
        cnt = cnt + 1

        'column #213
        With modReport.gacColumns(cnt)
            ' Primary dental provider name also follows the UdsFlag rule, with the
            ' PRIMARY_FAMILY_DENTAL_PROV_NAME module key.
            .ColumnName = CStr(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), "Prim Dental Prov Name", "primary_dental_prov_name"))
            .ColumnWidth = CShort(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeys.UdsFlag, False)), 0, AppKeys.AUTO_COL_WIDTH))
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PRIMARY_FAMILY_DENTAL_PROV_NAME
            .SQLStatement = AppModules.PRIMARY_FAMILY_DENTAL_PROV_NAME
        End With
        cnt = cnt + 1

        'column #214
        With modReport.gacColumns(cnt)
            ' Columns #214 through #219 form primary, secondary and tertiary pairs. The SIM column
            ' of each pair is left aligned with no filter, and the amount column is right aligned
            ' with MONEY formatting, an amount-range filter and ReportTotalType SUM_TOTAL.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PRIM_ENC_RATE_SIM
            .FilterColumn = "prim_enc_rate_sim" 'HD 66822
        End With
        ' From here the counter advances with +=, which is equivalent to the earlier cnt = cnt +
        ' 1.
        cnt += 1

        'column #215
        With modReport.gacColumns(cnt)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_PRIM_ENC_RATE_AMT
        End With
        cnt += 1

        'column #216
        With modReport.gacColumns(cnt)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim" 'HD 66822
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_SEC_ENC_RATE_SIM
        End With
        cnt += 1

        'column #217
        With modReport.gacColumns(cnt)
            ' The secondary amount column mirrors the primary one on sec_enc_rate_amt.
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_SEC_ENC_RATE_AMT
        End With
        cnt += 1

        'column #218
        With modReport.gacColumns(cnt)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim" 'HD 66822
            .ColumnAlign = ColumnAlignment.LEFT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_TER_ENC_RATE_SIM
        End With
        cnt += 1

        'column #219
        With modReport.gacColumns(cnt)
            ' The tertiary amount column mirrors the primary one on ter_enc_rate_amt.
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = TotalType.SUM_TOTAL
            .FilterType = MITAREXFilterFields.FilterFieldType.GreaterThanLessThanAmount
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = FormatColumn.MONEY
            .ColumnAlign = ColumnAlignment.RIGHT_JUSTIFY
            .ColumnAlias = ReportColumns.CC_TER_ENC_RATE_AMT
        End With
        cnt += 1

        'column #220
        With modReport.gacColumns(cnt)
            ' The Rx on-file indicator is centred with YES_NO formatting and keeps the None
            ' filter.
            .ColumnName = "Rx"
            .ColumnWidth = 0
            .FilterColumn = "rx_on_file_ind"
            .ColumnAlias = ReportColumns.CC_RX
            .ColumnAlign = ColumnAlignment.CENTER_JUSTIFY
            .FormatCol = FormatColumn.YES_NO
        End With
        cnt += 1

        'column #221
        With modReport.gacColumns(cnt)
            ' The last column fills slot 221, the array's upper bound. It is a HIDDEN_FIELD with
            ' AUTO_COL_WIDTH that still offers a multiple-selection filter on location_id.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = AppKeys.AUTO_COL_WIDTH
            .ColumnType = ColumnType.HIDDEN_FIELD
            .FilterColumn = "location_id"
            .ColumnAlias = ReportColumns.CC_LOCATION_ID
            .FilterType = MITAREXFilterFields.FilterFieldType.MultipleSelection
        End With
        ' Leaves cnt at 222, one past the last slot, and this value is not used afterwards.
        cnt += 1

    End Sub
End Module
