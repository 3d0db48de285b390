' Builds the complete set of report columns for a reason-code line-item financial report and
' stores it in the module-level array gacColumns, one configured column object per slot, from
' index 1 through 225. SetupRptColumns first allocates the array and gives every slot a new column
' object with no filter. It then moves a running index j through one With block per column,
' setting the heading, width, filter field, alias, formats, totals, grouping and the
' comma-separated SQLStatement identifiers. Some headings and widths depend on practice or
' enterprise preferences read through gcODBC, on sub-group names from the MMGet functions, and on
' RVU labels from MITAREXFinancialRpts, so all of those lookups run during setup. The caller's
' type code changes only the heading and alias of the money column. The array holds these columns
' only after this routine has finished.
Imports GalraNo.Epm.Components.App

Imports GalraNo.Epm.Components.Odbc

Partial Module modRsnCodeLnItm

    ''' <summary>
    ''' Rebuilds gacColumns from nothing on every call, so nothing from an earlier run survives.
    ''' sType picks the money column: "A" gives "Adj Amt" with ADJ_AMT, "R" gives "Ref Amt" with
    ''' REFUND_AMT, and any other value, including an empty string or Nothing, gives "Pay Amt" with
    ''' PAY_AMT. The parameter is passed ByRef but is only read, so the caller's variable is never
    ''' changed. The position of each block below is the column's slot number.
    ''' </summary>
    Private Sub SetupRptColumns(ByRef sType As String)
        'Set up the columns
        Dim i As Int16
        ' j is the running slot index. Each block first does j = j + 1 and then configures
        ' gacColumns(j), so slots are assigned in the order the blocks appear. Moving a block
        ' moves its slot, and inserting one shifts every later column. Int16 allows values up to
        ' 32767, well above the 225 slots used here.
        Dim j As Int16


        ' A report object is created here only to fetch the RVU heading labels. The RVU blocks
        ' read sRVULabels(1) through sRVULabels(8), so the returned array must have an upper bound
        ' of at least 8. An empty element gives a default heading. Index 0 is never read. sTemp is
        ' reused by every preference-driven block and is overwritten just before each use, so no
        ' value carries over from one column to the next.
        Dim gcFinRpt As New MITAREXFinancialRpts
        Dim sTemp As String, sRVULabels() As String = gcFinRpt.GetSIMPracticeRVULabels


        ' Erase drops the old array, and ReDim without Preserve allocates a fresh one. VB arrays
        ' start at 0 and the bound is inclusive, so ReDim(225) gives elements 0 to 225. Slot 0 is
        ' never filled by the loop or by any block, so it stays Nothing. The blocks below end with
        ' j at exactly 225, the last element. Adding a column therefore means raising this bound;
        ' otherwise gacColumns(226) throws IndexOutOfRangeException.
        Erase gacColumns
        ReDim gacColumns(225)
        ' Every slot from 1 to 225 receives a new column object before any block runs. Because of
        ' this, each block only has to set what differs from the defaults. FilterType is set to
        ' NONE here, so any block that never assigns FilterType, such as Sect Name or Bt Nbr,
        ' keeps no filter.
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
            gacColumns(i).FilterType = ColumnFilterType.NONE
        Next

        ' Sorting uses five columns: Prac Name is SortOrder 1, Loc Name 2, Post Date 3, Bt Dt 4
        ' and Bt Nbr 5. No other block sets SortOrder. Prac Name, Loc Name and Post Date also set
        ' ColumnGroupBy, and only Prac Name and Loc Name set PageBreak. Changing this order
        ' changes how rows are grouped and broken into pages.
        j = 1
        With gacColumns(j)
            .ColumnName = "Prac Name"
            ' Widths in this routine take one of three forms: a positive number such as 58 or 93,
            ' zero, or -1. The value -1 appears on the columns named as hidden near the end, on
            ' the Prac ID through Trans ID block, and on preference-driven columns whose
            ' preference is blank or false.
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = Components.Reports.Columns.TEXTCOLUMN
            .PageBreak = True
            .ColumnAlias = PACT_NM
            .FilterType = ColumnFilterType.LIST
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = SECT_NM
            ' SQLStatement holds a comma-separated list of identifiers, some single and some
            ' several, such as "58,59". Columns that list the same identifier rely on the same
            ' entry. For example, 58 appears on Loc Name and on both location sub-group columns.
            ' Keep shared entries identical when editing one of these columns.
            .SQLStatement = "117"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = Components.Reports.Columns.LISTREPORTCOLUMN
            .PageBreak = True
            .EmptyText = "<Unknown>"
            ' EmptyText gives the value shown when the field is empty, here "<Unknown>". Post Date
            ' uses "<Unposted>", and the two rendering columns use "<No Rendering>". Loc Name is
            ' also the only column here with the LISTREPORTCOLUMN type.
            .SQLStatement = "58"
            .ColumnAlias = LOC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' The heading comes from MMGetLocationSubGrp1Name when this routine runs, not from a
            ' literal, so a renamed sub-group shows up the next time the columns are built. The
            ' SQLStatement "58,59" repeats the Loc Name entry and adds one of its own. The next
            ' column does the same with "58,63".
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "58,59"
            .ColumnAlias = LOC_SUB_GRP_1
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "58,63"
            .ColumnAlias = LOC_SUB_GRP_2
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' Post Date groups and sorts but sets no FilterType, so it keeps the NONE filter from
            ' the setup loop. The processing and batch dates that follow use RANGE filters
            ' instead.
            .ColumnName = "Post Date"
            .ColumnWidth = 58
            .ColumnGroupBy = True
            .FilterColumn = "post_date"
            .SortOrder = 3
            .EmptyText = "<Unposted>"
            .FormatCol = DATETYPE
            .ColumnAlias = TRAN_PT_DT
        End With

        j = j + 1
        With gacColumns(j)
            ' Proc Dt and Ovr Proc Dt are two RANGE-filtered date columns on closing_date and
            ' override_closing_date. Both use the DATETYPE format and start with width 0.
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = DATETYPE
            .ColumnAlias = PS_DT
            .FilterType = ColumnFilterType.RANGE
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = ColumnFilterType.RANGE
            .FilterColumn = "override_closing_date"
            .FormatCol = DATETYPE
            .ColumnAlias = PS_OVER_DT
        End With

        j = j + 1
        With gacColumns(j)
            ' Bt Dt is both a RANGE-filtered date and the fourth sort key. Bt Nbr, the fifth sort
            ' key, is centred and has no filter.
            .ColumnName = "Bt Dt"
            .ColumnWidth = 58
            .FilterColumn = "batch_date"
            .SortOrder = 4
            .FilterType = ColumnFilterType.RANGE
            .FormatCol = DATETYPE
            .ColumnAlias = BT_DT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 33
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "batch_nbr"
            .SortOrder = 5
            .ColumnAlias = BT_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Bt Desc"
            .ColumnWidth = 0
            .FilterColumn = "batch_description"
            .ColumnAlias = BT_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Track Desc"
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = PASS_THRU_BATCH_TRACK_CD
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = TRAN_NOTES
            .FormatCol = TEXTTYPE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "source_nbr"
            ' The encounter number column filters with ENCOUNTERRANGE. Read as a .NET custom
            ' numeric format, "############" uses digit placeholders with no separators, so 1234
            ' is shown as "1234" and the zero placeholders are never padded. The next column, Dtl
            ' E/I/A/B, uses the same format and filter on enc_nbr but lists no SQLStatement.
            .SQLStatement = "15,25,26,27"
            .ColumnAlias = ENT_NBR
            .FilterType = ColumnFilterType.ENCOUNTERRANGE
            .ColumnFormat = "############"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Dtl E/I/A/B"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "enc_nbr"
            .ColumnAlias = DTL_FMT_ENT_NBR
            .FilterType = ColumnFilterType.ENCOUNTERRANGE
            .ColumnFormat = "############"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            .SQLStatement = "30"
            .ColumnAlias = SRC_TYPE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Name"
            .ColumnWidth = 106
            ' FilterColumn values with a prefix, such as fin.name, tr.description, c.description,
            ' um.last_name and um2.last_name, depend on those table aliases existing in the SQL
            ' that consumes this column list. Renaming an alias there breaks every column that
            ' uses it.
            .FilterColumn = "fin.name"
            .SQLStatement = "12,25,26,27"
            .ColumnAlias = NAME
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "fin.person_nbr"
            .FormatCol = GENERALNUMBERTYPE
            .ColumnAlias = PF_PERSON_NBR
        End With

        j = j + 1
        With gacColumns(j)
            ' The demographic address columns, Addr 1 through Zip, share the SQLStatement
            ' "12,25,26,27" with Name and use LIKE2 filters. County adds 65 to the list. Gender
            ' Desc uses "12,25,40", and the birth date and age columns use "12,25".
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "fin.address_line_1"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,26,27"
            .ColumnAlias = ADDR_LINE1
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "fin.address_line_2"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,26,27"
            .ColumnAlias = ADDR_LINE2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "fin.city"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,26,27"
            .ColumnAlias = CITY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "fin.state"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,26,27"
            .ColumnAlias = PT_STATE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' This FilterColumn names two fields, fin.zip and fin.country_id, in one string, and
            ' the value is displayed with the DISPLAYZIP format. The refund Zip column near the
            ' end follows the same two-field pattern with refund_zip and refund_country_id.
            .FilterColumn = "fin.zip, fin.country_id"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,26,27"
            .FormatCol = DISPLAYZIP
            .ColumnAlias = ZIP
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "fin.county_desc"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,26,27,65"
            .ColumnAlias = PT_CNT_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .FilterType = ColumnFilterType.LIKE2
            .SQLStatement = "12,25,40"
            .ColumnAlias = SEX_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = DATETYPE
            .SQLStatement = "12,25"
            .ColumnAlias = BIRTHDATE
            .FilterType = ColumnFilterType.RANGE
        End With

        j = j + 1
        With gacColumns(j)
            ' The alias is written with its full namespace,
            ' Components.Reports.ApplicationReportConstants.PAT_AGE, rather than the short form
            ' used by most columns. Pat Age uses a LIST filter. The four age columns that follow
            ' filter as GENERAL_NBR numbers and are centred.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = DECIMALCOLUMN2
            .SQLStatement = "12,25"
            .ColumnAlias = Components.Reports.ApplicationReportConstants.PAT_AGE
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' These four columns give the patient's age in years and in months, each as of now and
            ' as of the date of service. They differ only in field and alias, and all share the
            ' SQLStatement "12,25".
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = PAT_AGE_IN_YEARS
            .SQLStatement = "12,25"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = PAT_AGE_IN_MONTHS
            .SQLStatement = "12,25"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = PAT_AGE_IN_YEARS_PT_AGE_DOS
            .SQLStatement = "12,25"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = PAT_AGE_IN_MONTHS_PT_AGE_DOS
            .SQLStatement = "12,25"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            ' The medical record number uses the FINMEDREC format and depends only on identifier
            ' 12. That is the base entry the demographic columns above also start with.
            .FormatCol = FINMEDREC
            .SQLStatement = "12"
            .ColumnAlias = MED_REC_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            ' FilterColumn lists the insured name fields last, first, middle, while SQLColumn
            ' lists the same three fields first, middle, last, and MI_NAME formats the result.
            ' Rendering, Addtl Prov, Created By and Modified By follow the same two-order pattern.
            ' When a field is renamed, update both strings.
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = MI_NAME
            .SQLStatement = "13"
            .ColumnAlias = INSURED_NAME
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "15,60"
            .ColumnAlias = PAT_TYPE
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' Billed, Approved and Allowed amounts use CURRENCY filters and are centred, but they
            ' set no SubTotal or ReportTotal, unlike the payment column below.
            .ColumnName = "Billed Amt"
            .ColumnWidth = 66
            .FilterColumn = "charge_amt"
            .FilterType = ColumnFilterType.CURRENCY
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = BILLED_AMT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Aprv Amt"
            .ColumnWidth = 66
            .FilterColumn = "approved_amt"
            .FilterType = ColumnFilterType.CURRENCY
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = APPROVE_AMT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Alwd Amt"
            .ColumnWidth = 0
            .FilterColumn = "allowed_amt"
            .FilterType = ColumnFilterType.CURRENCY
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = ALLOWED_AMT
        End With

        j = j + 1
        With gacColumns(j)
            ' Tran Dt filters as a LIST of dates shown with SHORTDATE. The other date columns
            ' mostly use RANGE filters with DATETYPE.
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            .FilterType = ColumnFilterType.LIST
            .FormatCol = SHORTDATE
            .ColumnAlias = TRAN_DT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 93
            .FilterColumn = "tr.description"
            .FilterType = ColumnFilterType.LIST
            .ColumnAlias = TC_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Resp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_nbr"
            .ColumnAlias = CC_VENDOR_NBR
            .SQLStatement = "110"
        End With

        j = j + 1
        With gacColumns(j)
            ' Only the heading and alias depend on sType. The field paid_amt, the filter and the
            ' totals are the same in all three cases. For example, sType "R" gives the heading
            ' "Ref Amt" with alias REFUND_AMT, while sType "X" or an empty string falls through to
            ' "Pay Amt" with PAY_AMT.
            If sType = "A" Then
                .ColumnName = "Adj Amt"
                .ColumnAlias = ADJ_AMT
            ElseIf sType = "R" Then
                .ColumnName = "Ref Amt"
                .ColumnAlias = REFUND_AMT
            Else
                .ColumnName = "Pay Amt"
                .ColumnAlias = PAY_AMT
            End If
            .ColumnWidth = 66
            .FilterColumn = "paid_amt"
            .FilterType = ColumnFilterType.CURRENCY
            .ColumnAlign = ColumnAligns.Center
            ' A subtotal and a report total are both summed for this column. Ded Amt, the three
            ' Cob amounts, Pat Amt, Bad Debt, Self Less Bad Debt and the eight RVU total columns
            ' repeat the same four settings.
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Tran Status"
            .ColumnWidth = 80
            .FilterColumn = "trans_status_desc"
            .SQLStatement = "31"
            .ColumnAlias = TRAN_STATUS
        End With


        j = j + 1
        With gacColumns(j)
            ' Source filters on c.description. Its c. prefix depends on that alias in the
            ' consuming query, just like fin., tr., um. and um2. elsewhere.
            .ColumnName = "Source"
            .ColumnWidth = 80
            .FilterColumn = "c.description"
            .ColumnAlias = SOURCE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Rsn Cds/Remarks"
            .ColumnWidth = 60
            .FilterColumn = "reazon_code"
            ' Both reason code columns have the REASONCODECOLUMN type and LIST filters. The code
            ' column shows reazon_code, and the description column shows reason_code_desc with
            ' TEXTTYPE formatting at a width of 240.
            .ColumnType = Components.Reports.Columns.REASONCODECOLUMN
            .ColumnAlias = RSN_CD_NBR
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Rsn Cds/Remarks Desc"
            .ColumnWidth = 240
            .FilterColumn = "reason_code_desc"
            .ColumnType = Components.Reports.Columns.REASONCODECOLUMN
            .FormatCol = TEXTTYPE
            .ColumnAlias = REASON_CODE_DESC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' As with the location sub-groups, the headings of the two reason code sub-group
            ' columns come from MMGet functions when this routine runs. Each depends on its own
            ' single SQLStatement, 90 and 91.
            .ColumnName = MMGetReasonCodeSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "reason_code_subgrp1_desc"
            .SQLStatement = "90"
            .ColumnAlias = REASON_CODE_SUBGRP1_DESC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = MMGetReasonCodeSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "reason_code_subgrp2_desc"
            .SQLStatement = "91"
            .ColumnAlias = REASON_CODE_SUBGRP2_DESC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterType = ColumnFilterType.CURRENCY
            ' The two-section pattern formats positive and negative values differently. For
            ' example, 1234.5 is shown as "$1,234.50" and -12 as "-$12.00". The Cob, Pat, Bad
            ' Debt, Self Less and Unit Price columns use the same pattern together with
            ' BASECURRENCY2.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "deductible_amt"
            .ColumnAlias = DEDUCT_AMT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "begin_date_of_service"
            .FormatCol = DATETYPE
            .ColumnAlias = DT_SVC_DT
            .FilterType = ColumnFilterType.RANGE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "CPT4"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = CPT4_CODE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_description"
            .SQLStatement = "38"
            .ColumnAlias = CPT4_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Lib Name"
            .ColumnWidth = 0
            .FilterColumn = "library_desc_50"
            .SQLStatement = "39"
            .ColumnAlias = PE_LIB_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sv It"
            .ColumnWidth = 0
            .FilterColumn = "service_item_id"
            .ColumnAlias = SERVICE_ITEM_CODE
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_description"
            .SQLStatement = "32"
            .ColumnAlias = SERVICE_ITEM_DESC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' Each Cob column sets both ColumnFormat and FormatCol BASECURRENCY2, and each is
            ' summed into subtotals and report totals. The three blocks differ only in the suffix
            ' of the field and alias.
            .ColumnName = "Cob1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "cob1_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = COB1_AMT
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Cob2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "cob2_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = COB2_AMT
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Cob3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "cob3_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = COB3_AMT
            .FilterType = ColumnFilterType.CURRENCY
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "pat_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = PAT_AMT
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            ' Bad Debt and Self Less Bad Debt are the only amount columns in this group with
            ' SQLStatement entries, 55 and 56 respectively.
            .SQLStatement = "55"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = BAD_DEBT_AMT
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "self_less_baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "56"
            .FilterType = ColumnFilterType.CURRENCY
            .ColumnAlias = SELF_LESS_BAD_DEBT_AMT
        End With

        j = j + 1
        With gacColumns(j)
            ' Unit Price is formatted as currency but is not totalled. Count, the next column, is
            ' not totalled either.
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "unit_price"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = UNIT_PRICE
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Count"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "quantity"
            ' Count filters as QUANTITY and uses a two-section pattern without a currency sign.
            ' For example, 1500 is shown as "1,500.00" and -2 as "-2.00".
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = BASECURRENCY2
            .ColumnAlias = UNIT_QTY
            .FilterType = ColumnFilterType.QUANTITY
        End With

        j = j + 1
        With gacColumns(j)
            ' When the label in sRVULabels is empty, a default heading is used. For example, an
            ' empty sRVULabels(1) gives "RVU 1", while a label "Work" gives "Work". IIf evaluates
            ' both branches before choosing, so the array element is read whichever branch wins.
            ' All sixteen RVU columns depend on 66 and filter as GENERAL_NBR.
            .ColumnName = IIf(sRVULabels(1) <> vbNullString, sRVULabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu1"
            .ColumnFormat = "##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_1
        End With

        j = j + 1
        With gacColumns(j)
            ' The total heading is built from the same label with " Total" appended. A label
            ' "Work" gives "Work Total", and an empty label gives "RVU Total 1". Note that the
            ' fallback puts the number after "Total", not after "RVU".
            .ColumnName = IIf(sRVULabels(1) <> vbNullString, sRVULabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_TOTAL_1
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(2) <> vbNullString, sRVULabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(2) <> vbNullString, sRVULabels(2) & " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_Total_2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(3) <> vbNullString, sRVULabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_3
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(3) <> vbNullString, sRVULabels(3) & " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_Total_3
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(4) <> vbNullString, sRVULabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_4
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(4) <> vbNullString, sRVULabels(4) & " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = BASECURRENCY2
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_Total_4
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(5) <> vbNullString, sRVULabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu5"
            ' From RVU 5 onwards, the per-unit columns use the pattern "#.#0" and set no
            ' FormatCol. RVU 1 to 4 use "##0.00" with BASECURRENCY2, and the totals for 5 to 8
            ' also omit FormatCol. Check both groups when changing RVU formatting.
            .ColumnFormat = "#.#0"
            .SQLStatement = "66"
            .FilterType = ColumnFilterType.GENERAL_NBR
            .ColumnAlias = RVU_5
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(5) <> vbNullString, sRVULabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "66"
            .ColumnAlias = RVU_Total_5
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(6) <> vbNullString, sRVULabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .SQLStatement = "66"
            .ColumnAlias = RVU_6
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(6) <> vbNullString, sRVULabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "66"
            .ColumnAlias = RVU_Total_6
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(7) <> vbNullString, sRVULabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .SQLStatement = "66"
            .ColumnAlias = RVU_7
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(7) <> vbNullString, sRVULabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "66"
            .ColumnAlias = RVU_Total_7
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(8) <> vbNullString, sRVULabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .SQLStatement = "66"
            .ColumnAlias = RVU_8
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(sRVULabels(8) <> vbNullString, sRVULabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Center
            .SubTotal = True
            .SubTotalType = SubtotalTypes.Sum_
            .ReportTotal = True
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterColumn = "rvu8_total"
            .SQLStatement = "66"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = RVU_Total_8
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With

        j = j + 1
        With gacColumns(j)
            ' The four diagnosis category columns use LIST filters and the temporary-table type
            ' TypeDiagCat1. Their SQLStatement pairs step by one: "130,134", "131,135", "132,136"
            ' and "133,137". Only the first column sets ColumnGroupByName.
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            .SQLStatement = "130,134"
            .ColumnGroupByName = "diag_cat"
            .ColumnAlias = DIAG_CAT
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagCat1
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "131,135"
            .ColumnAlias = DIAG_CAT_2
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagCat1
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "132,136"
            .ColumnAlias = DIAG_CAT_3
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagCat1
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "133,137"
            .ColumnAlias = DIAG_CAT_4
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagCat1
        End With


        j = j + 1
        With gacColumns(j)
            ' The diagnosis code and description columns for positions 1 to 4 have no SQLStatement
            ' and no filter type, so they keep NONE from the setup loop.
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = DIAG_CD
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = DIAG_CD_2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = DIAG_CD_3
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = DIAG_CD_4
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = DIAG_CD_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = DIAG_CD_DESC_2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = DIAG_CD_DESC_3
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = DIAG_CD_DESC_4
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            ' The diagnosis sub-group columns come in pairs for each diagnosis position. Both
            ' columns in a pair start with the same identifier: 118 for position 1, 119 for 2, 120
            ' for 3 and 121 for 4. The sub-group 1 columns use TypeDiagSubGrp1, and the sub-group
            ' 2 columns use TypeDiagSubGrp2.
            .SQLStatement = "118,122"
            .ColumnAlias = DIAGNOSIS_SUBGROUP1
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp1
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "118,126"
            .ColumnAlias = DIAGNOSIS_SUBGROUP2
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp2
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "119,123"
            .ColumnAlias = DIAGNOSIS_SUBGROUP1_2
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp1
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "119,127"

            .ColumnAlias = DIAGNOSIS_SUBGROUP2_2
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "120,124"

            .ColumnAlias = DIAGNOSIS_SUBGROUP1_3
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp1
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "120,128"
            .ColumnAlias = DIAGNOSIS_SUBGROUP2_3
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "121,125"
            .ColumnAlias = DIAGNOSIS_SUBGROUP1_4
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp1
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "121,129"


            .ColumnAlias = DIAGNOSIS_SUBGROUP2_4
            .FilterType = ColumnFilterType.LIST
            .ColumnTempTblType = ColumnTypes.TypeDiagSubGrp2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            ' The diagnosis type columns use SQLStatement 85 to 88. The risk-adjustment indicator
            ' columns near the end use the same four identifiers for the same positions.
            .SQLStatement = "85"
            .ColumnAlias = ICD_TYPE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "86"
            .ColumnAlias = ICD_TYPE_2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "87"
            .ColumnAlias = ICD_TYPE_3
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "88"
            .ColumnAlias = ICD_TYPE_4
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            ' Department, Modality and Component each combine 32, the entry used by Sv It Desc,
            ' with one identifier of their own. Rv Cd and Aft Care use 32 alone. Aft Care filters
            ' as GENERAL_NBR.
            .SQLStatement = "32,34"
            .ColumnAlias = DEPT
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "32,35"
            .ColumnAlias = MODAL
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "32,33"
            .ColumnAlias = TC_CMPNT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "36"
            .ColumnAlias = PLC_OF_SERV
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = "32"
            .ColumnAlias = RV_CD
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .SQLStatement = "32"
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = AFT_CARE_DYS
            .FilterType = ColumnFilterType.GENERAL_NBR
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = "22"
            .ColumnAlias = PYR_NM
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = CONT_PYR_IND
            .ColumnAlign = ColumnAligns.Right
            ' The contracted indicator uses the GENERALYESNOTYPE format and is right-aligned. Qual
            ' Enc, Out, the consent indicator and the risk-adjustment indicators also use
            ' GENERALYESNOTYPE.
            .FormatCol = GENERALYESNOTYPE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "14,24"
            .ColumnAlias = FIN_CLASS
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .FormatCol = MI_NAME
            ' Rendering supports a LIST filter and shows "<No Rendering>" when empty. Enc
            ' Rendering uses the same empty text but a different field, and combines 15 with 21
            ' instead of using 29. The two provider sub-group headings that follow come from MMGet
            ' functions and extend 29.
            .EmptyText = "<No Rendering>"
            .SQLStatement = "29"
            .ColumnAlias = REND_PROV
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .EmptyText = "<No Rendering>"
            .SQLStatement = "15,21"
            .ColumnAlias = PF_REND_PROV
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "29,41"
            .ColumnAlias = PROVIDER_SUBGRP1_DESC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "29,42"
            .ColumnAlias = PROVIDER_SUBGRP2_DESC
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            ' The practice preference ADDTNL_PROV_NM is read twice, once for the test and once for
            ' the value. IIf evaluates both arguments, so both reads happen when the preference
            ' has a value. When it has none, the heading is "Addtl Prov".
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.ADDTNL_PROV_NM, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.ADDTNL_PROV_NM, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = MI_NAME
            .SQLStatement = "37"
            .ColumnAlias = MID_PROV
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            ' The admitting, consult, referring and supervisor columns each combine 15 with one
            ' identifier of their own. This is the same pattern Pat Type and Enc Rendering follow.
            ' Chg Referring instead depends on 84 alone and is the only one with a LIST filter.
            .SQLStatement = "15,16"
            .ColumnAlias = ADMITPR_PROV
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 80
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "15,19"
            .ColumnAlias = CONSULT1
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "15,17"
            .ColumnAlias = CONSULT2
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_name"
            .SQLStatement = "15,18"
            .ColumnAlias = REFERR_PROV
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_refer_name"
            .SQLStatement = "84"
            .ColumnAlias = CHG_REFERR_PROV
            .FilterType = ColumnFilterType.LIST
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "15,20"
            .ColumnAlias = SUPERV
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .SQLStatement = "61"
            .ColumnAlias = FACILITY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Inv Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_1"
            .ColumnAlias = INV_DESC_1
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Inv Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_2"
            .ColumnAlias = INV_DESC_2
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "final_bill_date"
            .FormatCol = DATETYPE
            ' The billing date columns and Qual Enc depend on 15 alone. The two billing dates use
            ' RANGE filters with DATETYPE.
            .SQLStatement = "15"
            .ColumnAlias = FIRST_BILL_DATE
            .FilterType = ColumnFilterType.RANGE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = DATETYPE
            .SQLStatement = "15"
            .ColumnAlias = LAST_BILL_DATE
            .FilterType = ColumnFilterType.RANGE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .FormatCol = GENERALYESNOTYPE
            .SQLStatement = "15"
            .ColumnAlias = Components.Reports.ApplicationReportConstants.QUAL_ENC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Charge Notes"
            .ColumnWidth = 0
            .FilterColumn = "ch_notes"
            .ColumnAlias = Components.Reports.ApplicationReportConstants.CHARGE_NOTES
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = REVENUE_DESCRIPTION
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            .ColumnAlias = VALUE_CODE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = OCCUR_CODE
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .FormatCol = GENERALYESNOTYPE
            .ColumnAlias = OUTSOURCE_IND
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = DATETYPE
            .ColumnAlias = OUTSOURCE_DATE
            .FilterType = ColumnFilterType.RANGE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' The LIKE2 filter is set only when the SHRT_AGEN_IND preference converts to True.
            ' Otherwise FilterType stays NONE from the setup loop. CType turns Nothing into False,
            ' so a missing preference also leaves the column unfiltered. Out Agency and Col Agency
            ' both depend on 62.
            If CType(gcODBC.GetPracticePref(PreferenceKeyID.SHRT_AGEN_IND, False), Boolean) = True Then
                .FilterType = ColumnFilterType.LIKE2
            End If
            .SQLStatement = "62"
            .ColumnAlias = OUTSOURCE_AGENCY
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_description"
            .SQLStatement = "62"
            .ColumnAlias = COL_AGENCY
        End With

        j = j + 1
        With gacColumns(j)
            ' The heading and width follow the enterprise preference for this demographic field.
            ' In VB a string compared with Nothing also matches "", so a Nothing or empty
            ' preference gives the heading "ud_demo1" and width -1. Any other value, for example
            ' "Employer", becomes the heading with width 0. Each ud_demo column combines 44 with
            ' its own identifier.
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_1_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo1", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "44,45"
            .ColumnAlias = UD_DEMO_1
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_2_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo2", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "44,46"
            .ColumnAlias = UD_DEMO_2
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_3_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo3", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "44,47"
            .ColumnAlias = UD_DEMO_3
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_4_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo4", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "44,48"
            .ColumnAlias = UD_DEMO_4
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_5_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo5", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "44,49"
            .ColumnAlias = UD_DEMO_5
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_6_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo6", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "44,50"
            .ColumnAlias = UD_DEMO_6
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_7_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo7", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "44,51"
            .ColumnAlias = UD_DEMO_7
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_8_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo8", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "44,52"
            .ColumnAlias = UD_DEMO_8
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_9_PREF_TAB, False)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo9", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "44,53"
            .ColumnAlias = UD_DEMO_9
        End With
        j = j + 1
        With gacColumns(j)
            ' ud_demo10 adds an explicit CType to String. For ud_demo1 to ud_demo10, a preference
            ' made only of spaces counts as set and becomes the heading with width 0.
            sTemp = CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_10_PREF_TAB, False), String)
            .ColumnName = IIf(sTemp = Nothing, "ud_demo10", sTemp)
            .ColumnWidth = IIf(sTemp <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "44,54"
            .ColumnAlias = UD_DEMO_10
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_11_PREF_TAB, False), String)
            ' From ud_demo11 onwards, the test applies Trim first and the IIf branches are
            ' swapped. A preference of "   " trims to "" and is treated as unset, so the heading
            ' is "ud_demo11" with width -1. A non-blank value is used untrimmed.
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "ud_demo11")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "44,111"
            .ColumnAlias = UD_DEMO_11
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_12_PREF_TAB, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "ud_demo12")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "44,112"
            .ColumnAlias = UD_DEMO_12
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_13_PREF_TAB, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "ud_demo13")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "44,113"
            .ColumnAlias = UD_DEMO_13
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENT_PREF_UD_DEMO_14_PREF_TAB, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "ud_demo14")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "44,114"
            .ColumnAlias = UD_DEMO_14
        End With


        j = j + 1
        With gacColumns(j)
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            ' The five anesthesia columns all depend on 57. Only Tot Tm has a filter, a QUANTITY
            ' filter.
            .SQLStatement = "57"
            .ColumnAlias = ANETH_BASE_UNIT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .SQLStatement = "57"
            .ColumnAlias = ANETH_START_TIME
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .SQLStatement = "57"
            .ColumnAlias = ANETH_STOP_TIME
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .SQLStatement = "57"
            .ColumnAlias = ANETH_TOTAL_TIME
            .FilterType = ColumnFilterType.QUANTITY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .SQLStatement = "57"
            .ColumnAlias = ANETH_ALT_CODE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "SF Desc"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_sched_dtl_desc"
            ' The sliding fee columns split between two identifiers. SF Desc, Hist Fm Sz, Hist Fm
            ' Inc and Disc% use 89, while Fm Sz, Fm Inc and Ref use 103. The income columns use
            ' BASECURRENCY1 with CURRENCY filters, and the sizes filter as GENERAL_NBR.
            .SQLStatement = "89"
            .ColumnAlias = SLIDING_FEE_DESCRIPTION
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Hist Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_size_nbr"
            .ColumnAlias = HIST_FAMILY_SIZE_NBR
            .ColumnAlign = ColumnAligns.Center
            .FilterType = ColumnFilterType.GENERAL_NBR
            .SQLStatement = "89"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Hist Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_income"
            .ColumnAlias = HIST_FAMILY_INCOME
            .ColumnAlign = ColumnAligns.Center
            .FormatCol = BASECURRENCY1
            .SQLStatement = "89"
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .ColumnAlias = FAMILY_SIZE_NBR
            .ColumnAlign = ColumnAligns.Center
            .FilterType = ColumnFilterType.GENERAL_NBR
            .SQLStatement = "103"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"
            .ColumnAlias = FAMILY_INCOME
            .ColumnAlign = ColumnAligns.Center
            .FormatCol = BASECURRENCY1
            .SQLStatement = "103"
            .FilterType = ColumnFilterType.CURRENCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refused_to_report_ind"
            .ColumnAlias = REFUSED_TO_REPORT_IND
            .ColumnAlign = ColumnAligns.Right
            .SQLStatement = "103"
            ' The refused-to-report indicator is matched with a LIKE2 text filter, not a yes/no
            ' format, and is right-aligned.
            .FilterType = ColumnFilterType.LIKE2
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Disc%"
            .ColumnWidth = 0
            .FilterColumn = "percentage_discount"
            .ColumnAlias = PERCENTAGE_DISCOUNT
            .ColumnAlign = ColumnAligns.Center
            .SQLStatement = "89"
            .FilterType = ColumnFilterType.QUANTITY
        End With

        j = j + 1
        With gacColumns(j)
            ' The heading and width follow the PAT_PROV_1 practice preference, using the same Trim
            ' test as ud_demo11. A blank value gives "Pat Prov1" with width -1, and a non-blank
            ' value gives that text with width 0. The twelve patient provider columns use
            ' consecutive SQLStatement identifiers, 67 through 78.
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_1, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov1")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = PAT_PROV_1
            .SQLStatement = "67"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_2, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov2")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = PAT_PROV_2
            .SQLStatement = "68"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_3, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov3")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = PAT_PROV_3
            .SQLStatement = "69"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_4, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov4")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = PAT_PROV_4
            .SQLStatement = "70"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_5, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov5")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = PAT_PROV_5
            .SQLStatement = "71"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_6, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov6")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = PAT_PROV_6
            .SQLStatement = "72"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_7, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov7")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = PAT_PROV_7
            .SQLStatement = "73"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_8, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov8")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = PAT_PROV_8
            .SQLStatement = "74"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_9, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov9")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = PAT_PROV_9
            .SQLStatement = "75"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_10, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov10")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = PAT_PROV_10
            .SQLStatement = "76"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_11, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov11")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = PAT_PROV_11
            .SQLStatement = "77"
        End With

        j = j + 1
        With gacColumns(j)
            sTemp = CType(gcODBC.GetPracticePref(PreferenceKeyID.PAT_PROV_12, False), String)
            .ColumnName = IIf(Trim(sTemp) <> Nothing, sTemp, "Pat Prov12")
            .ColumnWidth = IIf(Trim(sTemp) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = PAT_PROV_12
            .SQLStatement = "78"
        End With

        j = j + 1
        With gacColumns(j)
            ' Mrkt Plan Name has a LIST filter and no SQLStatement. Mrkt Plan Type depends on 80,
            ' and Mrkt Desc on the three entries 81, 82 and 83. Mrkt Comments depends on none of
            ' them.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = MRKT_PLAN_NAME
            .FilterType = ColumnFilterType.LIST
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "80"
            .ColumnAlias = MRKT_PLAN_TYPE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "81,82,83"
            .ColumnAlias = MRKT_DESC
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .ColumnAlias = MARKET_COMMENTS
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' The create and modify timestamps filter with DATE_TIME_RANGE but are displayed with
            ' SHORTDATE. The column shows only the date, while the filter works on the full
            ' timestamp.
            .FilterColumn = "fin.create_timestamp"
            .FormatCol = SHORTDATE
            .ColumnAlias = CREATE_TM
            .FilterType = ColumnFilterType.DATE_TIME_RANGE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' The creator's name comes from fields with the um. prefix and the modifier's from
            ' fields with the um2. prefix. Both use the same last, first, mi filter order and
            ' first, mi, last SQLColumn order as the other name columns.
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = MI_NAME
            .ColumnAlias = CREATE_OPER
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "fin.modify_timestamp"
            .FormatCol = SHORTDATE
            .ColumnAlias = MOD_TM
            .FilterType = ColumnFilterType.DATE_TIME_RANGE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = MI_NAME
            .ColumnAlias = MOD_OPER
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Prac ID"
            ' The next five columns all have width -1 and carry identifiers rather than display
            ' values. Prac ID is a NUMBERCOLUMN, Source Type a HIDECOLUMN, Source ID a
            ' DRILLCOLUMN3 with DrillColumn set, PersonID a PERSONIDCOLUMN, and Trans ID a
            ' GROUPBYCOLUMN on break_column.
            .ColumnWidth = -1
            .FilterColumn = "fin.practice_id"
            .ColumnType = Components.Reports.Columns.NUMBERCOLUMN
            .ColumnAlias = PRAC_ID
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = Components.Reports.Columns.HIDECOLUMN
            .ColumnAlias = SOURCE_TYPE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Source ID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = Components.Reports.Columns.DRILLCOLUMN3
            .FilterColumn = "source_id"
            ' Source ID is the only column with DrillColumn set to True.
            .DrillColumn = True
            .ColumnAlias = SOURCE_ID
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = Components.Reports.Columns.PERSONIDCOLUMN
            .FilterColumn = "person_id"
            .ColumnAlias = PERSON_ID
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Trans ID"
            .ColumnWidth = -1
            .ColumnType = Components.Reports.Columns.GROUPBYCOLUMN
            .FilterColumn = "break_column"
            .ColumnAlias = BREAK_COLUMN
        End With

        j = j + 1
        With gacColumns(j)
            ' The four risk-adjustment indicators use the yes/no format and reuse 85 to 88, the
            ' identifiers of the matching Diag Type columns.
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = DIAGNOSIS_CODE_RISKADJ_IND_1
            .FormatCol = GENERALYESNOTYPE
            .SQLStatement = "85"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = DIAGNOSIS_CODE_RISKADJ_IND_2
            .FormatCol = GENERALYESNOTYPE
            .SQLStatement = "86"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = DIAGNOSIS_CODE_RISKADJ_IND_3
            .FormatCol = GENERALYESNOTYPE
            .SQLStatement = "87"
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = DIAGNOSIS_CODE_RISKADJ_IND_4
            .FormatCol = GENERALYESNOTYPE
            .SQLStatement = "88"
        End With

        j = j + 1
        With gacColumns(j)
            ' The HOMELESS_STAT_PREF_TAB enterprise preference controls eighteen columns, from
            ' here through Prim Dental Prov Name, excluding Community Code. When it converts to
            ' True, the column gets a readable heading and width 0. Otherwise it gets the raw
            ' field name as its heading and width -1. For example, True gives "Homeless Status"
            ' with width 0. The preference is read twice per column, so 36 reads in total.
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "92"
            .ColumnAlias = UDS_HOMELESS_STATUS
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "93"
            .ColumnAlias = UDS_MIGRANT_WORKER_STATUS
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "94"
            .ColumnAlias = UDS_LANGUAGE_BARRIER
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "95"
            .ColumnAlias = UDS_PRIMARY_MED
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Race", "race_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "96"
            ' Race and Ethnicity give their aliases with the full ApplicationReportConstants path,
            ' and their SQLStatement values are 96 and 97. The other status columns in this run
            ' use 92 through 102.
            .ColumnAlias = Components.Reports.ApplicationReportConstants.RACE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "97"
            .ColumnAlias = Components.Reports.ApplicationReportConstants.ETHNICITY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "98"
            .ColumnAlias = UDS_TRIBAL_AFFILATION
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "99"
            .ColumnAlias = UDS_BLOOD_QUANTUM
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "100"
            .ColumnAlias = UDS_SCHOOL_BASED_HEALTH_CENTER
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "101"
            .ColumnAlias = UDS_PUBLIC_HOUSING_PRIMARY_CARE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "102"
            .ColumnAlias = UDS_VETERAN_STATUS
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = ColumnAligns.Left
            ' Descendancy, IHS Eligibility, Classification, Community Code and Prim Dental Prov
            ' Name take their SQLStatement from SqlReportConstants instead of a literal string.
            ' Those constants must keep the same comma-separated form as the literals.
            .SQLStatement = Components.Reports.SqlReportConstants.UDS_DESCENDANCY_SQL_STATEMENT
            .ColumnAlias = UDS_DESCENDANCY
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = Components.Reports.SqlReportConstants.UDS_IHS_ELIG_STAT_SQL_STATEMENT
            .ColumnAlias = UDS_ELIG_IHS_STATUS
        End With

        'UDS patient specific fields
        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = Components.Reports.SqlReportConstants.UDS_TRIBAL_CLASS_SQL_STATEMENT
            .ColumnAlias = UDS_TRIBAL_CLASS
        End With

        j = j + 1
        With gacColumns(j)
            ' Community Code is not gated by the preference. It always has the fixed heading and
            ' width 0.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Left
            .FilterColumn = "community_code_desc"
            .SQLStatement = Components.Reports.SqlReportConstants.COMMUNITY_CODE_SQL_STATEMENT
            .ColumnAlias = UDS_COMMUNITY_CODE
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            ' The consent indicator and consent date have no SQLStatement. The date filters with
            ' RANGE and uses DATETYPE. Enc Homeless Status then depends on "15,108".
            .FormatCol = GENERALYESNOTYPE
            .ColumnAlias = UDS_CONSENT_TO_TREAT_IND
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = DATETYPE
            .FilterType = ColumnFilterType.RANGE
            .ColumnAlias = UDS_CONSENT_TO_TREAT_DATE
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = "15,108"
            .ColumnAlias = UDS_ENC_HOMELESS_STATUS
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.HOMELESS_STAT_PREF_TAB, False), Boolean), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = ColumnAligns.Left
            .SQLStatement = Components.Reports.SqlReportConstants.UDS_PRIM_DENTAL_PROV_NAME_SQL_STATEMENT
            .ColumnAlias = UDS_PRIM_DENT_PROV_NAME
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Prim Enc Rate SIM"
            ' The three encounter rate pairs each have a SIM column and an amount column, and none
            ' of them has a SQLStatement. The amount columns use CURRENCY filters and the AMOUNT
            ' format, and set ReportTotalType to Sum_. They never assign ReportTotal or SubTotal,
            ' so those keep whatever default the column object has.
            .ColumnWidth = 0
            .ColumnAlign = ColumnAligns.Left
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = PRIM_ENC_RATE_SIM
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterType = ColumnFilterType.CURRENCY
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = AMOUNT
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = PRIM_ENC_RATE_AMT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = ColumnAligns.Left
            .ColumnAlias = SEC_ENC_RATE_SIM
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterType = ColumnFilterType.CURRENCY
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = AMOUNT
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = SEC_ENC_RATE_AMT
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = ColumnAligns.Left
            .ColumnAlias = TER_ENC_RATE_SIM
        End With

        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = SubtotalTypes.Sum_
            .FilterType = ColumnFilterType.CURRENCY
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = AMOUNT
            .ColumnAlign = ColumnAligns.Center
            .ColumnAlias = TER_ENC_RATE_AMT
        End With

        ' Refund Page address columns
        j = j + 1
        With gacColumns(j)
            ' The refund address columns use LIKE2 filters and no SQLStatement. The exception is
            ' Refund County, which depends on 115, just as the demographic County column adds 65.
            .ColumnName = "Refund Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "refund_address_line1"
            .FilterType = ColumnFilterType.LIKE2
            .ColumnAlias = REFUND_ADDRESS_LINE_1
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Refund Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "refund_address_line2"
            .FilterType = ColumnFilterType.LIKE2
            .ColumnAlias = REFUND_ADDRESS_LINE_2
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Refund City"
            .ColumnWidth = 0
            .FilterColumn = "refund_city"
            .FilterType = ColumnFilterType.LIKE2
            .ColumnAlias = REFUND_CITY
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Refund State"
            .ColumnWidth = 0
            .FilterColumn = "refund_state"
            .FilterType = ColumnFilterType.LIKE2
            .ColumnAlias = REFUND_STATE
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Refund Zip"
            .ColumnWidth = 0
            .FilterColumn = "refund_zip, refund_country_id"
            .FilterType = ColumnFilterType.LIKE2
            .FormatCol = DISPLAYZIP
            .ColumnAlias = REFUND_ZIP
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Refund County"
            .ColumnWidth = 0
            .FilterColumn = "refund_county_desc"
            .FilterType = ColumnFilterType.LIKE2
            .ColumnAlias = REFUND_CNT_DESC
            .SQLStatement = "115"
        End With
        j = j + 1
        With gacColumns(j)
            ' Claim/Resub # is matched with a LIKE2 text filter on the resubmission reference
            ' number.
            .ColumnName = "Claim/Resub #"
            .ColumnWidth = 0
            .FilterColumn = "resubmission_reference_nbr"
            .FilterType = ColumnFilterType.LIKE2
            .ColumnAlias = RESUB_NBR
        End With


        j = j + 1
        With gacColumns(j)
            ' The heading is taken directly from the ENTERPRISE_PREFERRED_SPECIALTIES enterprise
            ' preference, with no fallback. Unlike the ud_demo and patient provider columns, a
            ' blank preference does not change the heading or set width -1.
            .ColumnName = CType(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENTERPRISE_PREFERRED_SPECIALTIES, False), String)
            .ColumnWidth = 0
            .FilterColumn = "trans_batch_category"
            .ColumnAlign = ColumnAligns.Left
            .ColumnAlias = TRANS_TYPE
        End With

        'Location ID column to pass location_id data
        j = j + 1
        With gacColumns(j)
            ' This is the last block, and it fills slot 225, the upper bound of the array. The
            ' alias is LOCATION, separate from the LOC alias of the visible Loc Name column. The
            ' column is a HIDEINSTANTCOLUMN with width -1 and a LIST filter on location_id.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = Components.Reports.Columns.HIDEINSTANTCOLUMN
            .FilterColumn = "location_id"
            .ColumnAlias = LOCATION
            .FilterType = ColumnFilterType.LIST
        End With

    End Sub

End Module
