' Builds the full column catalog for a payments report into the module-level gacColumns array, one
' MITAREXReportColumns object per report column. The one routine resets the array and gives every
' slot a default object. It then moves a cursor through the slots in a fixed order and sets each
' column's heading, width, filter column, SQL code list, alias, display format and totals. Some
' headings, widths and filter types come at call time from practice and enterprise preferences
' read through gcODBC, from the subgroup name helpers and from practice RVU labels. A column's
' position in the array is its place in the catalog.
Imports GalraNo.Epm.Components.Misc.EpisodeExtensibility
Imports GalraNo.Epm.Components.Playbook.Constants
Imports GalraNo.Epm.Components.Misc.AgeExtensibility
Imports GalraNo.Epm.Components.EventSettings.Constants
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App

Partial Module modPayments

    ''' <summary>
    ''' Fills gacColumns with 243 column definitions, in slots 1 through 243, and returns nothing;
    ''' callers read the result from the shared array afterwards. Any earlier contents are dropped,
    ''' so running it again rebuilds the catalog from scratch and picks up changed preferences and
    ''' labels. Preferences are not cached: each dependent column reads its preference again through
    ''' gcODBC, some columns twice.
    ''' </summary>
    Private Sub NGSetupPayments2()

        ' Cursor into gacColumns. Each With block sets up gacColumns(ittr), and the line after the
        ' block moves the cursor on by one, so a block's position in this method is its array
        ' index.
        Dim ittr As Integer
        Dim idx As Integer
        ' Created only to fetch the RVU column labels just below; no other member of it is used in
        ' this method.
        Dim instance As New MITAREXFinancialRpts()
        ' Holds the current patient provider heading preference. Each of the twelve Pat Prov
        ' blocks overwrites it before reading it, so a value never carries from one block into the
        ' next.
        Dim PatProvLabel As String
        ' The RVU blocks read SIMLabels(1) through SIMLabels(8), so the returned array must have
        ' an upper bound of at least 8. A shorter array throws IndexOutOfRangeException partway
        ' through and leaves gacColumns only partly configured. Element 0 is never read.
        Dim SIMLabels() As String = instance.GetSIMPracticeRVULabels()

        gacColumns = Nothing

        ' ReDim with bound 243 gives 244 slots, 0 through 243. The blocks below fill exactly 243
        ' columns, 1 through 243, so there is no spare room: a new column means raising this
        ' bound, or the new block indexes gacColumns(244) and throws IndexOutOfRangeException. If
        ' a block is removed, the last slot keeps only the defaults from the loop.
        ReDim gacColumns(243)

        ' The loop starts at 1, so gacColumns(0) stays Nothing after the ReDim. Any code that
        ' walks this array must begin at index 1. Every slot from 1 up gets its own
        ' MITAREXReportColumns object, so the blocks below can set properties without checking for
        ' Nothing.
        For idx = 1 To UBound(gacColumns)
            ' Each slot gets its own object, so a property set on one column never changes
            ' another. Sharing one instance across slots would make every column show the settings
            ' of the last block.
            gacColumns(idx) = New Columns.MITAREXReportColumns

            ' Every column whose block below does not set FilterType keeps this filter type, for
            ' example Sect Name, Bt Nbr and Name. Case Sts and Out Agency set FilterType only
            ' under a preference, so in the other case they keep this default.
            gacColumns(idx).FilterType = FilterTypes.OneConditionText

        Next idx

        ' The cursor starts at the first filled slot, so Prac Name is column 1 and LocationID
        ' (Hidden), the last block, is column 243.
        ittr = 1

        '.cc.Prac_Name
        With gacColumns(ittr)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            ' Prac Name and Loc Name are the only columns that combine ColumnGroupBy with
            ' PageBreak. Post Date also groups but sets no page break. These three also hold
            ' SortOrder 1, 2 and 3.
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            ' SortOrder is set on exactly five columns in this method: Prac Name 1, Loc Name 2,
            ' Post Date 3, Bt Dt 4 and Bt Nbr 5. The ranks follow array order and none repeats, so
            ' a newly sorted column needs a rank that does not clash with these.
            .SortOrder = 1
            ' ColumnType is set on only seven columns here, with the values 4, 5, 1, 2, 6, 7 and
            ' 32. No two columns share a value. The other columns keep whatever value the column
            ' class starts with.
            .ColumnType = 4
            .PageBreak = True
            ' ColumnAlias numbers differ from block to block in this method. A block copied to add
            ' a column needs a fresh alias number, not the one from the block it was copied from.
            .ColumnAlias = 1
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.Sect_Name
        With gacColumns(ittr)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = 1743
            ' SQLStatement holds a string of comma-separated codes, not SQL text. A column that
            ' needs more than one code lists them together, as in "58,60" for the first location
            ' subgroup. Blocks with no SQLStatement leave the property unset.
            .SQLStatement = "116"
        End With
        ittr = ittr + 1

        '.cc.Loc_Name
        With gacColumns(ittr)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .PageBreak = True
            ' EmptyText is set on only four columns: Loc Name, Post Date, Rendering and Enc
            ' Rendering. Every other column leaves it unset.
            .EmptyText = "<Unknown>"
            .SQLStatement = "58"
            .ColumnAlias = 73
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Loc_Sub_1
        With gacColumns(ittr)
            ' The heading comes from MMGetLocationSubGrp1Name when the catalog is built, so
            ' renaming the subgrouping shows up only after this method runs again.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            ' Both location subgroup columns start their code list with 58, the same code Loc Name
            ' uses, and each adds one code of its own: 60 here, 63 for the second subgroup.
            .SQLStatement = "58,60"
            .ColumnAlias = 75
            .FilterType = FilterTypes.ThreeConditionText

        End With

        ittr = ittr + 1

        '.Loc_Sub_2
        With gacColumns(ittr)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "58,63"
            .ColumnAlias = 76
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Post_Date
        With gacColumns(ittr)
            .ColumnName = "Post Date"
            ' Width 0 is by far the most common value. Positive widths are set on a minority of
            ' columns, such as 58 for dates, 66 for amounts and 80, 93 or 106 for names and
            ' descriptions. The value -1 appears on the two columns named "(Hidden)", on the ID
            ' and type columns near the end, and on headings whose preference is empty.
            .ColumnWidth = 58
            .ColumnGroupBy = True
            ' Every OneConditionDate column in this method also uses FormatCol 13. The three
            ' ThreeConditionDate columns, Tran Dt, Crt Dt and Mod Dt, use FormatCol 39 instead.
            .FilterType = FilterTypes.OneConditionDate
            .FilterColumn = "post_date"
            .SortOrder = 3
            .EmptyText = "<Unposted>"
            .FormatCol = 13
            .ColumnAlias = 88
        End With
        ittr = ittr + 1

        '.Proc_Dt
        With gacColumns(ittr)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = 13
            .ColumnAlias = 89
            .FilterType = FilterTypes.OneConditionDate
        End With
        ittr = ittr + 1

        '.Ovr_Proc_Dt
        With gacColumns(ittr)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = FilterTypes.OneConditionDate
            .FilterColumn = "override_closing_date"
            .FormatCol = 13
            .ColumnAlias = 90
        End With
        ittr = ittr + 1

        '.Bt_Date
        With gacColumns(ittr)
            .ColumnName = "Bt Dt"
            .ColumnWidth = 58
            .FilterColumn = "batch_date"
            .SortOrder = 4
            .FilterType = FilterTypes.OneConditionDate
            .FormatCol = 13
            .ColumnAlias = 106
        End With
        ittr = ittr + 1


        '.Bt_Nbr
        With gacColumns(ittr)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 33
            ' Center alignment is used on the numeric, count and money columns throughout. The
            ' three contracted payer indicators use RightAlign, and the UDS description columns
            ' use LeftAlign.
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "batch_nbr"
            .SortOrder = 5
            .ColumnAlias = 107
        End With
        ittr = ittr + 1

        '.Bt_Desc
        With gacColumns(ittr)
            .ColumnName = "Bt Desc"
            .ColumnWidth = 0
            .FilterColumn = "batch_description"
            .ColumnAlias = 108
        End With
        ittr = ittr + 1

        '.Tracking_Desc
        With gacColumns(ittr)
            .ColumnName = "Track Desc"
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = 109
        End With
        ittr = ittr + 1

        ' Tran Notes uses FormatCol 53, which no other column in this method uses. It sets no
        ' SQLStatement and keeps the default text filter.
        With gacColumns(ittr)
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = 2667
            .FormatCol = 53
        End With
        ittr = ittr + 1

        '.cc.Source_Nbr
        With gacColumns(ittr)
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "source_nbr"
            ' The E/I/A/B list starts with 15, the only code used by the detail column below. It
            ' then adds 26 through 29, the same four codes that the name and address columns add
            ' after 12.
            .SQLStatement = "15,26,27,28,29"
            .ColumnAlias = 91
            .FilterType = FilterTypes.ThreeConditionNum
            ' Every placeholder is #. Under .NET custom numeric formatting a value such as 12345
            ' prints as "12345", with no thousands separator and no decimals. The detail E/I/A/B
            ' column uses the same pattern.
            .ColumnFormat = "############"

        End With
        ittr = ittr + 1


        '.cc.Enc_Nbr
        With gacColumns(ittr)
            .ColumnName = "Dtl E/I/A/B"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "enc_nbr"
            .SQLStatement = "15"
            .ColumnAlias = 92
            .FilterType = FilterTypes.ThreeConditionNum
            .ColumnFormat = "############"
        End With
        ittr = ittr + 1

        '.Source_Type
        With gacColumns(ittr)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            .SQLStatement = "31"
            .ColumnAlias = 93
        End With
        ittr = ittr + 1

        '.cc.Name
        With gacColumns(ittr)
            .ColumnName = "Name"
            .ColumnWidth = 106
            ' The f. qualifier is part of the text that is passed along. Per Nbr, the address
            ' fields, Crt Dt, Mod Dt and Prac ID use the same qualifier. Created By and Modified
            ' By use um. and um2., so their name parts come from separately qualified columns.
            .FilterColumn = "f.name"
            ' Name, Addr 1, Addr 2, City, State and Zip share the list "12,26,27,28,29". County
            ' adds 64 to it, Gender Desc uses "12,26,41", and Birth Dt and Pat Age use "12,26". If
            ' one of the shared codes changes, these lists need to change together.
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = 94
        End With
        ittr = ittr + 1

        '.Person_Nbr
        With gacColumns(ittr)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "f.person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With
        ittr = ittr + 1

        '.cc.Addr_1
        With gacColumns(ittr)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .FilterType = FilterTypes.OneConditionText
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = 9
        End With
        ittr = ittr + 1

        '.cc.Addr_2
        With gacColumns(ittr)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .FilterType = FilterTypes.OneConditionText
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = 10
        End With
        ittr = ittr + 1

        '.City
        With gacColumns(ittr)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .FilterType = FilterTypes.OneConditionText
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = 95
        End With
        ittr = ittr + 1

        '.State
        With gacColumns(ittr)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .FilterType = FilterTypes.OneConditionText
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = 255
        End With
        ittr = ittr + 1

        '.Zip
        With gacColumns(ittr)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' Two source columns feed one display column here, zip and then country. The column
            ' uses FormatCol 75, which appears nowhere else in this method.
            .FilterColumn = "f.zip, f.country_id"
            .FilterType = FilterTypes.OneConditionText
            .FormatCol = 75
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = 96
        End With
        ittr = ittr + 1

        '.cc.County
        With gacColumns(ittr)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "f.county_desc"
            .FilterType = FilterTypes.OneConditionText
            ' County uses the address list plus code 64, so it needs one more code than its
            ' neighbours.
            .SQLStatement = "12,26,27,28,29,64"
            .ColumnAlias = 15
        End With
        ittr = ittr + 1

        '.cc.Gender_Desc
        With gacColumns(ittr)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .FilterType = FilterTypes.OneConditionText
            .SQLStatement = "12,26,41"
            .ColumnAlias = 8
        End With
        ittr = ittr + 1

        '.cc.Birth_Dt
        With gacColumns(ittr)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .SQLStatement = "12,26"
            .ColumnAlias = 97
            .FilterType = FilterTypes.OneConditionDate
        End With
        ittr = ittr + 1

        '.cc.Pat_Age
        With gacColumns(ittr)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            ' Pat Age filters as text on the formatted age and uses FormatCol 24. The four age
            ' columns below instead use ThreeConditionNum with centered alignment, and they set no
            ' FormatCol and no SQLStatement.
            .FormatCol = 24
            .SQLStatement = "12,26"
            .ColumnAlias = 6
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        ' .cc. Pat Age only in years
        ' Replacing the filter column from patient_age_in_years to patient_age_unformatted
        With gacColumns(ittr)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = FilterTypes.ThreeConditionNum
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .ColumnAlias = 2438
        End With
        ittr = ittr + 1

        ' .cc. Pat Age only in months
        With gacColumns(ittr)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = FilterTypes.ThreeConditionNum
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .ColumnAlias = 2626

        End With
        ittr = ittr + 1

        ' .cc. Pat Age only in years on DOS
        ' Replacing the filter column from patient_age_on_dos_years to patient_age_dos_unformatted
        With gacColumns(ittr)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = FilterTypes.ThreeConditionNum
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .ColumnAlias = 2471
        End With
        ittr = ittr + 1

        ' .cc. Pat Age only in months on DOS
        With gacColumns(ittr)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = FilterTypes.ThreeConditionNum
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .ColumnAlias = 2627


        End With
        ittr = ittr + 1

        '.cc.Med_Rc
        With gacColumns(ittr)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = 87
            ' Md Rc uses code 12 alone, the first code of the name and address list. Its FormatCol
            ' 87 appears nowhere else.
            .SQLStatement = "12"
            .ColumnAlias = 214
        End With
        ittr = ittr + 1

        '.cc.Pri_Ins_Name
        With gacColumns(ittr)
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            ' FilterColumn lists the name parts as last, first, middle, while SQLColumn lists them
            ' as first, middle, last. Five blocks set SQLColumn: Insured Name, Rendering, Addtl
            ' Prov, Created By and Modified By. All five follow this pattern and all use FormatCol
            ' 16, so keep both lists naming the same three columns when editing.
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = 16
            .SQLStatement = "13"
            .ColumnAlias = 98
        End With
        ittr = ittr + 1

        ' .Pat_Type
        With gacColumns(ittr)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            ' Pat Type joins code 15, which many encounter-related columns lead with, to its own
            ' code 59, and filters with three text conditions.
            .SQLStatement = "15,59"
            .ColumnAlias = 99
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        ' .cc.Case_Nbr
        With gacColumns(ittr)
            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = "15,87"
            ' The RETURN_CASE_DESCRIPTION practice preference decides the filter kind. When it
            ' reads as True, Case Nbr filters on three numeric conditions; otherwise on three text
            ' conditions. Here the value is the If condition directly, while Case Sts below wraps
            ' the same preference in CBool, so one setting drives both columns.
            If gcODBC.GetPracticePref(PreferenceKeyID.RETURN_CASE_DESCRIPTION, False) Then
                .FilterType = FilterTypes.ThreeConditionNum
            Else
                .FilterType = FilterTypes.ThreeConditionText
            End If
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .ColumnAlias = 2188
        End With
        ittr = ittr + 1

        '.cc.Case_Desc
        With gacColumns(ittr)
            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = "15,87"
            .ColumnAlias = 2189
        End With
        ittr = ittr + 1

        '.cc.Case_Sts
        With gacColumns(ittr)
            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = "15,87"
            ' Only the False case sets a filter type here. With RETURN_CASE_DESCRIPTION False,
            ' Case Sts gets ThreeConditionText, the same kind Case Nbr gets. With it True, Case
            ' Sts keeps the OneConditionText default from the loop while Case Nbr switches to
            ' ThreeConditionNum.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.RETURN_CASE_DESCRIPTION, False)) Then
                .FilterType = FilterTypes.ThreeConditionText
            End If
            .ColumnAlias = 2190
        End With
        ittr = ittr + 1

        '.cc.Case_Emp
        With gacColumns(ittr)
            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            ' Case Nbr, Case Desc and Case Sts share the case list "15,87"; Case Emp adds 88 to
            ' it.
            .SQLStatement = "15,87,88"
            .ColumnAlias = 2191
        End With
        ittr = ittr + 1

        '.cc.Bill_Amt
        With gacColumns(ittr)
            .ColumnName = "Billed Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "charge_amt"
            ' Billed Amt, Aprv Amt and Alwd Amt filter on one numeric condition but set no
            ' subtotal or report total, unlike Pay Amt below.
            .FilterType = FilterTypes.OneConditionNum
            .ColumnAlias = 103
        End With
        ittr = ittr + 1


        '.cc.Approved_Amt
        With gacColumns(ittr)
            .ColumnName = "Aprv Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "approved_amt"
            .FilterType = FilterTypes.OneConditionNum
            .ColumnAlias = 101
        End With
        ittr = ittr + 1

        '.cc.Allowed_Amt
        With gacColumns(ittr)
            .ColumnName = "Alwd Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "allowed_amt"
            .FilterType = FilterTypes.OneConditionNum
            .ColumnAlias = 102
        End With
        ittr = ittr + 1

        '.cc.Tran_Date
        With gacColumns(ittr)
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            .FormatCol = 39
            .ColumnAlias = 104
            ' Tran Dt, Crt Dt and Mod Dt are the only ThreeConditionDate columns. Each pairs that
            ' filter with FormatCol 39 and width 58.
            .FilterType = FilterTypes.ThreeConditionDate
        End With
        ittr = ittr + 1

        '.tr.Tran_Cd Transaction Code.
        With gacColumns(ittr)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 93 ' C 160207
            ' The tr. qualifier belongs to the transaction code description. Source below reads
            ' c.description, so the two description columns differ only by their qualifier, and
            ' the prefix must stay when editing either one.
            .FilterColumn = "tr.description"
            .ColumnAlias = 105
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.Resp_Nbr
        With gacColumns(ittr)
            .ColumnName = "Resp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_nbr"
            .ColumnAlias = 2555
            ' Resp Nbr is the only column that uses code 110.
            .SQLStatement = "110"
        End With
        ittr = ittr + 1

        '.cc.Paid_Amt
        With gacColumns(ittr)
            .ColumnName = "Pay Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            ' Pay Amt is the first column with both a per-group subtotal and a report total, both
            ' of the dollar kind. The same four lines appear on Ded Amt, the three COB amounts,
            ' Pat Amt, Bad Debt, Self Less Bad Debt and all eight RVU total columns.
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterType = FilterTypes.OneConditionNum
            .FilterColumn = "paid_amt"
            .ColumnAlias = 257
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        ' .Tran_Status
        With gacColumns(ittr)
            .ColumnName = "Tran Status"
            .ColumnWidth = 80
            .FilterColumn = "trans_status_desc"
            ' Tran Status takes code 32 and is shown at width 80. Rsn Cds/Remarks just below sets
            ' no code.
            .SQLStatement = "32"
            .ColumnAlias = 110
        End With
        ittr = ittr + 1

        ' .Reason_Cds
        With gacColumns(ittr)
            .ColumnName = "Rsn Cds/Remarks"
            .ColumnWidth = 106 ' C 160207
            .FilterColumn = "reason_codes"
            .ColumnAlias = 111
        End With
        ittr = ittr + 1

        '.cc.Ded_Amt
        With gacColumns(ittr)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterType = FilterTypes.OneConditionNum
            ' In a custom numeric format the part before the semicolon formats positive values and
            ' zero, and the part after it formats negatives. So 1234.5 prints as "$1,234.50" and
            ' -1234.5 as "-$1,234.50". Pay Amt above sets no ColumnFormat of its own.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "deductible_amt"
            .ColumnAlias = 112
        End With
        ittr = ittr + 1

        ' .Tran_Source
        With gacColumns(ittr)
            .ColumnName = "Source"
            .ColumnWidth = 80
            .FilterColumn = "c.description"
            .ColumnAlias = 113
        End With

        ittr = ittr + 1

        '.cc.Dt_Svc
        With gacColumns(ittr)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 0
            .FilterType = FilterTypes.OneConditionDate
            .FilterColumn = "begin_date_of_service"
            .FormatCol = 13
            .ColumnAlias = 114
        End With
        ittr = ittr + 1

        '.cc.CPT4
        With gacColumns(ittr)
            .ColumnName = "CPT4"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = 116
        End With
        ittr = ittr + 1

        'Add cpt4 code description can now get from cp.activity_description
        '.cc.CPT4_desc
        With gacColumns(ittr)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_description"
            ' CPT4 Desc needs code 39, while CPT4 itself sets none. Lib Name below uses 40.
            .SQLStatement = "39"
            .ColumnAlias = 117
        End With
        ittr = ittr + 1

        ' Add charge activity description 50
        With gacColumns(ittr)
            .ColumnName = "Lib Name"
            .ColumnWidth = 0
            .FilterColumn = "library_desc_50"
            .SQLStatement = "40"
            .ColumnAlias = 259
        End With
        ittr = ittr + 1

        '.cc.SV_IT
        With gacColumns(ittr)
            .ColumnName = "Sv It"
            .ColumnWidth = 0
            .FilterColumn = "service_item_id"
            .ColumnAlias = 118
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.SV_IT_Desc
        With gacColumns(ittr)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_description"
            ' Sv It Desc uses code 33. Department, Modality, Component, Rv Cd and Aft Care also
            ' use 33, either alone or followed by 34, 35 or 36.
            .SQLStatement = "33"
            .ColumnAlias = 119
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.COB1_Amt
        With gacColumns(ittr)
            .ColumnName = "Cob1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "cob1_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            ' The COB, patient and bad-debt amounts pair FormatCol 59 with the currency
            ' ColumnFormat. Unit Price uses the same pair. Count also uses FormatCol 59 but pairs
            ' it with a format that has no dollar sign.
            .FormatCol = 59
            .ColumnAlias = 18
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.cc.COB2_Amt
        With gacColumns(ittr)
            .ColumnName = "Cob2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "cob2_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .ColumnAlias = 19
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.cc.COB3_Amt
        With gacColumns(ittr)
            .ColumnName = "Cob3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "cob3_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .ColumnAlias = 20
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.cc.PAT_Amt
        With gacColumns(ittr)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "pat_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .ColumnAlias = 21
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.cc.Bad_Debt
        With gacColumns(ittr)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            ' Bad Debt and Self Less Bad Debt each bring their own code, 55 and 56. The other
            ' amount columns around them set no SQLStatement.
            .SQLStatement = "55"
            .ColumnAlias = 23
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.Self_Pay_less_bad_debt
        With gacColumns(ittr)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "self_less_baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .SQLStatement = "56"
            .ColumnAlias = 24
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.cc.Unit_Price
        With gacColumns(ittr)
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "unit_price"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .ColumnAlias = 126
            .FilterType = FilterTypes.OneConditionNum
        End With
        ittr = ittr + 1

        '.cc.Count
        With gacColumns(ittr)
            .ColumnName = "Count"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "quantity"
            ' Shows two decimals and thousands separators with no currency sign: 1500 prints as
            ' "1,500.00" and -2 as "-2.00". NumericDetail is used only on Count, the sixteen RVU
            ' columns and Tot Tm.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = 59
            .ColumnAlias = 127
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        ' add poverty.pct, .poverty_cat

        With gacColumns(ittr)
            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            .FilterColumn = "poverty_pct"
            .FilterType = FilterTypes.ThreeConditionNum
            .ColumnAlias = 2436
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            ' Pct Poverty and Poverty Cat share code 103. The first filters on three numeric
            ' conditions, the second on one text condition.
            .SQLStatement = "103"
        End With
        ittr = ittr + 1

        '.cc.Poverty_Cat
        With gacColumns(ittr)
            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = FilterTypes.OneConditionText
            .ColumnAlias = 2437
            .SQLStatement = "103"
        End With
        ittr = ittr + 1

        '.cc.RVU1
        With gacColumns(ittr)
            ' IIf takes the practice label when SIMLabels(1) is not empty, and the fixed text
            ' otherwise. With SIMLabels(1) = "Work" the two columns are headed "Work" and "Work
            ' Total"; with an empty label they become "RVU 1" and "RVU Total 1". VB string
            ' comparison treats Nothing as equal to an empty string, so a Nothing label also falls
            ' back.
            .ColumnName = IIf(SIMLabels(1) <> vbNullString, SIMLabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu1"
            ' "##0.00" always shows two decimals and at least one digit before the point: 3.456
            ' prints as "3.46" and 0.5 as "0.50".
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 129
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU1 Total
        With gacColumns(ittr)
            ' The fallback words come in a different order from the label case: "RVU Total 1", not
            ' "RVU 1 Total".
            .ColumnName = IIf(SIMLabels(1) <> vbNullString, SIMLabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            ' Among the RVU columns, only the total columns carry subtotals and report totals. The
            ' plain RVU columns are shown but not summed.
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            ' All sixteen RVU columns use the single code 65, whatever their number.
            .SQLStatement = "65"
            .ColumnAlias = 130
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU2
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(2) <> vbNullString, SIMLabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 131
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU2 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(2) <> vbNullString, SIMLabels(2) & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 132
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU3
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(3) <> vbNullString, SIMLabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 133
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU3 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(3) <> vbNullString, SIMLabels(3) & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 134
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU4
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(4) <> vbNullString, SIMLabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 135
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU4 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(4) <> vbNullString, SIMLabels(4) & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 136
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU5
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(5) <> vbNullString, SIMLabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu5"
            ' RVU5 through RVU8 use "#.#0" as their display pattern, while RVU1 through RVU4 use
            ' "##0.00". All eight total columns share "#,##0.00;-#,##0.00".
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = 1795
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU5 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(5) <> vbNullString, SIMLabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 1796
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU6
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(6) <> vbNullString, SIMLabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = 1797
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU6 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(6) <> vbNullString, SIMLabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 1798
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU7
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(7) <> vbNullString, SIMLabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = 1799
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU7 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(7) <> vbNullString, SIMLabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = 1800
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU8
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(8) <> vbNullString, SIMLabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = 1801
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.cc.RVU8 Total
        With gacColumns(ittr)
            .ColumnName = IIf(SIMLabels(8) <> vbNullString, SIMLabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SubTotal = True
            .SubTotalType = SubTotalTypes.SubTotalDollar
            .ReportTotal = True
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterColumn = "rvu8_total"
            .SQLStatement = "65"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1802
            .FilterType = FilterTypes.NumericDetail
        End With
        ittr = ittr + 1

        '.Diag1_Category
        With gacColumns(ittr)
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            ' The four diagnosis category columns each have their own code, 133 through 136, one
            ' for each diagnosis position, and all filter with three text conditions.
            .SQLStatement = "133"
            .ColumnAlias = 2826
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag2_Category
        With gacColumns(ittr)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "134"
            .ColumnAlias = 2944
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag3_Category
        With gacColumns(ittr)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "135"
            .ColumnAlias = 2945
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag4_Category
        With gacColumns(ittr)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "136"
            .ColumnAlias = 2946
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.Diag1_Cd
        With gacColumns(ittr)
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            ' The code and description columns for the four diagnoses set no SQLStatement and keep
            ' the default text filter. Their aliases alternate by position, 137 for code 1 and 138
            ' for description 1, up to 144. In the array, however, all four codes come before all
            ' four descriptions.
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = 137
        End With
        ittr = ittr + 1


        '.Diag2_Cd
        With gacColumns(ittr)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = 139
        End With
        ittr = ittr + 1

        '.cc.Diag3_Cd
        With gacColumns(ittr)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = 141
        End With
        ittr = ittr + 1


        '.Diag4_Cd
        With gacColumns(ittr)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = 143
        End With
        ittr = ittr + 1


        '.CC.Diag1_desc
        With gacColumns(ittr)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = 138
        End With
        ittr = ittr + 1

        '.CC.Diag2_desc
        With gacColumns(ittr)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = 140
        End With
        ittr = ittr + 1

        '.CC.Diag3_desc
        With gacColumns(ittr)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = 142
        End With
        ittr = ittr + 1

        '.CC.Diag4_desc
        With gacColumns(ittr)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = 144
        End With
        ittr = ittr + 1

        '.Diag_Subgroup1_1
        With gacColumns(ittr)
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            ' Subgroup 1 columns use codes 121 through 124 and subgroup 2 columns use 125 through
            ' 128. The blocks alternate subgroup 1 and subgroup 2 for each diagnosis position.
            .SQLStatement = "121"
            .ColumnAlias = 2824
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup2_1
        With gacColumns(ittr)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "125"
            .ColumnAlias = 2825
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup1_2
        With gacColumns(ittr)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "122"
            .ColumnAlias = 2930
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup2_2
        With gacColumns(ittr)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "126"
            .ColumnAlias = 2933
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup1_3
        With gacColumns(ittr)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "123"
            .ColumnAlias = 2931
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup2_3
        With gacColumns(ittr)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "127"
            .ColumnAlias = 2934
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup1_4
        With gacColumns(ittr)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "124"
            .ColumnAlias = 2932
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Diag_Subgroup2_4
        With gacColumns(ittr)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "128"
            .ColumnAlias = 2935
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1


        With gacColumns(ittr)
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            ' The Diag Type columns use codes 83 through 86, the same codes as the four Diag Rsk
            ' Ind columns later on. For each diagnosis position, the type column and the risk
            ' indicator column share one code.
            .SQLStatement = "83"
            .ColumnAlias = 2823
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "84"
            .ColumnAlias = 2927
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "85"
            .ColumnAlias = 2928
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "86"
            .ColumnAlias = 2929
        End With
        ittr = ittr + 1

        '.cc.Department
        With gacColumns(ittr)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .SQLStatement = "33,35"
            ' Department is the only column given a ColumnTempTblType, the coded-field department
            ' value, and it filters with three text conditions.
            .ColumnTempTblType = CodedValueTypes.CodedFieldDepartment
            .ColumnAlias = 145
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.modality
        With gacColumns(ittr)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "33,36"
            .ColumnAlias = 146
        End With
        ittr = ittr + 1

        '.cc.component
        With gacColumns(ittr)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "33,34"
            .ColumnAlias = 147
        End With
        ittr = ittr + 1

        '.cc.Place_of_Serv
        With gacColumns(ittr)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "37"
            .ColumnAlias = 148
        End With
        ittr = ittr + 1

        '.cc.Rv_Cd
        With gacColumns(ittr)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = "33"
            .ColumnAlias = 150
        End With
        ittr = ittr + 1

        '.cc.Aft_Care
        With gacColumns(ittr)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnAlign = ColumnAlignConstants.CenterAlign
            .SQLStatement = "33"
            .ColumnAlias = 151
            ' Aft Care filters on three numeric conditions and is centered. Place Of Serv and Rv
            ' Cd next to it keep the text default.
            .FilterType = FilterTypes.ThreeConditionNum
        End With
        ittr = ittr + 1

        '.cc.Pri_Payer
        With gacColumns(ittr)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            ' Payer Name uses "23,25" and Fin Class uses "14,25", so the two share code 25.
            .SQLStatement = "23,25"
            .ColumnAlias = 152
        End With
        ittr = ittr + 1

        '.cc.Fin_Class
        With gacColumns(ittr)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "14,25"
            .ColumnAlias = 153
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.Rnd
        With gacColumns(ittr)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            ' Rendering and Enc Rendering both show "<No Rendering>" for empty values, but they
            ' read different sources. Rendering reads the attend name parts with code 30; Enc
            ' Rendering reads enc_rendering_name with codes 15 and 22.
            .EmptyText = "<No Rendering>"
            .FormatCol = 16
            .SQLStatement = "30"
            .ColumnAlias = 156
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        ' .Enc_Rnd
        With gacColumns(ittr)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            .SQLStatement = "15,22"
            .ColumnAlias = 157
        End With
        ittr = ittr + 1

        ' add prov_subgrp1_desc, prov_subgrp2_desc
        With gacColumns(ittr)
            ' Both provider subgroup headings come from MMGetProviderSubGrp1Name and
            ' MMGetProviderSubGrp2Name when the catalog is built. Both code lists start with 30,
            ' the code Rendering uses.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "30,42"
            .ColumnAlias = 77
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        'provider_subgroup_2
        With gacColumns(ittr)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "30,43"
            .ColumnAlias = 78
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.cc.Addtl_Prov
        With gacColumns(ittr)
            ' The heading is the EVENT_FORM_MACHINE_HEADER_PREF3 practice preference when the
            ' first read compares unequal to Nothing, and "Addtl Prov" otherwise. The preference
            ' is fetched twice, once for the test and once for the value, and IIf evaluates both
            ' of its branches in any case.
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.EVENT_FORM_MACHINE_HEADER_PREF3, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.EVENT_FORM_MACHINE_HEADER_PREF3, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = 16
            .SQLStatement = "38"
            .ColumnAlias = 158
        End With
        ittr = ittr + 1

        '.cc.Admitting
        With gacColumns(ittr)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            ' Admitting, Fst Consult, Sec Consult, Enc Referring and Supervisor all lead with code
            ' 15 and add one of 16, 20, 17, 18 or 21. Chg Referring uses 19 alone and is the only
            ' one of these with a three-condition text filter.
            .SQLStatement = "15,16"
            .ColumnAlias = 159
        End With
        ittr = ittr + 1

        '.cc.Fst_Consult
        With gacColumns(ittr)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 80
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "15,20"
            .ColumnAlias = 160
        End With
        ittr = ittr + 1

        '.cc.Sec_Consult
        With gacColumns(ittr)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "15,17"
            .ColumnAlias = 161
        End With
        ittr = ittr + 1

        '.cc.Enc_Referring
        With gacColumns(ittr)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_name"
            .SQLStatement = "15,18"
            .ColumnAlias = 162
        End With
        ittr = ittr + 1

        '.Chg_RefProvName
        With gacColumns(ittr)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_refer_name"
            .SQLStatement = "19"
            .ColumnAlias = 163
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        '.Supervisor
        With gacColumns(ittr)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "15,21"
            .ColumnAlias = 165
        End With
        ittr = ittr + 1

        '.cc.Facility
        With gacColumns(ittr)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .SQLStatement = "61"
            .ColumnAlias = 208
        End With
        ittr = ittr + 1

        '.cc.Inv_desc1
        With gacColumns(ittr)
            .ColumnName = "Inv Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_1"
            .ColumnAlias = 170
        End With
        ittr = ittr + 1

        '.cc.Inv_desc2
        With gacColumns(ittr)
            .ColumnName = "Inv Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_2"
            .ColumnAlias = 171
        End With
        ittr = ittr + 1

        'first_bill_dt  Add first bill date to encounter table
        With gacColumns(ittr)
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "final_bill_date"
            .FormatCol = 13
            ' First Bill Dt and Lst Bill Dt use code 15 and filter on one date condition. Qual Enc
            ' below also uses code 15 alone.
            .SQLStatement = "15"
            .ColumnAlias = 260
            .FilterType = FilterTypes.OneConditionDate
        End With
        ittr = ittr + 1

        'last_bill_dt  Add last bill date to encounter table
        With gacColumns(ittr)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = 13
            .SQLStatement = "15"
            .ColumnAlias = 261
            .FilterType = FilterTypes.OneConditionDate
        End With
        ittr = ittr + 1

        'fqhc_enc_ind  Is it a qualifying encounter
        With gacColumns(ittr)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .FilterType = FilterTypes.OneConditionText
            ' FormatCol 45 appears on the indicator columns: Qual Enc, Out, the four Diag Rsk Ind
            ' columns, the three contracted payer indicators and the consent to treat indicator.
            .FormatCol = 45
            .SQLStatement = "15"
            .ColumnAlias = 177
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Charge Notes"
            .ColumnWidth = 0
            .FilterColumn = "ch_notes"
            .ColumnAlias = 262
        End With
        ittr = ittr + 1

        '.Revenue Description
        With gacColumns(ittr)
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = 172
        End With

        ittr = ittr + 1

        ' Add value code and pass it along to filter and reports
        'Valcode
        With gacColumns(ittr)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            ' Value Code and Occur Code set no code and keep the default text filter. Their
            ' aliases run 174 then 173, so they do not follow array order.
            .ColumnAlias = 174
        End With

        ittr = ittr + 1
        ' Add occur code
        'Occur_Code
        With gacColumns(ittr)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = 173
        End With
        ittr = ittr + 1
        'Added for task#22333 -- Pricing Column
        'Outsourcing_Ind
        With gacColumns(ittr)
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = 45
            .ColumnAlias = 179
        End With

        ittr = ittr + 1
        'Outsourcing_Dt
        With gacColumns(ittr)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            ' Out Dt pairs FormatCol 13 with a one-condition date filter, like the other
            ' single-date columns.
            .FormatCol = 13
            .ColumnAlias = 178
            .FilterType = FilterTypes.OneConditionDate
        End With

        ittr = ittr + 1
        'Outsource_Agency
        With gacColumns(ittr)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' Added task#24738
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.MULTI_LEVEL_AGENCIES, False)) Then
                ' This runs only when MULTI_LEVEL_AGENCIES reads False. When it reads True, Out
                ' Agency keeps the one-condition text default from the loop.
                .FilterType = FilterTypes.ThreeConditionText
            End If
            .SQLStatement = "62"
            .ColumnAlias = 180
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_description"
            ' Col Agency shares code 62 with Out Agency but never changes its filter, so it always
            ' keeps the one-condition text default, whatever MULTI_LEVEL_AGENCIES holds.
            .SQLStatement = "62"
            .ColumnAlias = 282
        End With

        ittr = ittr + 1
        ' Declared here and reused by the fourteen user-defined blocks. Each block reads its own
        ' enterprise preference into it before using it.
        Dim hdrVal As String

        ' Add User defines fields.  Set a default value of "ud_demo1" for the header text if enterprise preference UserDefinedFieldHeading1 is not configured .  Set the default column width to auto (-1) if the field is not configured, 0 otherwise
        With gacColumns(ittr)
            ' The enterprise preference supplies the heading. If UserDefinedFieldHeading1 returns
            ' "Referral Source", that text becomes the heading and the width is 0. If it returns
            ' an empty string, the heading falls back to the source column name "ud_demo1" and the
            ' width to -1.
            hdrVal = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading1, False)
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo1", hdrVal)
            ' IIf returns Object, so the chosen 0 or -1 is converted to Short. The UDS blocks
            ' later name the same type as Int16.
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short) ' C 160207
            .FilterColumn = "ud_demo1"
            ' Every user-defined column leads with code 44. Fields 1 to 10 add 45 through 54, and
            ' fields 11 to 14 add 111 through 114.
            .SQLStatement = "44,45"
            .ColumnAlias = 181
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading2, False)
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo2", hdrVal)
            ' C 160207
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "44,46"
            .ColumnAlias = 182
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading3, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo3", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "44,47"
            .ColumnAlias = 183

        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading4, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo4", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "44,48"
            .ColumnAlias = 184
        End With
        ittr = ittr + 1
        ' add columns in ENTERPRISE_PREF 4051-4056
        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading5, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo5", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "44,49"
            .ColumnAlias = 185
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading6, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo6", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "44,50"
            .ColumnAlias = 186

        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading7, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo7", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "44,51"
            .ColumnAlias = 187

        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading8, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo8", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "44,52"
            .ColumnAlias = 188
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading9, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo9", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "44,53"
            .ColumnAlias = 189
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading10, False))
            .ColumnName = IIf(hdrVal = vbNullString, "ud_demo10", hdrVal)
            .ColumnWidth = CType(IIf(hdrVal <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "44,54"
            .ColumnAlias = 190
        End With
        ittr = ittr + 1
        'pref 4129, 4130, 4131, 4132 Demo 11-14 charge table

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading11, False))
            ' Fields 11 to 14 test Trim(hdrVal), while fields 1 to 10 test hdrVal as it is. A
            ' heading of three spaces therefore becomes the heading at width 0 for fields 1 to 10,
            ' but here it falls back to "ud_demo11" at width -1. When the preference is used, the
            ' heading is the untrimmed value.
            .ColumnName = IIf(Trim(hdrVal) <> vbNullString, hdrVal, "ud_demo11")
            .ColumnWidth = CType(IIf(Trim(hdrVal) <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "44,111"
            .ColumnAlias = 2570
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading12, False))
            .ColumnName = IIf(Trim(hdrVal) <> vbNullString, hdrVal, "ud_demo12")
            .ColumnWidth = CType(IIf(Trim(hdrVal) <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "44,112"

            .ColumnAlias = 2571
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading13, False))
            .ColumnName = IIf(Trim(hdrVal) <> vbNullString, hdrVal, "ud_demo13")
            .ColumnWidth = CType(IIf(Trim(hdrVal) <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "44,113"
            .ColumnAlias = 2572
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            hdrVal = (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UserDefinedFieldHeading14, False))
            .ColumnName = IIf(Trim(hdrVal) <> vbNullString, hdrVal, "ud_demo14")
            .ColumnWidth = CType(IIf(Trim(hdrVal) <> vbNullString, 0, -1), Short)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "44,114"
            .ColumnAlias = 2573
        End With

        ittr = ittr + 1

        '.CC.Aneth_Basic_Unit
        With gacColumns(ittr)
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            ' The five anesthesia columns share code 57. Only Tot Tm changes the filter, to
            ' NumericDetail; the others keep the text default.
            .SQLStatement = "57"
            .ColumnAlias = 191
        End With
        ittr = ittr + 1

        '.CC.Aneth_Start_time
        'Beg Tm
        With gacColumns(ittr)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .SQLStatement = "57"
            .ColumnAlias = 192
        End With
        ittr = ittr + 1

        '.CC.Aneth_stop_time
        'End Tm
        With gacColumns(ittr)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .SQLStatement = "57"
            .ColumnAlias = 193
        End With
        ittr = ittr + 1

        '.CC.Aneth_total_time
        'Tot Tm
        With gacColumns(ittr)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .FilterType = FilterTypes.NumericDetail
            .SQLStatement = "57"
            .ColumnAlias = 194
        End With
        ittr = ittr + 1

        '.CC.Aneth_Alternate_Billing_Code
        'Anesthesia_Alt_Code
        With gacColumns(ittr)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .SQLStatement = "57"
            .ColumnAlias = 195
        End With
        ittr = ittr + 1

        ' Add preference 1473 for column heading
        With gacColumns(ittr)
            ' Uses the same trimmed-empty test as user-defined fields 11 to 14. A blank or
            ' whitespace PROVIDER_1 practice preference gives "Pat Prov1" at width -1; any other
            ' value becomes the heading at width 0.
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_1, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov1")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
            ' The twelve patient provider columns use consecutive codes 66 through 77 and aliases
            ' 1689 through 1700, both in step with the provider number.
            .SQLStatement = "66"
        End With
        ittr = ittr + 1
        ' Add preference 1474 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_2, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov2")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
            .SQLStatement = "67"
        End With

        ittr = ittr + 1
        ' Add preference 1475 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_3, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov3")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
            .SQLStatement = "68"
        End With
        ittr = ittr + 1

        ' Add preference 1476 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_4, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov4")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
            .SQLStatement = "69"
        End With
        ittr = ittr + 1

        ' Add preference 1477 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_5, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov5")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
            .SQLStatement = "70"
        End With
        ittr = ittr + 1

        ' Add preference 1478 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_6, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov6")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
            .SQLStatement = "71"
        End With
        ittr = ittr + 1

        ' Add preference 1479 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_7, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov7")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
            .SQLStatement = "72"
        End With
        ittr = ittr + 1

        ' Add preference 1480 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_8, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov8")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
            .SQLStatement = "73"
        End With
        ittr = ittr + 1

        ' Add preference 1481 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_9, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov9")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
            .SQLStatement = "74"
        End With
        ittr = ittr + 1

        ' Add preference 1482 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_10, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov10")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
            .SQLStatement = "75"
        End With
        ittr = ittr + 1

        ' Add preference 1483 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_11, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov11")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
            .SQLStatement = "76"
        End With
        ittr = ittr + 1

        ' Add preference 1484 for column heading
        With gacColumns(ittr)
            PatProvLabel = gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_12, False)
            .ColumnName = IIf(Trim(PatProvLabel) <> vbNullString, PatProvLabel, "Pat Prov12")
            .ColumnWidth = CType(IIf(Trim(PatProvLabel) <> vbNullString, 0, -1), Short)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
            .SQLStatement = "77"
        End With
        ittr = ittr + 1

        ' Marketing Plan Name
        With gacColumns(ittr)
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            ' Mrkt Plan Name sets no code and filters on three text conditions. Mrkt Plan Type
            ' uses code 79, and Mrkt Desc uses 80, 81 and 82 together.
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ittr = ittr + 1

        ' Marketing Plan Type
        With gacColumns(ittr)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "79"
            .ColumnAlias = 1037
        End With
        ittr = ittr + 1

        ' Marketing Description
        With gacColumns(ittr)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "80,81,82"
            .ColumnAlias = 1038
        End With
        ittr = ittr + 1
        ' Can get marketing info form charge table too

        With gacColumns(ittr)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            ' Mrkt Comments sets no code and keeps the default text filter; its source column is
            ' mrkt_details.
            .ColumnAlias = 1794
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = 1767
            .FormatCol = 45
            ' The four risk indicators use FormatCol 45 like the other indicator columns and keep
            ' the default text filter. Their codes 83 through 86 match the Diag Type columns.
            .SQLStatement = "83"
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = 1768
            .FormatCol = 45
            .SQLStatement = "84"
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = 1769
            .FormatCol = 45
            .SQLStatement = "85"
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = 1770
            .FormatCol = 45
            .SQLStatement = "86"
        End With

        ittr = ittr + 1
        '.src.Create_TiMESTAMP
        With gacColumns(ittr)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' The create and modify timestamps use the same f. qualifier as the name and address
            ' fields, and both filter on three date conditions.
            .FilterColumn = "f.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = FilterTypes.ThreeConditionDate
        End With
        ittr = ittr + 1

        ' .src.Created_BY
        With gacColumns(ittr)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' The creator name is built from um.-qualified parts, the modifier name from
            ' um2.-qualified parts. Both use the last-first-middle filter order and the
            ' first-middle-last SQLColumn order seen on Insured Name.
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = 16
            .ColumnAlias = 202
        End With
        ittr = ittr + 1

        '.src.modify_timestamp
        With gacColumns(ittr)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = FilterTypes.ThreeConditionDate
        End With
        ittr = ittr + 1

        ' .src.Modified_By
        With gacColumns(ittr)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 204
        End With
        ittr = ittr + 1

        ' Client Practice ID
        With gacColumns(ittr)
            .ColumnName = "Prac ID"
            ' The four columns from Prac ID through PersonID all use width -1 and set a
            ' ColumnType: 1, 2, 6 and 7, in array order.
            .ColumnWidth = -1
            .FilterColumn = "f.practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With
        ittr = ittr + 1

        ' Encounter (Source) Type
        With gacColumns(ittr)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = 2
            .ColumnAlias = 69
        End With
        ittr = ittr + 1

        'ENC_ID (Encounter ID)
        With gacColumns(ittr)
            .ColumnName = "Source ID (Hidden)"
            .ColumnWidth = -1
            ' Source ID (Hidden) is the only column with DrillColumn set.
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "source_id"
            .ColumnAlias = 207
        End With
        ittr = ittr + 1

        ' Create column on report for person_id
        With gacColumns(ittr)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With
        ittr = ittr + 1

        '.insurance payer name.
        With gacColumns(ittr)
            .ColumnName = "Prim Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins1_name"
            .ColumnAlias = 263
            ' The primary payer columns use code 89, except Contracted Ind. The secondary and
            ' tertiary columns use 90 and 91, including their contracted indicators.
            .SQLStatement = "89"
        End With
        ittr = ittr + 1

        ' Main address
        With gacColumns(ittr)
            ' Space(1) adds one blank, so the heading reads "Prim Payer Addr 1". The same pattern
            ' builds every payer sub-column heading.
            .ColumnName = "Prim Payer" + Space(1) + "Addr 1"
            .ColumnWidth = 0
            ' Both address lines are listed and shown under one heading with FormatCol 48. Each
            ' payer group repeats this.
            .FilterColumn = "ins1_address1, ins1_address2"
            .FormatCol = 48
            .ColumnAlias = 222
            .SQLStatement = "89"
        End With
        ittr = ittr + 1

        ' City
        With gacColumns(ittr)
            .ColumnName = "Prim Payer" + Space(1) + "City"
            .ColumnWidth = 0
            .FilterColumn = "ins1_city"
            .ColumnAlias = 224
            .SQLStatement = "89"
        End With
        ittr = ittr + 1

        ' State
        With gacColumns(ittr)
            .ColumnName = "Prim Payer" + Space(1) + "State"
            .ColumnWidth = 0
            .FilterColumn = "ins1_state"
            .ColumnAlias = 225
            .SQLStatement = "89"
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Prim Payer" + Space(1) + "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins1_zip"
            ' Within each payer group, zip uses FormatCol 19, the contact phone with its extension
            ' uses 12, and fax uses 5.
            .FormatCol = 19
            .ColumnAlias = 226
            .SQLStatement = "89"
        End With
        ittr = ittr + 1

        ' insurance Contact
        With gacColumns(ittr)
            .ColumnName = "Prim Payer" + Space(1) + "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact"
            .ColumnAlias = 533
            .SQLStatement = "89"
        End With

        ittr = ittr + 1

        ' insurance Contact Phone
        With gacColumns(ittr)
            .ColumnName = "Prim Payer" + Space(1) + "Cont Phone"
            .ColumnWidth = 0
            ' Phone and extension are listed together, separated by " , " with a space on each
            ' side, in all three payer groups.
            .FilterColumn = "ins1_contact_phone , ins1_contact_ext"
            .FormatCol = 12
            .ColumnAlias = 534
            .SQLStatement = "89"
        End With

        ittr = ittr + 1
        ' insurance Contact _Fax
        With gacColumns(ittr)
            .ColumnName = "Prim Payer" + Space(1) + "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 535
            .SQLStatement = "89"
        End With

        ittr = ittr + 1
        'Added for 31912
        With gacColumns(ittr)
            ' Contracted Ind sets no SQLStatement, while Sec Contracted Ind and Tert Contracted
            ' Ind carry codes 90 and 91.
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = 2637
            .ColumnAlign = ColumnAlignConstants.RightAlign
            .FormatCol = 45
        End With

        ittr = ittr + 1

        '2nd payer
        With gacColumns(ittr)
            ' The secondary block repeats the primary layout with ins2_ columns and code 90. Its
            ' aliases run 232 to 237, then 536 to 538, then 2638.
            .ColumnName = "Sec Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins2_name"
            .ColumnAlias = 232
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins2_address1, ins2_address2"
            .FormatCol = 48
            .ColumnAlias = 233
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        ' City
        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "City"
            .ColumnWidth = 0
            .FilterColumn = "ins2_city"
            .ColumnAlias = 235
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        ' State
        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "State"
            .ColumnWidth = 0
            .FilterColumn = "ins2_state"
            .ColumnAlias = 236
            .SQLStatement = "90"
        End With

        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins2_zip"
            .FormatCol = 19
            .ColumnAlias = 237
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        ' 2nd Contact
        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact"
            .ColumnAlias = 536
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        ' 2nd Contact Phone
        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact_phone , ins2_contact_ext"
            .FormatCol = 12
            .ColumnAlias = 537
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        ' 2nd Contact _Fax
        With gacColumns(ittr)
            .ColumnName = "Sec Payer" + Space(1) + "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 538
            .SQLStatement = "90"
        End With
        ittr = ittr + 1

        ' Add enc contract Secondary Payer for #32742
        With gacColumns(ittr)
            .ColumnName = "Sec Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "sec_payer_ind"
            .ColumnAlias = 2638
            .ColumnAlign = ColumnAlignConstants.RightAlign 'Added to address #32742
            .FormatCol = 45
            .SQLStatement = "90"
        End With
        ittr = ittr + 1


        '3rd pay
        With gacColumns(ittr)
            ' The tertiary block repeats the layout with ins3_ columns and code 91. Its aliases
            ' are 425, then 539 and 541 to 546, then 2639.
            .ColumnName = "Tert Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins3_name"
            .ColumnAlias = 425
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins3_address1, ins3_address2"
            .FormatCol = 48
            .ColumnAlias = 539
            .SQLStatement = "91"
        End With
        ittr = ittr + 1
        ' City
        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "City"
            .ColumnWidth = 0
            .FilterColumn = "ins3_city"
            .ColumnAlias = 541
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        ' State
        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "State"
            .ColumnWidth = 0
            .FilterColumn = "ins3_state"
            .ColumnAlias = 542
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins3_zip"
            .FormatCol = 19
            .ColumnAlias = 543
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact"
            .ColumnAlias = 544
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact_phone , ins3_contact_ext"
            .FormatCol = 12
            .ColumnAlias = 545
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        ' Add 3rd payer
        With gacColumns(ittr)
            .ColumnName = "Tert Payer" + Space(1) + "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 546
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        ' Add encounter contract Tertiary Payer for #32742
        With gacColumns(ittr)
            .ColumnName = "Tert Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "ter_payer_ind"
            .ColumnAlias = 2639
            .ColumnAlign = ColumnAlignConstants.RightAlign 'Added to address #32742
            .FormatCol = 45
            .SQLStatement = "91"
        End With
        ittr = ittr + 1

        '.cc.Homeless_Status (UDS)
        With gacColumns(ittr)
            ' UseUdsCodedSets decides both heading and width. When it reads True, the column gets
            ' a readable heading at width 0; when False, the heading is the raw source column name
            ' and the width is -1. With the preference False this column is headed
            ' "uds_homeless_status_desc". The preference is read twice per block, here and for the
            ' width, and the pattern repeats through the UDS columns.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Homeless Status", "uds_homeless_status_desc")
            ' Int16 is the same type as the Short used in the user-defined and patient provider
            ' blocks.
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "92"
            .ColumnAlias = 404
        End With
        ittr = ittr + 1

        '.cc.Migrant_Worker (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Migrant Worker", "uds_migrant_worker_status_desc") '  UDS changes
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "93"
            .ColumnAlias = 405
        End With
        ittr = ittr + 1

        '.cc.Language_Barrier (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "94"
            .ColumnAlias = 406
        End With
        ittr = ittr + 1

        '.cc.Primary_Medical (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_primary_med_coverage_desc"

            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "95"
            .ColumnAlias = 407
        End With
        ittr = ittr + 1

        '.cc.Race (UDS)
        With gacColumns(ittr)
            ' Race and Ethnicity follow the UDS preference in the same way, although their source
            ' column names have no uds_ prefix.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Race", "race_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "race_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "96"
            .ColumnAlias = 2283
        End With

        ittr = ittr + 1

        ' .ethnicity_desc
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "97"
            .ColumnAlias = 2284
        End With
        ittr = ittr + 1

        'd.Tribal_Affiliation (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "98"
            .ColumnAlias = 2285
        End With
        ittr = ittr + 1

        'Blood_Quantum (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "99"
            .ColumnAlias = 2286

        End With
        ittr = ittr + 1
        '.School_Based_Hlth_Ctr (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "100"
            .ColumnAlias = 2203
        End With

        ittr = ittr + 1
        'Public_Housing_Primary_Care (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Public Housing Primary", "uds_pub_hsng_pri_care_desc") '  UDS changes
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "101"
            .ColumnAlias = 2202
        End With

        ittr = ittr + 1

        'Veteran_Status (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "102"
            .ColumnAlias = 2287
        End With
        ittr = ittr + 1

        ' Case # 113128  Hawaii/Pacific Islander  UDS Descendancy Desc in place of Race in the patient table
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "104"
            .ColumnAlias = 2464
        End With
        ittr = ittr + 1

        'TD32687
        'IHS Eligibility Status (UDS) in patient table
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "105"
            .ColumnAlias = 2462
        End With
        ittr = ittr + 1

        'UDS changes for TD33008
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "106"
            .ColumnAlias = 2463
        End With
        ittr = ittr + 1

        'EncounterCommunityCode 
        With gacColumns(ittr)
            ' Community Code is the only column in this run whose heading and width do not depend
            ' on UseUdsCodedSets.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .FilterColumn = "community_code_desc"
            .SQLStatement = "107"
            .ColumnAlias = 2289
        End With
        ittr = ittr + 1
        'UDS_Consent_to_treat_ind tD32514
        With gacColumns(ittr)
            ' The consent columns depend on the UDS preference but set no SQLStatement. The
            ' indicator uses FormatCol 45; the date uses FormatCol 13 with a one-condition date
            ' filter.
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With
        ittr = ittr + 1

        'UDS_Consent_to_treat_date
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = FilterTypes.OneConditionDate
            .ColumnAlias = 2469
        End With
        ittr = ittr + 1

        '.cc.enc Homeless_Status (UDS)
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            ' Enc Homeless Status reads its description with codes 15 and 108, while the UDS
            ' columns above use a single code each.
            .SQLStatement = "15,108"
            .ColumnAlias = 2503
        End With
        ittr = ittr + 1

        'Prim_Dental_Prov_Name
        With gacColumns(ittr)
            .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = CType(IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseUdsCodedSets, False)), 0, -1), Int16)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .SQLStatement = "109"
            .ColumnAlias = 2504
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Ent BG Nbr"
            ' Ent BG Nbr and Ent BG Date are shown at widths 36 and 58 and set no code. The date
            ' filters on one date condition.
            .ColumnWidth = 36
            .FilterColumn = "ent_batch_nbr"
            .ColumnAlias = 2290
        End With
        ittr = ittr + 1

        With gacColumns(ittr)
            .ColumnName = "Ent BG Date"
            .ColumnWidth = 58
            .FilterType = FilterTypes.OneConditionDate
            .FilterColumn = "ent_batch_date"
            .FormatCol = 13
            .ColumnAlias = 2291
        End With
        ittr = ittr + 1

        ' evaluator prim enc rate sim (text)
        With gacColumns(ittr)
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = 2591
        End With
        ittr = ittr + 1

        ' evaluator prim enc rate amt (money)
        With gacColumns(ittr)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            ' The three Enc Rate Amt columns set ReportTotalType but not ReportTotal or SubTotal,
            ' unlike Pay Amt. They use FormatCol 67, which no other column here uses, and their
            ' SIM counterparts are plain left-aligned text.
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterType = FilterTypes.OneConditionNum
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = ColumnAlignConstants.CenterAlign    ' TFS 14125 - Added to center currency
            .ColumnAlias = 2592
        End With
        ittr = ittr + 1

        ' evaluator sec enc rate sim (text)
        With gacColumns(ittr)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .ColumnAlias = 2593
        End With
        ittr = ittr + 1

        ' evaluator sec enc rate amt (money)
        With gacColumns(ittr)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterType = FilterTypes.OneConditionNum
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = ColumnAlignConstants.CenterAlign    ' TFS 14125 - Added to center currency
            .ColumnAlias = 2594
        End With
        ittr = ittr + 1

        ' evaluator ter enc rate sim (text)
        With gacColumns(ittr)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = ColumnAlignConstants.LeftAlign    ' TFS 14125 - Added to left align
            .ColumnAlias = 2595
        End With

        ittr = ittr + 1

        ' evaluator ter enc rate amt (money)
        With gacColumns(ittr)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubTotalTypes.SubTotalDollar
            .FilterType = FilterTypes.OneConditionNum
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = ColumnAlignConstants.CenterAlign    ' TFS 14125 - Added to center currency
            .ColumnAlias = 2596
        End With

        ittr = ittr + 1

        ' Credit Card Processor
        With gacColumns(ittr)
            .ColumnName = "CC Vendor Processor"
            .ColumnWidth = 0
            ' CC Vendor Processor and CC Merchant ID set no code and keep the default text filter,
            ' left-aligned at width 0.
            .FilterColumn = "cc_vendor_processor_name"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .ColumnAlias = 2629
        End With

        ittr = ittr + 1

        ' Credit Card Merchant ID
        With gacColumns(ittr)
            .ColumnName = "CC Merchant ID"
            .ColumnWidth = 0
            .FilterColumn = "merchant_id"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .ColumnAlias = 2630
        End With
        ittr = ittr + 1

        ' Batch Category Enterprise Prefrence
        With gacColumns(ittr)
            ' The heading is exactly what the BatchCategory enterprise preference returns. Unlike
            ' the user-defined fields there is no fallback text, and the width stays 0 whatever
            ' the preference holds.
            .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BatchCategory, False)
            .ColumnWidth = 0
            .FilterColumn = "trans_batch_category"
            .ColumnAlign = ColumnAlignConstants.LeftAlign
            .ColumnAlias = 2777
        End With

        ittr = ittr + 1

        ' LocationID
        With gacColumns(ittr)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            ' LocationID (Hidden) carries ColumnType 32 and width -1, and filters with three text
            ' conditions on location_id. Loc Name near the top reads location_name.
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = FilterTypes.ThreeConditionText
        End With
        ' After this increment ittr is 244, one past UBound(gacColumns). The value is not used,
        ' but a block added after this one would index past the array unless the ReDim bound is
        ' raised to match.
        ittr = ittr + 1
    End Sub
End Module
