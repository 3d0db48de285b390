' Builds the shared gacColumns array that defines the columns of the Transactions - Encounter -
' Payer reports, one MITAREXReportColumns object per slot. The single procedure erases and
' reallocates the array and gives every slot a fresh object with a String filter type. It then
' walks a running index, iCol, upward from 1, filling one slot per block and adding one after
' each. Headers and widths for many slots come from practice or enterprise preferences, from the
' practice RVU label list and from subgroup-name helpers, so the same call can give different
' headers from one practice to the next. The sType argument only decides the name and alias of the
' transaction amount slot, and whatever the array held before the call is discarded.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modTranEncPayer

    'START MOD ALTERNATIVE FOR 1380
    '***************************************************************************
    'Procedure:   NGSetupTransactionEncounterPayersCols
    'Description: Set columns for the Transactions - Encounter - Payer reports
    'Inputs:      sType
    'Returns:     None
    'Modifications:
    'Date        Reason
    '10/06/2016  Functional Labeling
    '***************************************************************************
    Private Sub NGSetupTransactionEncounterPayersCols(ByRef sType As String)
        ' Slots are filled strictly in block order, so a block's position is its index in
        ' gacColumns, and inserting or removing a block shifts the index of every later column.
        ' Each block sets display properties (ColumnName, ColumnWidth, ColumnAlign, FormatCol,
        ' ColumnFormat), filter properties (FilterColumn, FilterType) and keys in SQLStatement. A
        ' key list such as "17,91" holds several keys separated by commas, and slots that list the
        ' same key share it. Totals are requested per slot through SubTotal and ReportTotal, each
        ' with its own total type.
        Dim iCol As Short
        Dim iList As Short
        ' A local instance that serves only the single GetSIMPracticeRVULabels call on the next
        ' line; nothing else in the procedure uses it.
        Dim MITAREXFinancialRpts As New MITAREXFinancialRpts
        ' The RVU blocks further down read this array at indexes 1 through 8, so it needs an upper
        ' bound of at least 8; a shorter array makes those lookups raise IndexOutOfRangeException
        ' before the RVU slots are built.
        Dim stPracticeRVULabels() As String = MITAREXFinancialRpts.GetSIMPracticeRVULabels()
        Dim sRVUName As String
        ' Erase drops the previous array, so no column object from an earlier call survives. The
        ' ReDim that follows allocates indexes 0 to 270, of which only 1 to 270 are used. A block
        ' that pushed iCol past 270 would raise IndexOutOfRangeException, so this bound has to
        ' grow along with the number of blocks.
        Erase gacColumns
        'START 294
        ReDim gacColumns(270)
        'END 294

        'Initialize
        For iList = 1 To UBound(gacColumns)
            ' Every slot from 1 to 270 gets its own new object before any block runs, so the
            ' blocks only set properties and never need a null check. Slot 0 is never assigned and
            ' stays Nothing. Any slot past the last block keeps just this initialization.
            gacColumns(iList) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' String is the fallback filter type. A block that sets no FilterType, such as Sect
            ' Name or Bt Nbr, filters as String. The Case Sts and Out Agency blocks rely on this
            ' when their preference test leaves FilterType untouched.
            gacColumns(iList).FilterType = FilterType.String
        Next iList


        ' iCol must start at 1 to match the first slot the loop initialized. From here on, every
        ' block configures gacColumns(iCol) inside a With block and then adds one, so each new
        ' column needs both parts or two blocks end up writing to the same slot.
        iCol = 1

        ' Only five slots set SortOrder, numbered 1 to 5: Prac Name, Loc Name, Post Date, Bt Dt
        ' and Bt Nbr, which gives the ordering practice, location, post date, batch date, batch
        ' number. Prac Name, Loc Name and Post Date are also the only slots with ColumnGroupBy
        ' set, and the first two are the only ones that set PageBreak.
        With gacColumns(iCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = FilterType.List
            'Data is left alligned as letters. Center looks bad.
        End With
        iCol = iCol + 1
        ' Sect Name sets no FilterType, so it keeps the String filter from the initialization
        ' loop. Its width of 0 is the value most slots take when they are not given an explicit
        ' positive width.
        With gacColumns(iCol)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = 1743
            .SQLStatement = "123"
        End With
        iCol = iCol + 1
        ' Loc Name is the second sort and group level and also breaks pages. Its EmptyText is set
        ' to "<Unknown>", and its key "60" comes back as the first key of the two location
        ' subgroup slots that follow.
        With gacColumns(iCol)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .PageBreak = True
            .EmptyText = "<Unknown>"
            .SQLStatement = "60"
            .ColumnAlias = 73
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The header is whatever MMGetLocationSubGrp1Name returns when this runs, so a renamed
            ' subgroup shows up the next time the columns are rebuilt. The key list "60,63" adds a
            ' second key to the "60" shared with Loc Name, and the next slot does the same with
            ' "60,66" and MMGetLocationSubGrp2Name.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "60,63"
            .ColumnAlias = 75
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "60,66"
            .ColumnAlias = 76
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        ' Post Date is the third sort and group level and has an explicit width of 58, the width
        ' also given to Bt Dt, Tran Dt and the timestamp slots. Its EmptyText is "<Unposted>". It
        ' is formatted as a calendar date but filtered as a List, unlike Proc Dt and Bt Dt, which
        ' use the Date filter.
        With gacColumns(iCol)
            .ColumnName = "Post Date"
            .ColumnWidth = 58
            .ColumnGroupBy = True
            .FilterColumn = "post_date"
            .SortOrder = 3
            .EmptyText = "<Unposted>"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 88
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        ' Proc Dt and Ovr Proc Dt read closing_date and override_closing_date. Both use the
        ' calendar format and the Date filter, and neither carries a key.
        With gacColumns(iCol)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 89
            .FilterType = FilterType.Date
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = FilterType.Date
            .FilterColumn = "override_closing_date"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 90
        End With
        iCol = iCol + 1
        ' Bt Dt is the fourth sort level but not a group level, so rows are ordered by batch date
        ' within each post date group without starting new groups.
        With gacColumns(iCol)
            .ColumnName = "Bt Dt"
            .ColumnWidth = 58
            .FilterColumn = "batch_date"
            .SortOrder = 4
            .FilterType = FilterType.Date
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 106
        End With
        iCol = iCol + 1
        ' Bt Nbr is the fifth and last sort level. ColumnAlign 2 is the alignment value that most
        ' numeric and money slots in this procedure use.
        With gacColumns(iCol)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .FilterColumn = "batch_nbr"
            .SortOrder = 5
            .ColumnAlias = 107
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Bt Desc"
            .ColumnWidth = 0
            .FilterColumn = "batch_description"
            .ColumnAlias = 108
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Track Desc"
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = 109
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Tran Notes is formatted with FormatCodes.comments and reads transaction_notes
            ' without a key.
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = 2667
            .FormatCol = FormatCodes.comments
        End With
        iCol = iCol + 1
        ' E/I/A/B uses the pattern "############", twelve optional digit placeholders with no
        ' grouping, so 1234567 prints as 1234567, and a zero prints as an empty string because no
        ' placeholder is required. The Integer filter compares it as a whole number.
        With gacColumns(iCol)
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .ColumnAlias = 91
            .SQLStatement = "17"
            .ColumnFormat = "############"
            .FilterType = FilterType.Integer
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Dtl E/I/A/B"
            ' Dtl E/I/A/B repeats the same format, filter and key "17" but reads enc_nbr instead
            ' of source_nbr, so the two slots read different fields under the same key.
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .SQLStatement = "17"
            .ColumnAlias = 92
            .ColumnFormat = "############"
            .FilterType = FilterType.Integer
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            .SQLStatement = "33"
            .ColumnAlias = 93
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Name and every patient slot after it through Md Rc carry key "14", some with a
            ' second key, such as "14,67" for County and "14,43" for Gender Desc. The fin. prefix
            ' on FilterColumn names the alias these fields are read through, and the same prefix
            ' appears on the create and modify timestamp slots further down.
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "fin.name"
            .SQLStatement = "14"
            .ColumnAlias = 94
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "fin.person_nbr"
            .FormatCol = FormatCodes.pnbr
            .SQLStatement = "14"
            .ColumnAlias = 574
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "fin.address_line_1"
            .FilterType = FilterType.String
            .SQLStatement = "14"
            .ColumnAlias = 9
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "fin.address_line_2"
            .FilterType = FilterType.String
            .SQLStatement = "14"
            .ColumnAlias = 10
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "fin.city"
            .FilterType = FilterType.String
            .SQLStatement = "14"
            .ColumnAlias = 95
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Zip lists two fields, fin.zip and fin.country_id, and hands both to the zip format.
            ' The payer zip slots later list a single field and use zip5 instead.
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FilterColumn = "fin.zip, fin.country_id"
            .FilterType = FilterType.String
            .FormatCol = FormatCodes.zip
            .SQLStatement = "14"
            .ColumnAlias = 96
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "fin.county_desc"
            .FilterType = FilterType.String
            .SQLStatement = "14,67"
            .ColumnAlias = 15
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .FilterType = FilterType.String
            .SQLStatement = "14,43"
            .ColumnAlias = 8
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Birth Dt is formatted as a calendar date and filtered as a Date, and it shares the
            ' patient key "14".
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 97
            .SQLStatement = "14"
            .FilterType = FilterType.Date
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Pat Age is a formatted value (FormatCodes.patage) filtered as a List. The four slots
            ' after it hold raw integer ages in years and in months, in a plain form and in a
            ' date-of-service (DOS) form. Each of those is filtered as an Integer and aligned like
            ' the other numbers.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = FormatCodes.patage
            .SQLStatement = "14"
            .ColumnAlias = 6
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = FilterType.Integer
            .ColumnAlign = 2
            .ColumnAlias = 2438
            .SQLStatement = "14"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = FilterType.Integer
            .ColumnAlign = 2
            .ColumnAlias = 2626
            .SQLStatement = "14"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = FilterType.Integer
            .ColumnAlign = 2
            .ColumnAlias = 2471
            .SQLStatement = "14"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = FilterType.Integer
            .ColumnAlign = 2
            .ColumnAlias = 2627
            .SQLStatement = "14"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Md Rc reads med_rec_nbr through the mrnum format, still under key "14".
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = FormatCodes.mrnum
            .SQLStatement = "14"
            .ColumnAlias = 214
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' FilterColumn lists the insured name parts last, first, middle, while SQLColumn lists
            ' the same three fields first, middle, last for the Person format. Both lists must
            ' name the same fields, and the Rendering, additional provider and user-name slots
            ' follow the same split.
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = FormatCodes.Person
            .SQLStatement = "15"
            .ColumnAlias = 98
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Pat Type uses key "62" and a List filter.
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "62"
            .ColumnAlias = 99
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        'START TR20091117680
        With gacColumns(iCol)
            ' Case Nbr, Case Desc, Case Sts and Case Emp share the key list that starts with
            ' "17,91", and Case Emp adds "92". The UseSurgery practice preference picks the filter
            ' for Case Nbr: Integer when the preference is true, a List of values when it is
            ' false.
            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = "17,91"
            If gcODBC.GetPracticePref(PreferenceKeyID.UseSurgery, False) Then
                .FilterType = FilterType.Integer
            Else
                .FilterType = FilterType.List
            End If
            .ColumnAlign = 2
            .ColumnAlias = 2188
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = "17,91"
            .ColumnAlias = 2189
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = "17,91"
            ' Case Sts runs the same test the other way round: it becomes a List filter only when
            ' UseSurgery is false, and when it is true it keeps the String filter from the
            ' initialization loop. CBool here and the implicit conversion in the Case Nbr test
            ' both turn the preference value into a Boolean. The preference is read separately for
            ' each of the two slots.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.UseSurgery, False)) Then
                .FilterType = FilterType.List
            End If
            .ColumnAlias = 2190
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            ' Case Emp adds key "92" to the case key list, so its value depends on all three keys.
            .SQLStatement = "17,91,92"
            .ColumnAlias = 2191
        End With
        iCol = iCol + 1
        'END TR20091117680
        With gacColumns(iCol)
            ' Billed Amt, Aprv Amt and Alwd Amt are filtered as Money and right aligned but
            ' request neither a subtotal nor a report total. Of the three, only Billed Amt sets
            ' FormatCodes.money.
            .ColumnName = "Billed Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "charge_amt"
            .FilterType = FilterType.Money
            .FormatCol = FormatCodes.money
            .ColumnAlias = 103
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Aprv Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "approved_amt"
            .FilterType = FilterType.Money
            .ColumnAlias = 101
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Alwd Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "allowed_amt"
            .FilterType = FilterType.Money
            .ColumnAlias = 102
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Tran Dt is formatted with FormatCodes.datetime and filtered as a List, and Tran Cd
            ' reads tr.description, also as a List.
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            .FormatCol = FormatCodes.datetime
            .ColumnAlias = 104
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 93
            .FilterColumn = "tr.description"
            .ColumnAlias = 105
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        'REF 381
        With gacColumns(iCol)
            ' Resp Nbr reads cc_vendor_nbr under key "115".
            .ColumnName = "Resp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_nbr"
            .ColumnAlias = 2555
            .SQLStatement = "115"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' This slot holds the transaction amount itself, tran_amt. It is money formatted and
            ' summed in both the subtotals and the report total. ColumnName and ColumnAlias are
            ' left out of the With block because they depend on sType, which the If below settles.
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterType = FilterType.Money
            .FormatCol = FormatCodes.money
            .FilterColumn = "tran_amt"
        End With
        ' sType chooses the label. "A" gives "Adj Amt" with alias 256, "C" gives "Pay Amt" with
        ' alias 257, and any other value, an empty string included, gives "Ref Amt" with alias
        ' 258. Every branch adds one to iCol, so the slots after it sit at the same indexes
        ' whichever report type is built. sType is passed ByRef but never assigned here.
        If sType = "A" Then
            gacColumns(iCol).ColumnName = "Adj Amt"
            gacColumns(iCol).ColumnAlias = 256
            iCol = iCol + 1
        ElseIf sType = "C" Then
            gacColumns(iCol).ColumnName = "Pay Amt"
            gacColumns(iCol).ColumnAlias = 257
            iCol = iCol + 1
        Else
            gacColumns(iCol).ColumnName = "Ref Amt"
            gacColumns(iCol).ColumnAlias = 258
            iCol = iCol + 1
        End If
        With gacColumns(iCol)
            ' Tran Status follows the amount slot whatever the branch and uses key "34".
            .ColumnName = "Tran Status"
            .ColumnWidth = 80
            .FilterColumn = "trans_status_desc"
            .SQLStatement = "34"
            .ColumnAlias = 110
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The Rsn Cds/Remarks header reads reason_codes, with a width of 106 and no key.
            .ColumnName = "Rsn Cds/Remarks"  'START TR20090701564
            .ColumnWidth = 106
            .FilterColumn = "reason_codes"
            .ColumnAlias = 111
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Ded Amt is summed at both levels like the transaction amount, but it formats through
            ' FormatCodes.numeric with an explicit two-section pattern. The part before the
            ' semicolon covers positive values and zero, and the part after covers negative
            ' values, so 1234.5 shows as $1,234.50 and -12 as -$12.00.
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterType = FilterType.Money
            .FilterColumn = "deductible_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 112
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Source reads c.description, and Dt of Svc reads begin_date_of_service as a calendar
            ' date with the Date filter.
            .ColumnName = "Source"
            .ColumnWidth = 80
            .FilterColumn = "c.description"
            .ColumnAlias = 113
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 114
            .FilterType = FilterType.Date
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' CPT4 reads the code with no key, while CPT4 Desc reads the description under key
            ' "41". Lib Name follows with key "42".
            .ColumnName = "CPT4"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = 116
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_description"
            .SQLStatement = "41"
            .ColumnAlias = 117
        End With
        iCol = iCol + 1
        'END TR20090701564
        'ADD FOR TR20110606670
        With gacColumns(iCol)
            .ColumnName = "Lib Name"
            .ColumnWidth = 0
            .FilterColumn = "library_desc_50"
            .SQLStatement = "42"
            .ColumnAlias = 259
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Sv It and Sv It Desc are both List filters. The description carries key "35", which
            ' Department, Modality, Component, Rv Cd and Aft Care also use.
            .ColumnName = "Sv It"
            .ColumnWidth = 0
            .FilterColumn = "service_item_id"
            .ColumnAlias = 118
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_description"
            .SQLStatement = "35"
            .ColumnAlias = 119
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Cob1 to Cob3 and Pat Amt, and then Bad Debt and Self Less Bad Debt, all follow the
            ' Ded Amt pattern: summed per subtotal and report total, filtered as Money, numeric
            ' format with the same positive;negative dollar pattern. Of these six, only the two
            ' bad debt slots carry keys, "57" and "58".
            .ColumnName = "Cob1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "cob1_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 18
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Cob2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "cob2_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 19
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Cob3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "cob3_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 20
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "pat_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 21
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "57"
            .ColumnAlias = 23
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "self_less_baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "58"
            .ColumnAlias = 24
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Unit Price uses the dollar pattern but is not totalled. Count uses the same two
            ' sections without the dollar sign, so a quantity of 2.5 shows as 2.50 and -1 as
            ' -1.00, and it is filtered as a plain Number.
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "unit_price"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 126
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Count"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "quantity"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = FormatCodes.numeric
            .ColumnAlias = 127
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        ' sRVUName is a scratch string reused for every preference-driven header below, not only
        ' the RVU ones. In Visual Basic, comparing a String with Nothing treats Nothing as the
        ' empty string, so a label of Nothing or "" falls back to "RVU 1". IIf is an ordinary
        ' function that evaluates both branches and returns Object, which is converted back to
        ' String on assignment.
        sRVUName = IIf(stPracticeRVULabels(1) <> Nothing, stPracticeRVULabels(1), "RVU 1")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu1"
            .ColumnFormat = "##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 129
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        ' The total slot builds its header from the same label. With a practice label of "Work",
        ' the pair reads "Work" and "Work Total". Without a label, it reads "RVU 1" and "RVU Total
        ' 1", so in the fallback wording Total comes before the number.
        sRVUName = IIf(stPracticeRVULabels(1) <> Nothing, (stPracticeRVULabels(1) + " Total"), "RVU Total 1")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 130
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        ' Labels 2 to 4 repeat the value-and-total pattern with their own index. All sixteen RVU
        ' slots, values and totals for labels 1 to 8, carry key "68". The value slots for labels 1
        ' to 4 use the pattern "##0.00", so 3.456 shows as 3.46 and 0.5 as 0.50.
        sRVUName = IIf(stPracticeRVULabels(2) <> Nothing, stPracticeRVULabels(2), "RVU 2")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 131
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(2) <> Nothing, (stPracticeRVULabels(2) + " Total"), "RVU Total 2")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 132
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(3) <> Nothing, stPracticeRVULabels(3), "RVU 3")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 133
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(3) <> Nothing, (stPracticeRVULabels(3) + " Total"), "RVU Total 3")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 134
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(4) <> Nothing, stPracticeRVULabels(4), "RVU 4")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 135
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(4) <> Nothing, (stPracticeRVULabels(4) + " Total"), "RVU Total 4")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = FormatCodes.numeric
            .SQLStatement = "68"
            .ColumnAlias = 136
            .FilterType = FilterType.Number
        End With
        'ADD FOR 717 AND TR20110606670
        iCol = iCol + 1
        ' Labels 5 to 8 use the pattern "#.#0" instead. Its whole-number part has no required
        ' digit, so 0.5 shows as .50 while 3.456 still shows as 3.46. These eight slots set no
        ' FormatCol.
        sRVUName = IIf(stPracticeRVULabels(5) <> Nothing, stPracticeRVULabels(5), "RVU 5")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu5"
            .ColumnFormat = "#.#0"
            .SQLStatement = "68"
            .ColumnAlias = 1795
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        ' Each total for labels 5 to 8 is summed at both levels with the "#,##0.00;-#,##0.00"
        ' pattern, so 1234.5 shows as 1,234.50, the same as the totals for labels 1 to 4.
        sRVUName = IIf(stPracticeRVULabels(5) <> Nothing, (stPracticeRVULabels(5) + " Total"), "RVU Total 5")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "68"
            .ColumnAlias = 1796
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(6) <> Nothing, stPracticeRVULabels(6), "RVU 6")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .SQLStatement = "68"
            .ColumnAlias = 1797
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(6) <> Nothing, (stPracticeRVULabels(6) + " Total"), "RVU Total 6")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "68"
            .ColumnAlias = 1798
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(7) <> Nothing, stPracticeRVULabels(7), "RVU 7")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .SQLStatement = "68"
            .ColumnAlias = 1799
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(7) <> Nothing, (stPracticeRVULabels(7) + " Total"), "RVU Total 7")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "68"
            .ColumnAlias = 1800
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(8) <> Nothing, stPracticeRVULabels(8), "RVU 8")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .SQLStatement = "68"
            .ColumnAlias = 1801
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        sRVUName = IIf(stPracticeRVULabels(8) <> Nothing, (stPracticeRVULabels(8) + " Total"), "RVU Total 8")
        With gacColumns(iCol)
            .ColumnName = sRVUName
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = ReportTotalType.SUM
            .ReportTotal = True
            .ReportTotalType = ReportTotalType.SUM
            .FilterColumn = "rvu8_total"
            .SQLStatement = "68"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1802
            .FilterType = FilterType.Number
        End With
        iCol = iCol + 1
        'END FOR 717 AND TR20110606670
        With gacColumns(iCol)
            ' The four diagnosis category slots follow one numbering. For diagnosis N the keys are
            ' 135+N and 139+N, so Diag Cat 1 gets "136,140" and Diag Cat 4 gets "139,143". All
            ' four name TempTable_106 as their temp table and filter as a List.
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            .SQLStatement = "136,140"
            .ColumnAlias = 2826
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_106
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "137,141"
            .ColumnAlias = 2944
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_106
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "138,142"
            .ColumnAlias = 2945
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_106
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "139,143"
            .ColumnAlias = 2946
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_106
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            ' The code slots Diag 1 to 4 come first and the description slots Diag Desc 1 to 4
            ' after them. They read the icd9cm_code_id and icd9cm_code_desc fields with _2 to _4
            ' suffixes, and none of them sets a key or a FilterType.
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = 137
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = 139
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = 141
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = 143
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = 138
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = 140
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = 142
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = 144
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Subgroup slots alternate Sub1 and Sub2 for each diagnosis. For diagnosis N, both
            ' share the first key 123+N, while the second key is 127+N for Sub1 and 131+N for
            ' Sub2, so diagnosis 2 gives "125,129" and "125,133". Sub1 slots name TempTable_104
            ' and Sub2 slots TempTable_105.
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            .SQLStatement = "124,128"
            .ColumnAlias = 2824
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_104
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "124,132"
            .ColumnAlias = 2825
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_105
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "125,129"
            .ColumnAlias = 2930
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_104
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "125,133"
            .ColumnAlias = 2933
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_105
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "126,130"
            .ColumnAlias = 2931
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_104
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "126,134"
            .ColumnAlias = 2934
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_105
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "127,131"
            .ColumnAlias = 2932
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_104
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "127,135"
            .ColumnAlias = 2935
            .FilterType = FilterType.List
            .ColumnTempTblType = TempTableKey.TempTable_105
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Diag Type N uses key 85+N, "86" to "89". The Diag Rsk Ind slot for the same
            ' diagnosis further down uses the same key. Each type slot also sets ColumnGroupByName
            ' to its own field name.
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            .SQLStatement = "86"
            .ColumnGroupByName = "icd_type"
            .ColumnAlias = 2823
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "87"
            .ColumnGroupByName = "icd_type_2"
            .ColumnAlias = 2927
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "88"
            .ColumnGroupByName = "icd_type_3"
            .ColumnAlias = 2928
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "89"
            .ColumnGroupByName = "icd_type_4"
            .ColumnAlias = 2929
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Department, Modality and Component extend key "35" with second keys 37, 38 and 36.
            ' Only Department names a temp table, TempTable_64, and a List filter.
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .SQLStatement = "35,37"
            .ColumnAlias = 145
            .ColumnTempTblType = TempTableKey.TempTable_64
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "35,38"
            .ColumnAlias = 146
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "35,36"
            .ColumnAlias = 147
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Place Of Serv reads place_of_service_desc under key "39". Rv Cd and Aft Care follow
            ' under key "35", and Aft Care is filtered as an Integer and right aligned.
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "39"
            .ColumnAlias = 148
        End With
        'START TR20090610511
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = "35"
            .ColumnAlias = 150
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .SQLStatement = "35"
            .ColumnAlign = 2
            .ColumnAlias = 151
            .FilterType = FilterType.Integer
        End With
        'End TR20090610511
        iCol = iCol + 1
        'TR20090701564
        With gacColumns(iCol)
            ' Payer Name is a List filter under key "25" and one of the slots with an explicit
            ' width, 93.
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = "25"
            .ColumnAlias = 263
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        'TR20090702712
        With gacColumns(iCol)
            ' Both payer subgroup headers come from GetPayerSubGrp1Name and GetPayerSubGrp2Name
            ' when this runs, and both slots carry key "64".
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .SQLStatement = "64"
            .ColumnAlias = 79
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .SQLStatement = "64"
            .ColumnAlias = 80
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Fin Class uses the key list "16,27" and a List filter, with a width of 80.
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "16,27"
            .ColumnAlias = 153
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        'END TR20090702712
        With gacColumns(iCol)
            ' Rendering follows the last-first-middle filter and first-middle-last select split
            ' for the Person format and uses key "32". Its EmptyText "<No Rendering>" is shared
            ' with Enc Rendering, which reads a single name field, enc_rendering_name, and carries
            ' no key.
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .EmptyText = "<No Rendering>"
            .FormatCol = FormatCodes.Person
            .SQLStatement = "32"
            .ColumnAlias = 156
            .FilterType = FilterType.List
        End With
        '2.16 Rescope of 226 and 229 Procedures
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            .ColumnAlias = 157
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The provider subgroup headers come from MMGetProviderSubGrp1Name and
            ' MMGetProviderSubGrp2Name. They extend the Rendering key "32" with 44 and 45.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "32,44"
            .ColumnAlias = 77
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "32,45"
            .ColumnAlias = 78
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The header is the Mid practice preference when that is neither Nothing nor empty,
            ' and "Addtl Prov" otherwise. Because IIf evaluates every argument, the preference is
            ' fetched twice on every build. The slot uses key "40".
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.Mid, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.Mid, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = FormatCodes.Person
            .ColumnAlias = 158
            .SQLStatement = "40"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Admitting, both consult slots, Enc Referring and Supervisor build on key "17", with
            ' second keys 18, 22, 19, 20 and 23. Chg Referring uses key "21" alone and is the only
            ' one of these with a List filter.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = "17,18"
            .ColumnAlias = 159
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 80
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "17,22"
            .ColumnAlias = 160
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "17,19"
            .ColumnAlias = 161
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_name"
            .SQLStatement = "17,20"
            .ColumnAlias = 162
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_refer_name"
            .SQLStatement = "21"
            .ColumnAlias = 163
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "17,23"
            .ColumnAlias = 165
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Facility reads facility_name under key "61", and the two invoice description slots
            ' after it carry no key.
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .SQLStatement = "61"
            .ColumnAlias = 208
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Inv Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_1"
            .ColumnAlias = 170
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Inv Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_2"
            .ColumnAlias = 171
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The First Bill Dt header reads the final_bill_date field. It and Lst Bill Dt share
            ' key "17", the calendar format and the Date filter.
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "final_bill_date"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 260
            .FilterType = FilterType.Date
            .SQLStatement = "17"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 261
            .FilterType = FilterType.Date
            .SQLStatement = "17"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Qual Enc shows fqhc_enc_ind through the boolean format, with an explicit String
            ' filter and key "17".
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .FormatCol = FormatCodes.bools
            .ColumnAlias = 177
            .FilterType = FilterType.String
            .SQLStatement = "17"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Charge Notes reads ch_notes with no key.
            .ColumnName = "Charge Notes"
            .ColumnWidth = 0
            .FilterColumn = "ch_notes"
            .ColumnAlias = 262
        End With
        'ADD for TR20100510903

        iCol = iCol + 1
        With gacColumns(iCol)
            ' RV Desc, Value Code and Occur Code read their fields with no key and the default
            ' String filter.
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = 172
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            .ColumnAlias = 174
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = 173
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Out shows outsource_ind as a boolean, and Out Dt reads outsource_date as a calendar
            ' date with the Date filter.
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = FormatCodes.bools
            .ColumnAlias = 179
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 178
            .FilterType = FilterType.Date
        End With
        iCol = iCol + 1
        'START TR20100702506
        With gacColumns(iCol)
            ' Out Agency becomes a List filter only when the MultipleOutsourcingAgency practice
            ' preference is false; when it is true, the slot keeps the String filter. It shares
            ' key "65" with Col Agency.
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.MultipleOutsourcingAgency, False)) Then
                .FilterType = FilterType.List
            End If
            .SQLStatement = "65"
            .ColumnAlias = 180
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_description"
            .SQLStatement = "65"
            .ColumnAlias = 282
        End With
        iCol = iCol + 1
        'END TR20100702506
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel1, False)
        ' The ten patient user-defined slots take their header from the PatientUserDefinedLabel1
        ' to 10 enterprise preferences. With a label such as "Language", the header is that label
        ' and the width 0. With Nothing or "", the header falls back to the raw field name,
        ' "ud_demo1" here, and the width to -1, the same width the "(Hidden)" slots get. All ten
        ' share key "46", with second keys 47 to 56.
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo1", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "46,47"
            .ColumnAlias = 181
        End With
        iCol = iCol + 1
        ' Same rule for the second label: a blank preference gives header "ud_demo2" and width -1,
        ' and key "46,48".
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel2, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo2", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "46,48"
            .ColumnAlias = 182
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel3, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo3", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "46,49"
            .ColumnAlias = 183
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel4, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo4", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "46,50"
            .ColumnAlias = 184
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel5, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo5", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "46,51"
            .ColumnAlias = 185
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel6, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo6", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "46,52"
            .ColumnAlias = 186
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel7, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo7", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "46,53"
            .ColumnAlias = 187
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel8, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo8", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "46,54"
            .ColumnAlias = 188
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel9, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo9", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "46,55"
            .ColumnAlias = 189
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel10, False)
        With gacColumns(iCol)
            .ColumnName = IIf(sRVUName = Nothing, "ud_demo10", sRVUName)
            .ColumnWidth = IIf(sRVUName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "46,56"
            .ColumnAlias = 190
        End With

        iCol = iCol + 1
        ' Labels 11 to 14 apply Trim$ before the test, so a label made only of spaces also counts
        ' as missing: "  " gives header "ud_demo11" and width -1. A padded label such as " Dept "
        ' passes the test and is used untrimmed. Their second keys run from 116 to 119.
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel11, False) 'ENH-UD Optional Label
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "ud_demo11") 'ENH-UD Optional Label
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1) ''ENH-UD Optional Label
            .FilterColumn = "ud_demo11"
            .SQLStatement = "46,116"
            .ColumnAlias = 2570
        End With

        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel12, False) 'ENH-UD Optional Label
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "ud_demo12") 'ENH-UD Optional Label
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1) ''ENH-UD Optional Label
            .FilterColumn = "ud_demo12"
            .SQLStatement = "46,117"
            .ColumnAlias = 2571
        End With

        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel13, False) 'ENH-UD Optional Label
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "ud_demo13") 'ENH-UD Optional Label
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1) ''ENH-UD Optional Label
            .FilterColumn = "ud_demo13"
            .SQLStatement = "46,118"
            .ColumnAlias = 2572
        End With

        iCol = iCol + 1
        sRVUName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientUserDefinedLabel14, False) 'ENH-UD Optional Label
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "ud_demo14") 'ENH-UD Optional Label
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1) ''ENH-UD Optional Label
            .FilterColumn = "ud_demo14"
            .SQLStatement = "46,119"
            .ColumnAlias = 2573
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            ' The anesthesia slots, Base Unit through Anesthesia Alt Code, all carry key "59".
            ' Only Tot Tm sets a filter type, Number.
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .SQLStatement = "59"
            .ColumnAlias = 191
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .SQLStatement = "59"
            .ColumnAlias = 192
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .SQLStatement = "59"
            .ColumnAlias = 193
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .FilterType = FilterType.Number
            .SQLStatement = "59"
            .ColumnAlias = 194
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .SQLStatement = "59"
            .ColumnAlias = 195
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' SF Desc and the historical family size and income slots carry key "90". The current
            ' Fm Sz and Fm Inc add "108", and Ref carries "108" alone, with ColumnAlign 1 instead
            ' of the 2 used by the numeric slots around it.
            .ColumnName = "SF Desc"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_sched_dtl_desc"
            .SQLStatement = "90"
            .ColumnAlias = 46
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Hist Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_size_nbr"
            .ColumnAlias = 2482
            .ColumnAlign = 2
            .SQLStatement = "90"
            .FilterType = FilterType.Integer
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Hist Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_income"
            .ColumnAlias = 2483
            .ColumnAlign = 2
            .FormatCol = FormatCodes.money
            .SQLStatement = "90"
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .ColumnAlias = 47
            .ColumnAlign = 2
            .SQLStatement = "90,108"
            .FilterType = FilterType.Integer
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"
            .ColumnAlias = 48
            .ColumnAlign = 2
            .FormatCol = FormatCodes.money
            .SQLStatement = "90,108"
            .FilterType = FilterType.Money
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refused_to_report_ind"
            .ColumnAlias = 2600
            .ColumnAlign = 1
            .SQLStatement = "108"
            .FilterType = FilterType.String
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Disc% reads percentage_discount under key "90" as a right-aligned Number.
            .ColumnName = "Disc%"
            .ColumnWidth = 0
            .FilterColumn = "percentage_discount"
            .ColumnAlias = 2125
            .ColumnAlign = 2
            .SQLStatement = "90"
            .FilterType = FilterType.Number
        End With


        iCol = iCol + 1
        With gacColumns(iCol)
            ' Pct Poverty (Integer filter) and Poverty Cat (String filter) share key "107".
            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            .FilterColumn = "poverty_pct"
            .FilterType = FilterType.Integer
            .ColumnAlias = 2436
            .ColumnAlign = 2
            .SQLStatement = "107"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = FilterType.String
            .ColumnAlias = 2437
            .SQLStatement = "107"
        End With
        iCol = iCol + 1
        ''END MOD FOR TR20100719238 ADD 22 USER DEFINED PRACTICEL LABEL
        '' --- CODE CHANGES FOR PAT. USER DEFINED LABEL 1 ---- START --- 01/24/2008-- TR20071213221
        'START TR20091207904 Add User Defined Provider Labels
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider1Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            ' The twelve patient provider slots read the PatientProvider1Label to 12Label practice
            ' preferences with the trimmed test. A label that is not blank becomes the header with
            ' width 0. A blank or Nothing label gives "Pat Prov1" to "Pat Prov12" with width -1.
            ' Unlike the user-defined demo slots, each takes its own single key, from "69" to
            ' "80", so slot N uses 68+N.
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov1")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
            .SQLStatement = "69"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider2Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov2")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
            .SQLStatement = "70"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider3Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov3")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
            .SQLStatement = "71"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider4Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov4")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
            .SQLStatement = "72"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider5Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov5")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
            .SQLStatement = "73"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider6Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov6")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
            .SQLStatement = "74"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider7Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov7")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
            .SQLStatement = "75"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider8Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov8")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
            .SQLStatement = "76"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider9Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov9")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
            .SQLStatement = "77"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider10Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov10")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
            .SQLStatement = "78"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider11Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov11")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
            .SQLStatement = "79"
        End With
        iCol = iCol + 1
        sRVUName = gcODBC.GetPracticePref(PreferenceKeyID.PatientProvider12Label, False)
        'END FOR TR20100809825
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(sRVUName) <> Nothing, sRVUName, "Pat Prov12")
            .ColumnWidth = IIf(Trim$(sRVUName) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
            .SQLStatement = "80"
        End With
        '' --- CODE CHANGES FOR PAT. USER DEFINED LABEL 1 ---- END --- 01/24/2008-- TR20071213221

        'ADD FOR ENH219236
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The marketing slots build on key "17". Mrkt Plan Type adds 82, Mrkt Desc adds 83, 84
            ' and 85, and only Mrkt Plan Name is a List filter.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .SQLStatement = "17"
            .FilterType = FilterType.List
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "17,82"
            .ColumnAlias = 1037
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "17,83,84,85"
            .ColumnAlias = 1038
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .SQLStatement = "17"
            .ColumnAlias = 1794
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' Crt Dt and Mod Dt read fin.create_timestamp and fin.modify_timestamp, formatted as
            ' date-time and filtered with the DateTime filter.
            .FilterColumn = "fin.create_timestamp"
            .FormatCol = FormatCodes.datetime
            .ColumnAlias = 64
            .FilterType = FilterType.DateTime
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Created By and Modified By read user names through the um and um2 aliases. They
            ' filter last, first, middle initial and select first, middle initial, last for the
            ' Person format.
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = FormatCodes.Person
            .ColumnAlias = 65
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "fin.modify_timestamp"
            .FormatCol = FormatCodes.datetime
            .ColumnAlias = 66
            .FilterType = FilterType.DateTime
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi "
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = FormatCodes.Person
            .ColumnAlias = 67
        End With
        iCol = iCol + 1

        'START ENH:2010 ICD-10
        With gacColumns(iCol)
            ' Each risk-indicator slot shares the key of the Diag Type slot for the same
            ' diagnosis, "86" to "89", and shows its field through the boolean format.
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = 1767
            .FormatCol = FormatCodes.bools
            .SQLStatement = "86"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = 1768
            .FormatCol = FormatCodes.bools
            .SQLStatement = "87"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = 1769
            .FormatCol = FormatCodes.bools
            .SQLStatement = "88"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = 1770
            .FormatCol = FormatCodes.bools
            .SQLStatement = "89"
        End With
        'END ENH:2010 ICD-10
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The slots from here through Source ID carry width -1 and a ColumnType: 1 for Prac
            ' ID, 2 for Source Type, 7 for PersonID and 6 for Source ID. Prac Name uses 4, Loc
            ' Name 5 and LocationID 32, so no two slots in the array share a ColumnType.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "fin.practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = 2
            .ColumnAlias = 69
        End With

        iCol = iCol + 1
        'START TR20100707531
        With gacColumns(iCol)
            ' PersonID sets neither a FilterColumn nor a key, only its name, width, type and
            ' alias.
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .ColumnAlias = 205
        End With
        iCol = iCol + 1
        'END TR20100707531
        With gacColumns(iCol)
            ' Source ID is the only slot in the array marked DrillColumn, and it carries source_id
            ' as its filter field.
            .ColumnName = "Source ID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "source_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With
        iCol = iCol + 1
        ''START TR20080225058
        With gacColumns(iCol)
            ' The primary payer keys are written CStr(93), which yields the string "93", the same
            ' form as the literal keys elsewhere. All eight primary payer name, address and
            ' contact slots carry it, and the secondary and tertiary groups repeat the layout with
            ' "94" and "95".
            .ColumnName = "Prim Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins1_name"
            .ColumnAlias = 227
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "Addr 1"
            .ColumnWidth = 0 'ENH-PrimaryPayerAddress
            .FilterColumn = "ins1_address1, ins1_address2"
            .FormatCol = FormatCodes.address
            .ColumnAlias = 222
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "City"
            .ColumnWidth = 0 'ENH-PrimaryPayerAddress
            .FilterColumn = "ins1_city"
            .ColumnAlias = 224
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "State"
            .ColumnWidth = 0
            .FilterColumn = "ins1_state"
            .ColumnAlias = 225
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "Zip"
            .ColumnWidth = 0 'ENH-PrimaryPayerAddress
            .FilterColumn = "ins1_zip"
            ' Payer zips pass one field to zip5, unlike the patient and refund Zip slots, which
            ' pass a zip and a country field together.
            .FormatCol = FormatCodes.zip5
            .ColumnAlias = 226
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "Cont"
            .ColumnWidth = 0 'ENH-PrimaryPayerContact
            .FilterColumn = "ins1_contact"
            .ColumnAlias = 533
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "Cont Phone"
            .ColumnWidth = 0 'ENH-PrimaryPayerContact
            ' Cont Phone passes the phone and extension fields together to the ExtPhone format,
            ' while Fax passes a single field to the plain Phone format.
            .FilterColumn = "ins1_contact_phone , ins1_contact_ext"
            .FormatCol = FormatCodes.ExtPhone
            .ColumnAlias = 534
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Payer" & Space(1) & "Fax"
            .ColumnWidth = 0 'ENH-PrimaryPayerContact
            .FilterColumn = "ins1_contact_fax"
            .FormatCol = FormatCodes.Phone
            .ColumnAlias = 535
            .SQLStatement = CStr(93)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Contracted Ind shows contracted_payer_ind as a boolean with ColumnAlign 1 and
            ' carries no key.
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = 2637
            .ColumnAlign = 1
            .FormatCol = FormatCodes.bools
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The secondary payer slots mirror the primary layout field for field with the ins2_
            ' prefix and key "94".
            .ColumnName = "Sec Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins2_name"
            .ColumnAlias = 232
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "Addr 1"
            .ColumnWidth = 0 'ENH-SecondaryPayerAddress
            .FilterColumn = "ins2_address1, ins2_address2"
            .FormatCol = FormatCodes.address
            .ColumnAlias = 233
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "City"
            .ColumnWidth = 0 'ENH-SecondaryPayerAddress
            .FilterColumn = "ins2_city"
            .ColumnAlias = 235
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "State"
            .ColumnWidth = 0
            .FilterColumn = "ins2_state"
            .ColumnAlias = 236
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "Zip"
            .ColumnWidth = 0 'ENH-SecondaryPayerAddress
            .FilterColumn = "ins2_zip"
            .FormatCol = FormatCodes.zip5
            .ColumnAlias = 237
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "Cont"
            .ColumnWidth = 0 'ENH-SecondaryPayerContact
            .FilterColumn = "ins2_contact"
            .ColumnAlias = 536
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "Cont Phone"
            .ColumnWidth = 0 'ENH-SecondaryPayerContact
            .FilterColumn = "ins2_contact_phone , ins2_contact_ext"
            .FormatCol = FormatCodes.ExtPhone
            .ColumnAlias = 537
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Payer" & Space(1) & "Fax"
            .ColumnWidth = 0 'ENH-SecondaryPayerContact
            .FilterColumn = "ins2_contact_fax"
            .FormatCol = FormatCodes.Phone
            .ColumnAlias = 538
            .SQLStatement = CStr(94)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Sec Contracted Ind writes its key as the literal "94", the same string the CStr(94)
            ' slots produce.
            .ColumnName = "Sec Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "sec_payer_ind"
            .ColumnAlias = 2638
            .ColumnAlign = 1
            .FormatCol = FormatCodes.bools
            .SQLStatement = "94"
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The tertiary payer slots repeat the layout with the ins3_ prefix and key "95",
            ' ending with Tert Contracted Ind on the literal "95".
            .ColumnName = "Tert Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins3_name"
            .ColumnAlias = 425
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "Addr 1"
            .ColumnWidth = 0 'ENH-TertiaryPayerAddress
            .FilterColumn = "ins3_address1, ins3_address2"
            .FormatCol = FormatCodes.address
            .ColumnAlias = 539
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "City"
            .ColumnWidth = 0 'ENH-TertiaryPayerAddress
            .FilterColumn = "ins3_city"
            .ColumnAlias = 541
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "State"
            .ColumnWidth = 0
            .FilterColumn = "ins3_state"
            .ColumnAlias = 542
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "Zip"
            .ColumnWidth = 0 'ENH-TertiaryPayerAddress
            .FilterColumn = "ins3_zip"
            .FormatCol = FormatCodes.zip5
            .ColumnAlias = 543
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "Cont"
            .ColumnWidth = 0 'ENH-TertiaryPayerContact
            .FilterColumn = "ins3_contact"
            .ColumnAlias = 544
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "Cont Phone"
            .ColumnWidth = 0 'ENH-TertiaryPayerContact
            .FilterColumn = "ins3_contact_phone , ins3_contact_ext"
            .FormatCol = FormatCodes.ExtPhone
            .ColumnAlias = 545
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Payer" & Space(1) & "Fax"
            .ColumnWidth = 0 'ENH-TertiaryPayerContact
            .FilterColumn = "ins3_contact_fax"
            .FormatCol = FormatCodes.Phone
            .ColumnAlias = 546
            .SQLStatement = CStr(95)
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Tert Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "ter_payer_ind"
            .ColumnAlias = 2639
            .ColumnAlign = 1
            .FormatCol = FormatCodes.bools
            .SQLStatement = "95"
        End With
        'END TR20080225058
        'ENH-HOMELESS
        'REF 381
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Each slot in this demographic run tests the UseDerbySpyglass enterprise preference
            ' twice, once for the header and once for the width. When it is true, the header is
            ' readable text such as "Homeless Status" and the width is 0. When it is false, the
            ' header is the raw field name and the width is -1. IIf's first parameter converts the
            ' preference value to Boolean, and each slot carries key "14" plus its own second key.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1) 'ENH-HOMELESS
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0 'ENH-HOMELESS
            .SQLStatement = "14,96" 'ENH-HOMELESS
            .ColumnAlias = 404
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Migrant Worker", "uds_migrant_worker_status_desc") 'ENH-HOMELESS
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-HOMELESS
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0 'ENH-HOMELESS
            .SQLStatement = "14,97" 'ENH-HOMELESS
            .ColumnAlias = 405
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Language Barrier", "uds_language_barrier_desc") 'ENH-HOMELESS
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-HOMELESS
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0 'ENH-HOMELESS
            .SQLStatement = "14,98" 'ENH-HOMELESS
            .ColumnAlias = 406
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Primary Medical", "uds_primary_med_coverage_desc") 'ENH-HOMELESS
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-HOMELESS
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0 'ENH-HOMELESS
            .SQLStatement = "14,99" 'ENH-HOMELESS
            .ColumnAlias = 407
        End With
        'ENH-DEMOGRAPHICS
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Race and Ethnicity use the same preference test with second keys 100 and 101. Like
            ' the rest of this run, they set ColumnAlign 0.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Race", "race_desc") 'ENH-DEMOGRAPHICS
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-DEMOGRAPHICS
            .FilterColumn = "race_desc"
            .ColumnAlign = 0  'ENH-DEMOGRAPHICS
            .SQLStatement = "14,100"
            .ColumnAlias = 2283
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Ethnicity", "ethnicity_desc") 'ENH-DEMOGRAPHICS
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-DEMOGRAPHICS
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0  'ENH-DEMOGRAPHICS

            .SQLStatement = "14,101"
            .ColumnAlias = 2284
        End With
        'END ENH-DEMOGRAPHICS
        'START ENH-HOMELESS
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The tribal affiliation and blood quantum slots keep the preference test with second
            ' keys 102 and 103.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")  'ENH-oLD Tribal split
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-HOMELESS
            .FilterColumn = "uds_tribal_affiliation_desc" 'ENH-oLD Tribal split
            .ColumnAlign = 0 'ENH-HOMELESS
            .SQLStatement = "14,102"
            .ColumnAlias = 2285
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Blood Quantum", "uds_blood_quantum_desc")  'ENH-oLD Tribal split
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)  'ENH-HOMELESS
            .FilterColumn = "uds_blood_quantum_desc" 'ENH-oLD Tribal split
            .ColumnAlign = 0 'ENH-HOMELESS
            .SQLStatement = "14,103"
            .ColumnAlias = 2286
        End With
        'END ENH-HOMELESS
        'START ENH:2010 School-Based Healthcare ID
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The school, public housing and veteran slots continue the same test with second keys
            ' 104, 105 and 106.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "14,104"
            .ColumnAlias = 2203
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "14,105"
            .ColumnAlias = 2202
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "14,106"
            .ColumnAlias = 2287
        End With
        'END ENH:2010 School-Based Healthcare ID
        'START ENH-DEMOGRAPHICS
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Descendancy, IHS eligibility and classification continue the test with second keys
            ' 109, 110 and 111.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = 0
            .SQLStatement = "14,109"
            .ColumnAlias = 2464
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "14,110"
            .ColumnAlias = 2462
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = 0
            .SQLStatement = "14,111"
            .ColumnAlias = 2463
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Community Code skips the preference test, so its header is fixed and its width is
            ' always 0, with key "14,112".
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = "14,112"
            .ColumnAlias = 2289
        End With
        'END ENH-DEMOGRAPHICS
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The two consent slots carry key "14" alone. The indicator uses the boolean format,
            ' and the date uses the calendar format with the Date filter.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = FormatCodes.bools
            .SQLStatement = "14"
            .ColumnAlias = 2288

        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = FormatCodes.calendar
            .FilterType = FilterType.Date
            .SQLStatement = "14"
            .ColumnAlias = 2469
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Enc Homeless Status keeps the preference test but builds on key "17" rather than the
            ' patient key "14", with second key 113.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "17,113"
            .ColumnAlias = 2503
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Prim Dental Prov Name returns to key "14", with second key 114.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDerbySpyglass, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = 0
            .SQLStatement = "14,114"
            .ColumnAlias = 2504
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            ' Ent BG Nbr and Ent BG Date read the enterprise batch fields with fixed widths of 36
            ' and 58, the widths also used by E/I/A/B and the date slots such as Post Date.
            .ColumnName = "Ent BG Nbr"
            .ColumnWidth = 36
            .FilterColumn = "ent_batch_nbr"
            .ColumnAlias = 2290
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ent BG Date"
            .ColumnWidth = 58
            .FilterColumn = "ent_batch_date"
            .FormatCol = FormatCodes.calendar
            .ColumnAlias = 2291
        End With
        iCol = iCol + 1

        'ENH-DEMOGRAPHICS
        'REF 381
        With gacColumns(iCol)
            ' The encounter rate slots come in pairs for primary, secondary and tertiary: a SIM
            ' slot with ColumnAlign 0, then an amount slot with the currency format, a Money
            ' filter and ReportTotalType SUM.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = 2591
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalType.SUM
            .FilterType = FilterType.Money
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = FormatCodes.currency
            .ColumnAlign = 2
            .ColumnAlias = 2592
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = 2593
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalType.SUM
            .FilterType = FilterType.Money
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = FormatCodes.currency
            .ColumnAlign = 2
            .ColumnAlias = 2594
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = 2595
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalType.SUM
            .FilterType = FilterType.Money
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = FormatCodes.currency
            .ColumnAlign = 2
            .ColumnAlias = 2596
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' CC Vendor Processor and CC Merchant ID read processor and merchant fields with no
            ' key and the default String filter.
            .ColumnName = "CC Vendor Processor"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_processor_name"
            .ColumnAlign = 0
            .ColumnAlias = 2629
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "CC Merchant ID" 'ENH_1305_NEW REPORT COLUMNS
            .ColumnWidth = 0
            .FilterColumn = "merchant_id"
            .ColumnAlign = 0
            .ColumnAlias = 2630
        End With
        iCol = iCol + 1

        With gacColumns(iCol)
            ' The refund recipient and address slots are String filters with no key, except Ref
            ' County, which uses key "121".
            .ColumnName = "Refund to "
            .ColumnWidth = 0
            .FilterColumn = "refund_to_name"
            .FilterType = FilterType.String
            .ColumnAlias = 2950
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref Addr Line1"
            .ColumnWidth = 0
            .FilterColumn = "refund_address_line1"
            .FilterType = FilterType.String
            .ColumnAlias = 2745
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref Addr Line2"
            .ColumnWidth = 0
            .FilterColumn = "refund_address_line2"
            .FilterType = FilterType.String
            .ColumnAlias = 2746
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref City"
            .ColumnWidth = 0
            .FilterColumn = "refund_city"
            .FilterType = FilterType.String
            .ColumnAlias = 2747
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref State"
            .ColumnWidth = 0
            .FilterColumn = "refund_state"
            .FilterType = FilterType.String
            .ColumnAlias = 2748
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref Zip"
            .ColumnWidth = 0
            ' FormatCodes.Zip names the same enum member as FormatCodes.zip on the patient Zip
            ' slot, because Visual Basic names are not case sensitive. Like that slot, it passes
            ' the zip and country fields together.
            .FilterColumn = "refund_zip, refund_country_id"
            .FilterType = FilterType.String
            .FormatCol = FormatCodes.Zip
            .ColumnAlias = 2749
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = "Ref County"
            .ColumnWidth = 0
            .FilterColumn = "refund_county_desc"
            .FilterType = FilterType.String
            .ColumnAlias = 2750
            .SQLStatement = "121"
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            ' Each vendor-matching header tests the trimmed RefundVendorMatchingUD preference.
            ' When it is not blank, the header is a second, untrimmed read of that preference;
            ' otherwise it is "Vendor Matching UD1" through "Vendor Matching UD10". Unlike the
            ' patient label slots, the width stays 0 either way, so a missing label changes only
            ' the header text.
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD1, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD1, False), "Vendor Matching UD1")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field1"
            .FilterType = FilterType.String
            .ColumnAlias = 2991
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD2, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD2, False), "Vendor Matching UD2")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field2"
            .FilterType = FilterType.String
            .ColumnAlias = 2992
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD3, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD3, False), "Vendor Matching UD3")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field3"
            .FilterType = FilterType.String
            .ColumnAlias = 2993
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD4, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD4, False), "Vendor Matching UD4")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field4"
            .FilterType = FilterType.String
            .ColumnAlias = 2994
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD5, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD5, False), "Vendor Matching UD5")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field5"
            .FilterType = FilterType.String
            .ColumnAlias = 2995
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD6, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD6, False), "Vendor Matching UD6")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field6"
            .FilterType = FilterType.String
            .ColumnAlias = 2996
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD7, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD7, False), "Vendor Matching UD7")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field7"
            .FilterType = FilterType.String
            .ColumnAlias = 2982
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD8, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD8, False), "Vendor Matching UD8")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field8"
            .FilterType = FilterType.String
            .ColumnAlias = 2983
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD9, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD9, False), "Vendor Matching UD9")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field9"
            .FilterType = FilterType.String
            .ColumnAlias = 2984
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            .ColumnName = IIf(Trim$(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD10, False)) <> Nothing, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RefundVendorMatchingUD10, False), "Vendor Matching UD10")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field10"
            .FilterType = FilterType.String
            .ColumnAlias = 2985
        End With

        iCol = iCol + 1
        With gacColumns(iCol)
            ' Claim/Resub # reads resubmission_reference_nbr as a String filter with no key.
            .ColumnName = "Claim/Resub #"
            .ColumnWidth = 0
            .FilterColumn = "resubmission_reference_nbr"
            .FilterType = FilterType.String
            .ColumnAlias = 2751
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' Rental Ind shows rental_ind as a boolean with ColumnAlign 1, like the payer
            ' contracted indicators.
            .ColumnName = "Rental Ind"
            .ColumnWidth = 0
            .FilterColumn = "rental_ind"
            .ColumnAlias = 2756
            .ColumnAlign = 1
            .FormatCol = FormatCodes.bools
        End With
        iCol = iCol + 1
        With gacColumns(iCol)
            ' The header is taken just as the TransBatchCategory enterprise preference returns it,
            ' with no fallback text and no change of width.
            .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.TransBatchCategory, False)
            .ColumnWidth = 0
            .FilterColumn = "trans_batch_category"
            .ColumnAlign = 0
            .ColumnAlias = 2777
        End With
        iCol = iCol + 1
        'ADD FOR 1355 CLEAR TRACK CATEGORY LIST VALUES WHEN LOCATION FILTER CHANGES
        With gacColumns(iCol)
            ' LocationID (Hidden) is a width -1 slot with ColumnType 32 and a List filter on
            ' location_id, the last slot filled.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = FilterType.List
        End With
        ' Leaves iCol one past the last filled slot, following the assign-then-add pattern of
        ' every block before it.
        iCol = iCol + 1


    End Sub

End Module
