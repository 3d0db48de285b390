' Builds the full column catalogue of one report into the module-level array gacColumns. A single
' private procedure first erases and re-creates the array. It then seeds every slot from index 1
' with a fresh MITAREXReportColumns whose filter type is User, and fills one slot per With block
' in a fixed order, driven by a Short counter that starts at 1. Captions and visibility for a
' number of slots come from enterprise and practice preferences read through gcODBC, and from RVU
' labels fetched through an MITAREXFinancialRpts instance. The procedure also writes msPatProv,
' which is not declared inside it, so that value outlives the call.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modActDtl

    ''' <summary>
    ''' Fills gacColumns with the full column catalogue of the detailed transactions report, one
    ''' MITAREXReportColumns per position. Several captions and widths are taken from enterprise
    ''' and practice preferences during the build. The catalogue therefore reflects the settings
    ''' in force at the time of the call, and a later preference change needs another call.
    ''' </summary>
    Private Sub SetupRptColumns()

        ' Read once, before any column is touched; it decides only whether the two Ent BG columns
        ' get fixed widths or are hidden. CType raises an exception if the preference value cannot
        ' be converted to Boolean. This read and the RVU label fetch both run before gacColumns is
        ' erased, so a failure in either leaves the previous catalogue in place.
        Dim lob1099 As Boolean
        ' iDx only drives the seeding loop. iPosition is the running slot number that each With
        ' block increments before use, so a column's slot is fixed by how many blocks come before
        ' it, not by anything stored on the column.
        Dim iDx As Short, iPosition As Short
        ' Created here only to fetch the RVU captions; nothing else on the instance is used in
        ' this procedure.
        Dim cls As New MITAREXFinancialRpts
        lob1099 = CType(MITAREXFinancialRptsGlobals.gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_LOB_1099_ENABLED), Boolean)
        ' Scratch holder reused by the two user-defined pricing columns and the fourteen
        ' user-defined demographic columns. Each of those blocks reloads it from its own
        ' preference before reading it, so no value carries from one column into the next.
        Dim sSIMPRN As String
        ' The array is indexed 1 through 8 further down, one element per RVU value/total pair, so
        ' it needs an upper bound of at least 8; a shorter array raises IndexOutOfRangeException
        ' partway through the build, after gacColumns has already been erased. An element that is
        ' Nothing or empty compares equal to vbNullString under VB string comparison, which is
        ' what selects the fixed 'RVU n' captions.
        Dim svuLabels As String() = cls.GetSIMPracticeRVULabels()

        ' Erase releases the old array before ReDim builds a new one, so column objects from an
        ' earlier call are no longer reachable through gacColumns. ReDim with 286 yields indices 0
        ' through 286, and slot 0 is never filled, which keeps the catalogue 1-based.
        Erase gacColumns
        ' The bound caps how many blocks may follow. A block whose incremented iPosition passed
        ' 286 would fail on its With line, so adding a column means raising this number. Any slot
        ' past the last block keeps only the seeding defaults.
        ReDim gacColumns(286)
        ' UBound is narrowed to Short to match the loop counter. The loop starts at 1 to line up
        ' with the first position used below, leaving slot 0 as Nothing.
        For iDx = 1 To CShort(UBound(gacColumns))
            ' Each slot gets its own new object, so no two positions share a column instance.
            ' Any property a block below does not set keeps the MITAREXReportColumns default.
            gacColumns(iDx) = New MITAREXReportColumns
            ' User is the baseline filter type. Blocks that need another type overwrite it. A
            ' block that sets none, or sets one only under a condition as Out Agency does, is left
            ' with User.
            gacColumns(iDx).FilterType = FilterTypes.User
        Next iDx

        ' Positions start at 1 and every later block advances the counter before its With, so
        ' inserting or removing a block shifts the slot of every column after it by one.
        iPosition = 1
        ' The first five columns carry SortOrder 1 through 5 and are the only ones in the
        ' catalogue that set it. The first four are also the only ones marked ColumnGroupBy, and
        ' Prac Name and Loc Name are the only two with PageBreak. Prac Name pairs
        ' ColumnTypes.PracticeName with FilterTypes.Practice and has no SQLStatement list.
        With gacColumns(iPosition)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = ColumnTypes.PracticeName
            .PageBreak = True
            .ColumnGroupBy = True  ' Can Group By this column
            .ColumnAlias = ColumnAls.PracticeName
            .FilterType = FilterTypes.Practice
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Sect Name sets no sort, grouping or page break and keeps the User filter type. Its
            ' SQLStatement list is the single number 135, which no other column lists.
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = ColumnAls.SectionName
            .SQLStatement = "135"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            ' Loc Name pairs ColumnTypes.LocationCd with FilterTypes.Location, the same filter
            ' type given to the two location subgroup columns and the hidden LocationID column at
            ' the end. Its list, 59, also opens the list of each location subgroup, address, city,
            ' state, zip and phone column below.
            .SortOrder = 2
            .ColumnType = ColumnTypes.LocationCd
            .PageBreak = True
            .ColumnGroupBy = True   ' Can Group By this column
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocationName
            .FilterType = FilterTypes.Location
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "created_by_desc"
            .ColumnGroupBy = True   ' Can Group By this column
            .SortOrder = 3
            ' Created By is the only column filtered with FilterTypes.Users, and it lists 58. Type
            ' Desc, next, lists 57 and keeps the User filter type. Both have a fixed width of 93.
            .SQLStatement = "58"
            .ColumnAlias = ColumnAls.CreatedBy
            .FilterType = FilterTypes.Users
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Type Desc"
            .ColumnWidth = 93
            .FilterColumn = "type_desc"
            .ColumnGroupBy = True   ' Can Group By this column
            .SortOrder = 4
            .SQLStatement = "57"
            .ColumnAlias = ColumnAls.TypeDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The caption is whatever MMGetLocationSubGrp1Name returns; this block supplies no
            ' fallback text and no hidden width for it. The list pairs 59 with 60, while the
            ' second subgroup column pairs 59 with 81.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "59,60"
            .ColumnAlias = ColumnAls.Subgroup1
            'CMC-845 start
            .FilterType = FilterTypes.Location
            'CMC-845 end

        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Same pattern as the first location subgroup, with the caption from
            ' MMGetLocationSubGrp2Name and 81 as the second number.
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "59,81"
            .ColumnAlias = ColumnAls.Subgroup2
            'CMC-845 start
            .FilterType = FilterTypes.Location
            'CMC-845 end

        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The location address, city, state, zip and phone columns each list only 59, the same
            ' single number as Loc Name. Loc Phone is the only one of them with a display format
            ' (PhoneNbr), and Loc Zip has none.
            .ColumnName = "Loc Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "loc_address_line_1"
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocAddress1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Loc Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "loc_address_line_2"
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocAddress2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Loc City"
            .ColumnWidth = 0
            .FilterColumn = "loc_city"
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocCity
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Loc State"
            .ColumnWidth = 0
            .FilterColumn = "loc_state"
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocState
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Loc Zip"
            .ColumnWidth = 0
            .FilterColumn = "loc_zip"
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocZip
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Loc Phone"
            .ColumnWidth = 0
            .FilterColumn = "loc_phone"
            .FormatCol = FormatTypes.PhoneNbr
            .SQLStatement = "59"
            .ColumnAlias = ColumnAls.LocPhone
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Post Date, Proc Dt and Ovr Proc Dt share ShortDate display and the Date filter type,
            ' and none of them has a SQLStatement list.
            .ColumnName = "Post Date"
            .ColumnWidth = 0
            .FilterColumn = "post_date"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.PostDate
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.ClosingDate
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = FilterTypes.Date
            .FilterColumn = "override_closing_date"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.OverrideClosingDate
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Read as a custom numeric format, twelve '#' placeholders print the number with no
            ' grouping separator and print nothing for zero. Acct Nbr below ends its mask in '0',
            ' so a zero there still prints '0'. The list 8,32,33,34 is the same four numbers that
            ' Acct Nbr starts with.
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "source_nbr"
            .SQLStatement = "8,32,33,34"
            .ColumnAlias = ColumnAls.SourceNbr
            .FilterType = FilterTypes.Number
            .ColumnFormat = "############"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Dtl E/I/A/B is the fifth and last sort key and has a fixed width of 69. Unlike
            ' E/I/A/B it lists only 8.
            .ColumnName = "Dtl E/I/A/B"
            .ColumnWidth = 69
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "enc_nbr"
            .SortOrder = 5
            .SQLStatement = "8"
            .ColumnAlias = ColumnAls.EncNbr
            .FilterType = FilterTypes.Number
            .ColumnFormat = "############"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 69
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnFormat = "##########0"
            .FilterColumn = "acct_nbr"
            ' Acct Nbr adds 78 to the four numbers used by E/I/A/B. Mask example: 1234 prints as
            ' '1234' and 0 prints as '0', because the final '0' placeholder forces one digit even
            ' when the leading '#' places stay empty.
            .SQLStatement = "8,32,33,34,78"
            .ColumnAlias = ColumnAls.AcctNbr
            .FilterType = FilterTypes.Number
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Src Type"
            .ColumnWidth = 80
            .FilterColumn = "source_type_desc"
            .SQLStatement = "42"
            .ColumnAlias = ColumnAls.SourceTypeDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' FilterColumn values such as 'f.name' carry a table prefix, so they name a prefixed
            ' column rather than a bare one. Name and City list 31,32,33,34; Zip adds 61 and
            ' County adds 104 to the same four.
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "f.name"
            .SQLStatement = "31,32,33,34"
            .ColumnAlias = ColumnAls.PatName
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "f.person_nbr"
            .FormatCol = FormatTypes.VendorNumber
            .ColumnAlias = ColumnAls.PatNbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .SQLStatement = "31,32,33,34"
            .ColumnAlias = ColumnAls.PatCity
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' The filter expression names two columns, zip and country_desc, while display goes
            ' through FormatTypes.Zip5; Enc Referring Zip below is the only other Zip5 column.
            .FilterColumn = "f.zip, country_desc"
            .FormatCol = FormatTypes.Zip5
            .SQLStatement = "31,32,33,34,61"
            .ColumnAlias = ColumnAls.PatZip
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "f.county_desc"
            .SQLStatement = "31,32,33,34,104"
            .ColumnAlias = ColumnAls.PatCounty
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Gender Desc lists 31,32 plus 43 and keeps the User filter type.
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .SQLStatement = "31,32,43"
            .ColumnAlias = ColumnAls.PatSex
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Birth Dt and the five age columns after it all list 31,32. Birth Dt uses ShortDate
            ' display and the Date filter type.
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = FormatTypes.ShortDate
            .SQLStatement = "31,32"
            .ColumnAlias = ColumnAls.DtBirth
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Pat Age is the only column with FilterTypes.Age and uses Integer display. The four
            ' year and month age columns that follow filter as plain numbers and are right-aligned
            ' with no display format.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = FormatTypes.Integer
            .SQLStatement = "31,32"
            .ColumnAlias = ColumnAls.PatAge
            .FilterType = FilterTypes.Age
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = FilterTypes.Number
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.PatAgeInYears
            .SQLStatement = "31,32"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = FilterTypes.Number
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.PatAgeInMonths
            .SQLStatement = "31,32"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = FilterTypes.Number
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.PatAgeInYearsOnDOS
            .SQLStatement = "31,32"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = FilterTypes.Number
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.PatAgeInMonthsOnDOS
            .SQLStatement = "31,32"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Insured Name"
            .ColumnWidth = 0
            ' FilterColumn and SQLColumn hold the same three name parts in different orders:
            ' filtering goes by last, first, middle, while SQLColumn lists first, middle, last
            ' alongside the Name display format. Rendering, the additional provider column and
            ' Modified By repeat this split, so a change to the parts on one side needs the same
            ' parts on the other.
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = FormatTypes.Name
            .SQLStatement = "62"
            .ColumnAlias = ColumnAls.InsuredName
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "8,63"
            .ColumnAlias = ColumnAls.PatType
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Amount is the first column with both SubTotal and ReportTotal set to sums. The same
            ' pair appears on Ded Amt, the three Cob amounts, Pat Amt, Ln Itm Amt, Bad Debt, Self
            ' Less Bad Debt and the eight RVU total columns. Every other amount column leaves both
            ' flags at their defaults. Amount has neither a ColumnFormat nor a FormatCol.
            .ColumnName = "Amount"
            .ColumnWidth = 66
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "amt"
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterType = FilterTypes.Amount
            .ColumnAlias = ColumnAls.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Aprv Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "approved_amt"
            ' Read as a custom numeric format, the two sections put the minus sign before the
            ' dollar sign. For example, 1234.5 shows as $1,234.50 and -1234.5 as -$1,234.50. Alwd
            ' Amt, Billed Amt and the Cob, Pat, line item, bad debt, Chg and Unit Price columns
            ' use the identical string.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.ApprovedAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Alwd Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "allowed_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.AllowedAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Billed Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "billed_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.BilledAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Tran Dt pairs ShortDateWithSlashes display with the DateTime filter type, the same
            ' pairing as Mod Dt near the end, and it has a fixed width of 58.
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            .FormatCol = FormatTypes.ShortDateWithSlashes
            .ColumnAlias = ColumnAls.TranDate
            .FilterType = FilterTypes.DateTime
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Tran Cd has a fixed width of 93 and lists 56.
            .ColumnName = "Tran Cd"
            .ColumnWidth = 93
            .FilterColumn = "tran_desc"
            .SQLStatement = "56"
            .ColumnAlias = ColumnAls.TranCd
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The batch date and number columns have fixed widths of 69 and no SQLStatement list.
            ' Bt Nbr is right-aligned but keeps the User filter type.
            .ColumnName = "Bt Dt"
            .ColumnWidth = 69
            .FilterColumn = "batch_date"
            .FilterType = FilterTypes.Date
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.BatchDate
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 69
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "batch_nbr"
            .ColumnAlias = ColumnAls.BatchNbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Bt Desc"
            .ColumnWidth = 0
            .FilterColumn = "batch_description"
            .ColumnAlias = ColumnAls.BatchDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Visibility follows the LOB 1099 preference read at the top. With it on, Ent BG Nbr
            ' is 36 wide and Ent BG Date is 58 wide. With it off, both take
            ' ColumnVisibilities.Hidden, but they stay in the catalogue, so every later slot
            ' number is the same either way.
            .ColumnName = "Ent BG Nbr"
            If lob1099 Then
                .ColumnWidth = 36
            Else
                .ColumnWidth = ColumnVisibilities.Hidden
            End If
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "ent_batch_nbr"
            .ColumnAlias = ColumnAls.EntBatchNbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Ent BG Date"
            If lob1099 Then
                .ColumnWidth = 58
            Else
                .ColumnWidth = ColumnVisibilities.Hidden
            End If
            .FilterColumn = "ent_batch_date"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.EntBatchDate
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Track Desc"
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = ColumnAls.TrackDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = ColumnAls.TranNotes
            ' Tran Notes is the only column displayed through FormatTypes.TrimTranNotes. Track
            ' Desc just above has a fixed width of 93; both have no SQLStatement list.
            .FormatCol = FormatTypes.TrimTranNotes
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Tran Status has a fixed width of 80 and lists 125.
            .ColumnName = "Tran Status"
            .ColumnWidth = 80
            .FilterColumn = "trans_status_desc"
            .ColumnAlias = ColumnAls.TrnStatusDesc
            .SQLStatement = "125"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Rsn Cds/Remarks"
            .ColumnWidth = 0
            .FilterColumn = "reason_codes"
            .ColumnAlias = ColumnAls.ReasonCds
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Ded Amt carries both sum flags like Amount and filters as Amount, but it sets no
            ' ColumnFormat, unlike the Cob and Pat amount columns that follow.
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterType = FilterTypes.Amount
            .FilterColumn = "deductible_amt"
            .ColumnAlias = ColumnAls.DeductibleAmt
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Source"
            .ColumnWidth = 0
            .FilterColumn = "source"
            .ColumnAlias = ColumnAls.Source
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 0
            ' The two service date columns use ShortDate display and the Date filter type and list
            ' nothing.
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.DtSvc
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "End Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "end_date_of_service"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.DtSvcEnd
            .FilterType = FilterTypes.Date
        End With

        ' CPT4 and CPT4 Desc have fixed widths (72 and 80) but no SQLStatement list and no filter
        ' type of their own.
        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "CPT4"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = ColumnAls.Cpt4CodeId
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 80
            .FilterColumn = "cpt4_code_desc"
            .ColumnAlias = ColumnAls.Cpt4CodeDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Sv It and Sv It Desc both filter as Integer. Only the description lists 30, a number
            ' that Department, Modality, Component, Rv Cd and Aft Care also list.
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            .ColumnAlias = ColumnAls.ServiceItemId
            .FilterType = FilterTypes.Integer
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_description"
            .SQLStatement = "30"
            .ColumnAlias = ColumnAls.ServiceItemDesc
            .FilterType = FilterTypes.Integer
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The four modifier columns differ only in caption, FilterColumn and alias. None of
            ' them sets a list, a format or a filter type.
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = ColumnAls.Modifier1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = ColumnAls.Modifier2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = ColumnAls.Modifier3
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = ColumnAls.Modifier4
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The three Cob amount columns are identical apart from their number: right-aligned,
            ' summed for both subtotal and report total, formatted with the two-section currency
            ' mask and filtered as Amount.
            .ColumnName = "Cob1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "cob1_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.Cob1Amt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Cob2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "cob2_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.Cob2Amt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Cob3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum

            .FilterColumn = "cob3_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.Cob3Amt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "pat_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.PatAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Ln Itm Amt and the two bad debt columns use the same total flags, mask and filter
            ' type as the Cob amounts.
            .ColumnName = "Ln Itm Amt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "line_item_bal"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterType = FilterTypes.Amount
            .ColumnAlias = ColumnAls.LineItemBal
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum

            .FilterColumn = "baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.BadDebtAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum

            .FilterColumn = "self_less_baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.SelfLessBadDebtAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Chg Amt and Unit Price share Amount's fixed width of 66 and the currency mask, but
            ' set neither total flag.
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "charge_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.ChargeAmt
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Unit Price"
            .ColumnWidth = 66
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "unit_price"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ColumnAls.UnitPrice
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The preference drives both caption and visibility. A value that is blank after Trim,
            ' for example '   ', leaves the column hidden under 'User Defined Pricing1'. Any other
            ' value becomes the caption untrimmed and sets the width to 0. IIf evaluates both
            ' branches, which costs nothing here because both are plain values.
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_SIM_PRIM_REASON_NO))
            .ColumnName = IIf(Trim(sSIMPRN) <> vbNullString, sSIMPRN, "User Defined Pricing1")
            .ColumnWidth = IIf(Trim(sSIMPRN) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "user_defined1_amt"
            .FilterType = FilterTypes.Amount
            .FormatCol = FormatTypes.CurrencyShowZero
            .ColumnAlias = ColumnAls.UserDefined1Amt
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Same rule as the first pricing column, driven by the secondary reason preference and
            ' falling back to 'User Defined Pricing2'.
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_SIM_SEC_REASON_NO))
            .ColumnName = IIf(Trim(sSIMPRN) <> vbNullString, sSIMPRN, "User Defined Pricing2")
            .ColumnWidth = IIf(Trim(sSIMPRN) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "user_defined2_amt"
            .FilterType = FilterTypes.Amount
            .FormatCol = FormatTypes.CurrencyShowZero
            .ColumnAlias = ColumnAls.UserDefined2Amt
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Count has a fixed width of 27 and uses the SpecialNumeric filter type. Its mask
            ' groups thousands and prints two decimals, so 1234.5 shows as 1,234.50 and -2 as
            ' -2.00.
            .ColumnName = "Count"
            .ColumnWidth = 27
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "quantity"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnAls.Quantity
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Ovr shows a YNBoolean display, as do Contracted Ind, Void, Qual Enc, Out and the
            ' four Diag Rsk Ind columns. Among these, only Qual Enc also sets the Boolean filter
            ' type.
            .ColumnName = "Ovr"
            .ColumnWidth = 0
            .FilterColumn = "override_ind"
            .FormatCol = FormatTypes.YNBoolean
            .ColumnAlias = ColumnAls.OverrideInd
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Each RVU caption comes from svuLabels at the same index, from 1 through 8. The total
            ' column that follows appends ' Total' to that label: a label 'Alpha' gives 'Alpha'
            ' and 'Alpha Total', while a missing label gives 'RVU 1' and 'RVU Total 1'. All
            ' sixteen RVU columns list 105 and use SpecialNumeric filtering.
            .ColumnName = IIf(svuLabels(1) <> vbNullString, svuLabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu1"
            ' The per-unit mask has no grouping and no negative section. For example, 2.5 prints
            ' as 2.50 and 1234.5 as 1234.50. The total columns use the grouped mask with an
            ' explicit negative section.
            .ColumnFormat = "##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu1
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The RVU total columns are the only SpecialNumeric columns that carry both subtotal
            ' and report-total sums. Their per-unit partners carry neither flag.
            .ColumnName = IIf(svuLabels(1) <> vbNullString, svuLabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu1Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(2) <> vbNullString, svuLabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu2
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(2) <> vbNullString, svuLabels(2) & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu2Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(3) <> vbNullString, svuLabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu3
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(3) <> vbNullString, svuLabels(3) & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu3Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(4) <> vbNullString, svuLabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu4
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(4) <> vbNullString, svuLabels(4) & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu4Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(5) <> vbNullString, svuLabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu5"
            ' RVU 5 through 8 use the mask '#.#0' rather than '##0.00'. Read as a custom numeric
            ' format, it prints two decimals with no forced integer digit, so 0.5 shows as .50
            ' while 12.5 shows as 12.50.
            .ColumnFormat = "#.#0"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu5
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(5) <> vbNullString, svuLabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu5Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(6) <> vbNullString, svuLabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu6
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(6) <> vbNullString, svuLabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu6Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(7) <> vbNullString, svuLabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu7
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(7) <> vbNullString, svuLabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu7Total
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(8) <> vbNullString, svuLabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .SQLStatement = "105"
            .ColumnAlias = ColumnAls.Rvu8
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = IIf(svuLabels(8) <> vbNullString, svuLabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = AlignConstants.vbRightJustify
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalSum
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterColumn = "rvu8_total"
            .SQLStatement = "105"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ColumnAls.Rvu8Total
            .FilterType = FilterTypes.SpecialNumeric
        End With
        iPosition += 1
        With gacColumns(iPosition)
            ' Each diagnosis category column lists two numbers: 148 with 152 for the first, then
            ' one higher on both sides for each next column (149/153, 150/154, 151/155). All four
            ' set ColumnTempTblType to TmpColTypes.DiagCat1 and filter as String.
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            .SQLStatement = "148,152"
            .ColumnAlias = ColumnAls.DiagCat1
            .FilterType = FilterTypes.String
            .ColumnTempTblType = TmpColTypes.DiagCat1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "149,153"
            .ColumnAlias = ColumnAls.DiagCat2
            .FilterType = FilterTypes.String
            .ColumnTempTblType = TmpColTypes.DiagCat1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "150,154"
            .ColumnAlias = ColumnAls.DiagCat3
            .FilterType = FilterTypes.String
            .ColumnTempTblType = TmpColTypes.DiagCat1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "151,155"
            .ColumnAlias = ColumnAls.DiagCat4
            .FilterType = FilterTypes.String
            .ColumnTempTblType = TmpColTypes.DiagCat1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The four diagnosis code columns and the four description columns that follow list
            ' nothing, set no format, and keep the User filter type.
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = ColumnAls.Icd9CodeID
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = ColumnAls.Icd9CodeID2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = ColumnAls.Icd9CodeID3
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = ColumnAls.Icd9CodeID4
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = ColumnAls.Icd9CodeDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = ColumnAls.Icd9CodeDesc2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = ColumnAls.Icd9CodeDesc3
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = ColumnAls.Icd9CodeDesc4
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Subgroup numbers go by subgroup and then by diagnosis slot: Sub1 columns use 140 to
            ' 143 and Sub2 columns 144 to 147, with the diagnosis number choosing the offset. For
            ' example, Diag Sub2 Grp 3 lists 144 + 2 = 146. The columns alternate Sub1 and Sub2
            ' for each diagnosis, so their slot order does not follow the numbers.
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            .SQLStatement = "140"
            .ColumnAlias = ColumnAls.DiagSubGrp1
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "144"
            .ColumnAlias = ColumnAls.DiagSubGrp2
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "141"
            .ColumnAlias = ColumnAls.DiagSubGrp12
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "145"
            .ColumnAlias = ColumnAls.DiagSubGrp22
            .FilterType = FilterTypes.String
        End With
        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "142"
            .ColumnAlias = ColumnAls.DiagSubGrp13
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "146"
            .ColumnAlias = ColumnAls.DiagSubGrp23
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "143"
            .ColumnAlias = ColumnAls.DiagSubGrp14
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "147"
            .ColumnAlias = ColumnAls.DiagSubGrp24
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Diag Type 1 to 4 list 119 to 122, one number each. The four Diag Rsk Ind columns
            ' near the end reuse the same numbers one for one.
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            .SQLStatement = "119"
            .ColumnAlias = ColumnAls.ICDType1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "120"
            .ColumnAlias = ColumnAls.ICDType2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "121"
            .ColumnAlias = ColumnAls.ICDType3
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "122"
            .ColumnAlias = ColumnAls.ICDType4
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Department, Modality and Component all start with 30 and add 38, 39 and 37
            ' respectively, so their slot order and number order differ.
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .SQLStatement = "30,38"
            .ColumnAlias = ColumnAls.DeptDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "30,39"
            .ColumnAlias = ColumnAls.ModalityDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "30,37"
            .ColumnAlias = ColumnAls.ComponentDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Place Of Serv lists 40, while the code column after it lists nothing. Rv Cd and Aft
            ' Care list only 30, and Aft Care is right-aligned with the Number filter type.
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "40"
            .ColumnAlias = ColumnAls.PlaceOfServiceDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Place of Serv Code"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service"
            .ColumnAlias = ColumnAls.PlaceOfService
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = "30"
            .ColumnAlias = ColumnAls.RevenueCode
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .SQLStatement = "30"
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.AftercareDays
            .FilterType = FilterTypes.Number
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            ' Payer Name lists 21,22 with the Payer filter type. Fin Class lists 22,23 with the
            ' FinancialClass filter type, so the two columns share 22.
            .SQLStatement = "21,22"
            .ColumnAlias = ColumnAls.PayerId
            .FilterType = FilterTypes.Payer
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = ColumnAls.ContractedPayer
            ' Contracted Ind is centered with YNBoolean display, but keeps the User filter type
            ' and lists nothing.
            .ColumnAlign = AlignConstants.vbCenter
            .FormatCol = FormatTypes.YNBoolean
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "22,23"
            .ColumnAlias = ColumnAls.PatFinClassDesc
            .FilterType = FilterTypes.FinancialClass
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Notes"
            .ColumnWidth = 0
            .FilterColumn = "note"
            .ColumnAlias = ColumnAls.Note
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Void"
            .ColumnWidth = 0
            .FilterColumn = "link_ind"
            .ColumnAlias = ColumnAls.LinkInd
            .FormatCol = FormatTypes.YNBoolean
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Rendering has a fixed width of 80 and uses the Provider filter type, like the two
            ' provider subgroup columns and Chg Referring. Its EmptyText is shared with Enc
            ' Rendering, which lists 8,29 instead of 36.
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .EmptyText = "<No Rendering>"
            .FormatCol = FormatTypes.Name
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendProv
            .FilterType = FilterTypes.Provider
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            .SQLStatement = "8,29"
            .ColumnAlias = ColumnAls.EncRendering
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The captions come from MMGetProviderSubGrp1Name and MMGetProviderSubGrp2Name with no
            ' fallback. Each list is 36 plus its own number, 44 or 45.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "36,44"
            .ColumnAlias = ColumnAls.ProviderSubGrouping1
            .FilterType = FilterTypes.Provider
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "36,45"
            .ColumnAlias = ColumnAls.ProviderSubGrouping2
            .FilterType = FilterTypes.Provider
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The practice preference is read twice, once for the test and once for the caption.
            ' When the test finds it equal to Nothing, the fixed caption 'Addtl Prov' is used.
            ' Unlike the other preference-driven columns, the width stays 0 either way, so this
            ' column is never hidden by a blank label. It has no SQLStatement list.
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.ADDTL_PROVIDER_LABEL) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.ADDTL_PROVIDER_LABEL), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = FormatTypes.Name
            .ColumnAlias = ColumnAls.MidProv
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Admitting, Fst Consult, Sec Consult, Referring and Supervisor each list 8 followed
            ' by one number of their own: 24, 25, 26, 27 and 28.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = "8,24"
            .ColumnAlias = ColumnAls.AdmitProv
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "8,25"
            .ColumnAlias = ColumnAls.Consult1Prov
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "8,26"
            .ColumnAlias = ColumnAls.Consult2Prov
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .SQLStatement = "8,27"
            .ColumnAlias = ColumnAls.ReferProv
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The encounter referring address columns reuse Referring's list 8,27, and only the
            ' county column adds 118. Enc Referring City is the only column with FilterTypes.City,
            ' and Enc Referring Zip the only one with FilterTypes.ZIP.
            .ColumnName = "Enc Referring Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_address_line_1"
            .ColumnAlias = ColumnAls.enc_refer_address_line_1
            .SQLStatement = "8,27"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Enc Referring Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_address_line_2"
            .ColumnAlias = ColumnAls.enc_refer_address_line_2
            .SQLStatement = "8,27"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Enc Referring City"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_city"
            .FilterType = FilterTypes.City
            .ColumnAlias = ColumnAls.enc_refer_city
            .SQLStatement = "8,27"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Enc Referring State"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_state"
            .ColumnAlias = ColumnAls.enc_refer_state
            .SQLStatement = "8,27"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Enc Referring Zip"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_zip, f.refer_country_id"
            .FilterType = FilterTypes.ZIP
            .FormatCol = FormatTypes.Zip5
            .ColumnAlias = ColumnAls.enc_refer_zip
            .SQLStatement = "8,27"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Enc Referring County"
            .ColumnWidth = 0
            .FilterColumn = "f.refer_county_desc"
            .ColumnAlias = ColumnAls.enc_refer_county
            .SQLStatement = "8,27,118"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_referring_name"
            ' Chg Referring lists 77 and uses the Provider filter type; it takes none of the 8,27
            ' numbers used by the encounter referring columns.
            .SQLStatement = "77"
            .ColumnAlias = ColumnAls.ChgReferring
            .FilterType = FilterTypes.Provider
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Referring UPIN # lists 86, which sets the primary payer it matches on, its own pair of
            ' fragments, 98 and 99, and none of the referring provider fragments.
            .ColumnName = "Referring UPIN #"
            .ColumnWidth = 0
            .FilterColumn = "referring_upin"
            .SQLStatement = "86,98,99"
            .ColumnAlias = ColumnAls.UPIN
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "8,28"
            .ColumnAlias = ColumnAls.Supervisor
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Onset Dt and Onset Tm both list 8 and both use the Date filter type, while Onset Tm
            ' displays through ShortTime.
            .ColumnName = "Onset Dt"
            .ColumnWidth = 0
            .FilterColumn = "onset_date"
            .FormatCol = FormatTypes.ShortDate
            .SQLStatement = "8"
            .ColumnAlias = ColumnAls.OnsetDate
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Onset Tm"
            .ColumnWidth = 0
            .FilterColumn = "onset_time"
            .FormatCol = FormatTypes.ShortTime
            .SQLStatement = "8"
            .ColumnAlias = ColumnAls.OnsetTime
            .FilterType = FilterTypes.Date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "status_desc"
            ' Status lists 76. The invoice description, RV Desc, Value Code and Occur Code columns
            ' after it list nothing.
            .SQLStatement = "76"
            .ColumnAlias = ColumnAls.Status
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Inv Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_1"
            .ColumnAlias = ColumnAls.InvDesc1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Inv Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_2"
            .ColumnAlias = ColumnAls.InvDesc2
        End With

        iPosition += 1

        With gacColumns(iPosition)
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = ColumnAls.RevDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            .ColumnAlias = ColumnAls.ValueCode
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = ColumnAls.OccurCode
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            ' Pat Sts lists 67,68,69, and Pat Sts Rsn puts 8 in front of the same three.
            .SQLStatement = "67,68,69"
            .ColumnAlias = ColumnAls.PatStatus
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_reason_desc"
            .SQLStatement = "8,67,68,69"
            .ColumnAlias = ColumnAls.PatStatusRsn
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Qual Enc lists 8, combining the Boolean filter type with YNBoolean display.
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .FilterType = FilterTypes.Boolean
            .FormatCol = FormatTypes.YNBoolean
            .SQLStatement = "8"
            .ColumnAlias = ColumnAls.FQHCEnc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Out and Out Dt list nothing and keep the User filter type; Out Agency lists 80.
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = FormatTypes.YNBoolean
            .ColumnAlias = ColumnAls.outsource_ind
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.outsource_date
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' CBool raises an exception if the practice preference value cannot be converted. When
            ' the preference is on, this block sets no filter type, so the column keeps
            ' FilterTypes.User from the seeding loop.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.ENHANCED_ENTERPRISE_SECURITY_ENABLED)) Then
                .FilterType = FilterTypes.VendorName ' Only use it, if the pref is unselected.
            End If
            .SQLStatement = "80"
            .ColumnAlias = ColumnAls.outsource_agency_desc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The ten numbered user-defined demographic columns test the raw value with '=' and no
            ' Trim. A value of only spaces therefore counts as set and makes the column visible
            ' with that blank-looking caption. An empty or Nothing value falls back to 'ud_demo1',
            ' which matches the FilterColumn, and hides the column. All ten list 35 plus their own
            ' number, 46 through 55.
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO1))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo1", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "35,46"
            .ColumnAlias = ColumnAls.UD_Demo01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO2))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo2", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "35,47"
            .ColumnAlias = ColumnAls.UD_Demo02
        End With

        iPosition += 1

        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO3))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo3", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "35,48"
            .ColumnAlias = ColumnAls.UD_Demo03
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO4))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo4", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "35,49"
            .ColumnAlias = ColumnAls.UD_Demo04
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO5))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo5", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "35,50"
            .ColumnAlias = ColumnAls.UD_Demo05
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO6))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo6", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "35,51"
            .ColumnAlias = ColumnAls.UD_Demo06
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO7))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo7", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "35,52"
            .ColumnAlias = ColumnAls.UD_Demo07
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO8))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo8", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "35,53"
            .ColumnAlias = ColumnAls.UD_Demo08
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO9))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo9", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "35,54"
            .ColumnAlias = ColumnAls.UD_Demo09
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO10))
            .ColumnName = IIf(sSIMPRN = vbNullString, "ud_demo10", sSIMPRN)
            .ColumnWidth = IIf(sSIMPRN <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "35,55"
            .ColumnAlias = ColumnAls.UD_Demo10
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The four encounter-level demographic columns trim before testing, unlike the ten
            ' above, so an all-space value hides them under fallback captions 'ud_demo11' to
            ' 'ud_demo14'. They list 35 with 128 through 131.
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO_PEnc01))
            .ColumnName = IIf(Trim(sSIMPRN) <> vbNullString, sSIMPRN, "ud_demo11")
            .ColumnWidth = IIf(Trim(sSIMPRN) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "35,128"
            .ColumnAlias = ColumnAls.UD_Demo_PEnc_01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO_PEnc02))
            .ColumnName = IIf(Trim(sSIMPRN) <> vbNullString, sSIMPRN, "ud_demo12")
            .ColumnWidth = IIf(Trim(sSIMPRN) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "35,129"
            .ColumnAlias = ColumnAls.UD_Demo_PEnc_02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO_PEnc03))
            .ColumnName = IIf(Trim(sSIMPRN) <> vbNullString, sSIMPRN, "ud_demo13")
            .ColumnWidth = IIf(Trim(sSIMPRN) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "35,130"
            .ColumnAlias = ColumnAls.UD_Demo_PEnc_03
        End With

        iPosition += 1
        With gacColumns(iPosition)
            sSIMPRN = CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_USER_DEFINED_DEMO_PEnc04))
            .ColumnName = IIf(Trim(sSIMPRN) <> vbNullString, sSIMPRN, "ud_demo14")
            .ColumnWidth = IIf(Trim(sSIMPRN) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "35,131"
            .ColumnAlias = ColumnAls.UD_Demo_PEnc_04
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Base Unit and Tot Tm are the only columns with FilterTypes.Numeric, which differs
            ' from the Number and SpecialNumeric types used elsewhere. Beg Tm and End Tm display
            ' through ShortTime and keep the User filter type.
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .ColumnAlias = ColumnAls.AnethBaseUnit
            .FilterType = FilterTypes.Numeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .FormatCol = FormatTypes.ShortTime
            .ColumnAlias = ColumnAls.AnethStartTime
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .FormatCol = FormatTypes.ShortTime
            .ColumnAlias = ColumnAls.AnethStopTime
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .FilterType = FilterTypes.Numeric
            .ColumnAlias = ColumnAls.AnethTotalTime
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .ColumnAlias = ColumnAls.AnethAltCode
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Quad, Tooth and Form list 70, 71 and 73, while Surface between them lists nothing.
            .ColumnName = "Quad"
            .ColumnWidth = 0
            .FilterColumn = "quad_desc"
            .SQLStatement = "70"
            .ColumnAlias = ColumnAls.QuadCd
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tooth"
            .ColumnWidth = 0
            .FilterColumn = "tooth_desc"
            .SQLStatement = "71"
            .ColumnAlias = ColumnAls.ToothCd
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Surface"
            .ColumnWidth = 0
            .FilterColumn = "surface_desc"
            .ColumnAlias = ColumnAls.SurfaceCd
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Form"
            .ColumnWidth = 0
            .FilterColumn = "form_desc"
            .SQLStatement = "73"
            .ColumnAlias = ColumnAls.FormCd
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' SF Desc lists 123.
            .ColumnName = "SF Desc"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_sched_dtl_desc"
            .SQLStatement = "123"
            .ColumnAlias = ColumnAls.PatFinSF
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Hist Fm Sz and Hist Fm Inc list nothing, whereas Fm Sz, Fm Inc and Ref all list 127.
            ' Both income columns use Currency display with the Amount filter type, and both size
            ' columns filter as Number.
            .ColumnName = "Hist Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_size_nbr"
            .ColumnAlias = ColumnAls.HistFinFamilySize
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterType = FilterTypes.Number
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Hist Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_income"
            .ColumnAlias = ColumnAls.HistFinFamilyInc
            .ColumnAlign = AlignConstants.vbRightJustify
            .FormatCol = FormatTypes.Currency
            .FilterType = FilterTypes.Amount
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .ColumnAlias = ColumnAls.FamilySize
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterType = FilterTypes.Number
            .SQLStatement = "127"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"
            .ColumnAlias = ColumnAls.FamilyInc
            .ColumnAlign = AlignConstants.vbRightJustify
            .FormatCol = FormatTypes.Currency
            .FilterType = FilterTypes.Amount
            .SQLStatement = "127"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Ref is centered and filters as Boolean, but sets no display format, unlike the
            ' YNBoolean columns.
            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refused_to_report_ind"
            .ColumnAlias = ColumnAls.RefusedToReportInd
            .ColumnAlign = AlignConstants.vbCenter
            .FilterType = FilterTypes.Boolean
            .SQLStatement = "127"

        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Disc% is right-aligned with SpecialNumeric filtering but has no mask or display
            ' format, and it lists nothing.
            .ColumnName = "Disc%"
            .ColumnWidth = 0
            .FilterColumn = "percentage_discount"
            .ColumnAlias = ColumnAls.PercentageDisc
            .ColumnAlign = AlignConstants.vbRightJustify
            .FilterType = FilterTypes.SpecialNumeric
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Pct Poverty and Poverty Cat both list 126. Poverty Cat sets FilterTypes.User
            ' explicitly, which is the same value the seeding loop already gave it.
            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            .FilterColumn = "poverty_pct"
            .FilterType = FilterTypes.Number
            .ColumnAlias = ColumnAls.PovertyPct
            .ColumnAlign = AlignConstants.vbRightJustify
            .SQLStatement = "126"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = FilterTypes.User
            .ColumnAlias = ColumnAls.PovertyCat
            .SQLStatement = "126"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Narrative"
            .ColumnWidth = 0
            .FilterColumn = "narrative"
            .ColumnAlias = ColumnAls.Narrative
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Crt Dt has the same ShortDateWithSlashes display and width as Mod Dt but keeps the
            ' User filter type, while Mod Dt filters as DateTime.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.create_timestamp"
            .FormatCol = FormatTypes.ShortDateWithSlashes
            .ColumnAlias = ColumnAls.CrtDt
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = FormatTypes.ShortDateWithSlashes
            .ColumnAlias = ColumnAls.ModDt
            .FilterType = FilterTypes.DateTime
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The name parts use the um prefix instead of f, with the same filter order (last,
            ' first, middle) and display order (first, middle, last) as the other name columns. It
            ' has a fixed width of 93, like Created By.
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = FormatTypes.Name
            .ColumnAlias = ColumnAls.LastUser
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Prac ID opens a run of key columns that are hidden unconditionally: Prac ID,
            ' PersonID, Type (Hidden), Source Type and SourceID (Hidden), plus LocationID (Hidden)
            ' in the last slot. Apart from Type (Hidden), each of them sets a ColumnType. Among
            ' the visible columns, only Prac Name and Loc Name set a ColumnType.
            .ColumnName = "Prac ID"
            .ColumnWidth = ColumnVisibilities.Hidden
            .ColumnType = ColumnTypes.PracticeId
            .FilterColumn = "f.practice_id"
            .ColumnAlias = ColumnAls.PracID
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "PersonID"
            .ColumnWidth = ColumnVisibilities.Hidden
            .ColumnType = ColumnTypes.PersonID
            .FilterColumn = "person_id"
            .ColumnAlias = ColumnAls.PersonID
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Type (Hidden)"
            .ColumnWidth = ColumnVisibilities.Hidden
            .FilterColumn = "type"
            .ColumnAlias = ColumnAls.Type
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Source Type"
            .ColumnWidth = ColumnVisibilities.Hidden
            .ColumnType = ColumnTypes.SwapSource
            .FilterColumn = "source_type"
            ' Source Type carries ColumnTypes.SwapSource and comes just before SourceID (Hidden).
            .ColumnAlias = ColumnAls.SourceType
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = ColumnVisibilities.Hidden
            .ColumnType = ColumnTypes.DataNbr
            .FilterColumn = "source_id"
            ' SourceID (Hidden) is the only column flagged DrillColumn, and it pairs that flag
            ' with ColumnTypes.DataNbr.
            .DrillColumn = True
            .ColumnAlias = ColumnAls.SourceId
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            ' Facility lists 79.
            .SQLStatement = "79"
            .ColumnAlias = ColumnAls.Facility
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The patient address, state, record number and phone columns list only 31. SSN # adds
            ' 32, as the birth date and age columns do.
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .SQLStatement = "31"
            .ColumnAlias = ColumnAls.PatAddr1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .SQLStatement = "31"
            .ColumnAlias = ColumnAls.PatAddr2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .SQLStatement = "31"
            .ColumnAlias = ColumnAls.PatState
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "SSN #"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            ' SSN # and Med Rec # are the only columns using FormatTypes.SSN and
            ' FormatTypes.OrdinalNbrWithLZeros respectively.
            .FormatCol = FormatTypes.SSN
            .SQLStatement = "31,32"
            .ColumnAlias = ColumnAls.SSN
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Med Rec #"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = FormatTypes.OrdinalNbrWithLZeros
            .SQLStatement = "31"
            .ColumnAlias = ColumnAls.MRN
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "home_phone"
            .FormatCol = FormatTypes.PhoneNbr
            .SQLStatement = "31"
            .ColumnAlias = ColumnAls.HomePhone
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Employer Desc"
            .ColumnWidth = 0
            .FilterColumn = "employer_desc"
            ' Employer Desc lists 82, while Guar Employer below lists the guarantor numbers plus
            ' 84.
            .SQLStatement = "82"
            .ColumnAlias = ColumnAls.EmployerDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The seven guarantor name, address, state, city, zip and phone columns share the list
            ' 8,32,33,34,83,102. Guar Employer replaces 83,102 with 84, and Guar Relationship
            ' replaces them with 85,103, keeping the leading 8,32,33,34.
            .ColumnName = "Guar Name"
            .ColumnWidth = 0
            .FilterColumn = "guar_name"
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.GuarantorFullName
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "guar_address_line_1"
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.GuarantorAddressLine1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "guar_address_line_2"
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.Guar_Address_Line_2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar State"
            .ColumnWidth = 0
            .FilterColumn = "guar_state"
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.Guar_State
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar City"
            .ColumnWidth = 0
            .FilterColumn = "guar_city"
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.Guar_City
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar Zip"
            .ColumnWidth = 0
            .FilterColumn = "guar_zip"
            ' Guar Zip and the primary and secondary payer zip columns use FormatTypes.Zip. The
            ' patient and referring zip columns use Zip5, and the tertiary payer, provider and
            ' location zip columns set no format.
            .FormatCol = FormatTypes.Zip
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.Guar_Zip
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_phone"
            .FormatCol = FormatTypes.PhoneNbr
            .SQLStatement = "8,32,33,34,83,102"
            .ColumnAlias = ColumnAls.Guar_Phone
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar Employer"
            .ColumnWidth = 0
            .FilterColumn = "guar_employer_desc"
            .SQLStatement = "8,32,33,34,84"
            .ColumnAlias = ColumnAls.GuarEmployerDesc
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Guar Relationship"
            .ColumnWidth = 0
            .FilterColumn = "guar_relationship"
            .SQLStatement = "8,32,33,34,85,103"
            .ColumnAlias = ColumnAls.GuarRelationship
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Each primary payer detail column lists only 86, the number that Referring UPIN #,
            ' Provider #, Service Auth # and Referral Nbr also list. The primary subscriber
            ' columns use 87,88 instead.
            .ColumnName = "Prim Payer"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_name"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.CobPayer01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_address_line_1"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.CobPayerAddress01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_address_line_2"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.CobPayerAddress02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer City"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_city"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.CobPayerCity01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer State"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_state"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.CobPayerState01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Zip"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_zip"
            .FormatCol = FormatTypes.Zip
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.CobPayerZip01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Grp Name"
            .ColumnWidth = 0
            .FilterColumn = "primary_group_name"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.primary_group_name
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Grp #"
            .ColumnWidth = 0
            .FilterColumn = "primary_group_nbr"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.primary_group_nbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Pol #"
            .ColumnWidth = 0
            .FilterColumn = "primary_policy_nbr"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.primary_policy_nbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Subscr Name"
            .ColumnWidth = 0
            .FilterColumn = "primary_subscriber_name"
            ' The subscriber name and relationship columns for the primary payer share 87,88 and
            ' do not list 86.
            .SQLStatement = "87,88"
            .ColumnAlias = ColumnAls.CobPayerName01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Prim Payer Subscr Relationship"
            .ColumnWidth = 0
            .FilterColumn = "primary_payer_relationship"
            .SQLStatement = "87,88"
            .ColumnAlias = ColumnAls.CobPayerrelationship01
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Every secondary payer detail column lists 89, and the two secondary subscriber
            ' columns list 90,91.
            .ColumnName = "Sec Payer"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_name"
            .ColumnAlias = ColumnAls.CobPayer02
            .SQLStatement = "89"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_address_line_1"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.CobPayerAddress03
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_address_line_2"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.CobPayerAddress04
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer City"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_city"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.CobPayerCity02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer State"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_state"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.CobPayerState02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Zip"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_zip"
            .FormatCol = FormatTypes.Zip
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.CobPayerZip02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Grp Name"
            .ColumnWidth = 0
            .FilterColumn = "secondary_group_name"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.secondary_group_name
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Grp #"
            .ColumnWidth = 0
            .FilterColumn = "secondary_group_nbr"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.secondary_group_nbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Pol #"
            .ColumnWidth = 0
            .FilterColumn = "secondary_policy_nbr"
            .SQLStatement = "89"
            .ColumnAlias = ColumnAls.secondary_policy_nbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Subscr Name"
            .ColumnWidth = 0
            .FilterColumn = "secondary_subscriber_name"
            .SQLStatement = "90,91"
            .ColumnAlias = ColumnAls.CobPayerName02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Payer Subscr Relationship"
            .ColumnWidth = 0
            .FilterColumn = "secondary_payer_relationship"
            .SQLStatement = "90,91"
            .ColumnAlias = ColumnAls.CobPayerRelationship02
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The tertiary payer detail columns list 133 and set no zip format.
            .ColumnName = "Tert Payer"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_name"
            .ColumnAlias = ColumnAls.tertiary_payer_name
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_address_line_1"
            .ColumnAlias = ColumnAls.tertiary_payer_address_line_1
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_address_line_2"
            .ColumnAlias = ColumnAls.tertiary_payer_address_line_2
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer City"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_city"
            .ColumnAlias = ColumnAls.tertiary_payer_city
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer State"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_state"
            .ColumnAlias = ColumnAls.tertiary_payer_state
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Zip"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_zip"
            .ColumnAlias = ColumnAls.tertiary_payer_zip
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Grp Name"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_group_name"
            .ColumnAlias = ColumnAls.tertiary_group_name
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Grp #"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_group_nbr"
            .ColumnAlias = ColumnAls.tertiary_group_nbr
            .SQLStatement = "133"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Pol #"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_policy_nbr"
            .ColumnAlias = ColumnAls.tertiary_policy_nbr
            .SQLStatement = "133"
        End With


        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Subscr Name"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_subscriber_name"
            .ColumnAlias = ColumnAls.tertiary_subscriber_name
            ' The tertiary subscriber name and relationship columns list 157 alone and do not list
            ' 133, so they follow the pattern of the primary and secondary subscriber pairs.
            .SQLStatement = "157"
        End With


        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Tert Payer Subscr Relationship"
            .ColumnWidth = 0
            .FilterColumn = "tertiary_payer_relationship"
            .ColumnAlias = ColumnAls.tertiary_payer_relationship
            .SQLStatement = "157"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The provider address, city, state, zip and phone columns list only 36, the same
            ' number as Rendering. Provider Phone is the only one with a format.
            .ColumnName = "Provider Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "rendering_address_line_1"
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendAddress1
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "rendering_address_line_2"
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendAddress2
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider City"
            .ColumnWidth = 0
            .FilterColumn = "rendering_city"
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendCity
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider State"
            .ColumnWidth = 0
            .FilterColumn = "rendering_state"
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendState
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider Zip"
            .ColumnWidth = 0
            .FilterColumn = "rendering_zip"
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendZip
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider Phone"
            .ColumnWidth = 0
            .FilterColumn = "rendering_phone"
            .FormatCol = FormatTypes.PhoneNbr
            .SQLStatement = "36"
            .ColumnAlias = ColumnAls.AttendProviderPhone
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' Provider # lists 86 (the primary payer it matches on), 92, 93 and 94, Provider Tax ID
            ' lists 95, and Provider CLIA lists 96 and 97. None of them lists 36.
            .ColumnName = "Provider #"
            .ColumnWidth = 0
            .FilterColumn = "provider_nbr"
            .SQLStatement = "86,92,93,94"
            .ColumnAlias = ColumnAls.ProviderNPI
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider Tax ID"
            .ColumnWidth = 0
            .FilterColumn = "rendering_tax_id_nbr"
            .SQLStatement = "95"
            .ColumnAlias = ColumnAls.ProviderTaxId
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Provider CLIA"
            .ColumnWidth = 0
            .FilterColumn = "rendering_clia_id"
            .SQLStatement = "96,97"
            .ColumnAlias = ColumnAls.ProviderClia
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Type of Service"
            .ColumnWidth = 0
            .FilterColumn = "type_of_service_code"
            ' Type of Service lists 100. Service Auth # and Referral Nbr, next, list only 86.
            .SQLStatement = "100"
            .ColumnAlias = ColumnAls.TypeOfServiceCode
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Service Auth #"
            .ColumnWidth = 0
            .FilterColumn = "service_auth_nbr"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.ServiceAuthNbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Referral Nbr"
            .ColumnWidth = 0
            .FilterColumn = "referral_nbr"
            .SQLStatement = "86"
            .ColumnAlias = ColumnAls.ReferralNbr
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' msPatProv is not declared in this procedure, so each of the twelve blocks overwrites
            ' shared state, and after the call it holds the twelfth provider label. A label that
            ' is blank after Trim gives a hidden column named 'Pat Prov1'. Any other label, for
            ' example 'Alpha', becomes the caption with width 0. Providers 1 to 12 list 106 to
            ' 117.
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_1_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov1")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = ColumnAls.PatProv01
            .SQLStatement = "106"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_2_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov2")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = ColumnAls.PatProv02
            .SQLStatement = "107"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_3_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov3")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = ColumnAls.PatProv03
            .SQLStatement = "108"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_4_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov4")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = ColumnAls.PatProv04
            .SQLStatement = "109"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_5_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov5")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = ColumnAls.PatProv05
            .SQLStatement = "110"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_6_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov6")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = ColumnAls.PatProv06
            .SQLStatement = "111"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_7_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov7")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = ColumnAls.PatProv07
            .SQLStatement = "112"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_8_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov8")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = ColumnAls.PatProv08
            .SQLStatement = "113"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_9_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov9")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = ColumnAls.PatProv09
            .SQLStatement = "114"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_10_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov10")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = ColumnAls.PatProv10
            .SQLStatement = "115"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_11_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov11")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = ColumnAls.PatProv11
            .SQLStatement = "116"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            msPatProv = gcODBC.GetPracticePref(PreferenceKeyID.DEFAULT_PROVIDER_12_LABEL)
            .ColumnName = IIf(Trim(msPatProv) <> vbNullString, msPatProv, "Pat Prov12")
            .ColumnWidth = IIf(Trim(msPatProv) <> vbNullString, 0, ColumnVisibilities.Hidden)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = ColumnAls.PatProv12
            .SQLStatement = "117"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The four risk indicator columns reuse 119 to 122 from the Diag Type columns, one for
            ' one, and display as YNBoolean.
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = ColumnAls.Diag1RiskInd
            .FormatCol = FormatTypes.YNBoolean
            .SQLStatement = "119"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = ColumnAls.Diag2RiskInd
            .FormatCol = FormatTypes.YNBoolean
            .SQLStatement = "120"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = ColumnAls.Diag3RiskInd
            .FormatCol = FormatTypes.YNBoolean
            .SQLStatement = "121"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = ColumnAls.Diag4RiskInd
            .FormatCol = FormatTypes.YNBoolean
            .SQLStatement = "122"
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The three SIM columns set ColumnAlign to the literal 0 rather than an AlignConstants
            ' member. They have no list and keep the User filter type.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = ColumnAls.PrimEncRateSIM
        End With
        iPosition += 1

        With gacColumns(iPosition)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            ' The three rate amount columns set ReportTotalType to a sum without setting
            ' ReportTotal or SubTotal. They are right-aligned, use CurrencyShowZero display, and
            ' filter as Amount.
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterType = FilterTypes.Amount
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = FormatTypes.CurrencyShowZero
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.PrimEncRateAmt
        End With
        iPosition += 1

        With gacColumns(iPosition)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = ColumnAls.SecEncRateSIM
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterType = FilterTypes.Amount
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = FormatTypes.CurrencyShowZero
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.SecEncRateAmt
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = ColumnAls.TerEncRateSim
        End With

        iPosition += 1
        With gacColumns(iPosition)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubTotalTypes.SubTotalSum
            .FilterType = FilterTypes.Amount
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = FormatTypes.CurrencyShowZero
            .ColumnAlign = AlignConstants.vbRightJustify
            .ColumnAlias = ColumnAls.TerEncRateAmt
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The caption is the enterprise preference value as returned, with no Trim and no
            ' fallback, and the width stays 0 whatever it holds. This is the only column set to
            ' AlignConstants.vbLeftJustify.
            .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPM_BATCH_CATEGORY)
            .ColumnWidth = 0
            .FilterColumn = "trans_batch_category"
            .ColumnAlign = AlignConstants.vbLeftJustify
            .ColumnAlias = ColumnAls.BatchCategory
        End With


        iPosition += 1
        With gacColumns(iPosition)
            ' Dt Appl Placed uses ShortDate display together with the String filter type, and
            ' lists nothing.
            .ColumnName = "Dt Appl Placed"
            .ColumnWidth = 0
            .FilterColumn = "dateapp_placed"
            .FormatCol = FormatTypes.ShortDate
            .ColumnAlias = ColumnAls.DateApplPlaced
            .FilterType = FilterTypes.String
        End With

        iPosition += 1
        With gacColumns(iPosition)
            ' The last slot is hidden and pairs ColumnTypes.LocationID with the Location filter
            ' type, like Loc Name near the start. Any column added after it needs a free index
            ' within the ReDim bound set at the top.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = ColumnVisibilities.Hidden
            .ColumnType = ColumnTypes.LocationID
            .FilterColumn = "location_id"
            .ColumnAlias = ColumnAls.LocPtr
            .FilterType = FilterTypes.Location
        End With

    End Sub

End Module
