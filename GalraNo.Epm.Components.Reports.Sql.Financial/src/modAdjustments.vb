' Builds the complete set of column definitions for the adjustments report in the gacColumns
' array, with one MITAREXReportColumns object per slot. The routine first discards and reallocates
' the array and fills every slot with a fresh object whose filter type defaults to a checkbox. It
' then walks the slots in order with LastCol, configuring one column per With block. Each column
' pairs a caption and width with the field named in FilterColumn, an optional SQLStatement
' identifier list, formatting, totals and a ReportColumnSelect alias. Several captions and widths
' are read at call time from practice and enterprise preferences, from RVU labels and from the
' subgroup-name functions, so the result depends on those settings at the moment of the call.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.App

Partial Module modAdjustments
#Region "GUI Set Up Code"

    'This internal function is responsible for setting up the columns in the report itself.  This includes setting
    'column names, column widths and visible widths.  The report list code below groups the reoccurring column
    'sets and calls into this function to setup the lists parameters.
    Private Sub NGSetupAdjustmentsCols()
        ' ColCnt only drives the initialisation loop, while LastCol is the running slot index that
        ' every With block below advances before use. Both are Short, which comfortably holds the
        ' 246 slots allocated here, but any index arithmetic added later must stay within that
        ' type and within the array bound.
        Dim ColCnt, LastCol As Short
        ' The instance is created only so its RVU label list can be read once. The labels are then
        ' reused for all sixteen RVU caption expressions further down instead of being fetched per
        ' column.
        Dim ngRVU As New MITAREXFinancialRpts
        Dim sLabel As String
        Dim sRVULabels() As String
        ' The RVU caption blocks read elements 1 through 8 of this array and never element 0. The
        ' returned array must therefore have an upper bound of at least 8, or the first caption
        ' that reaches past it throws before the rest of the columns are configured.
        sRVULabels = ngRVU.GetSIMPracticeRVULabels


        ' Clearing the reference before the ReDim makes each call start from a new array, so
        ' definitions left by an earlier run, including preference-driven captions, are not
        ' carried over.
        gacColumns = Nothing
        ' ReDim with an upper bound of 246 yields indices 0 through 246. Slot 0 is never filled
        ' because both the initialisation loop and LastCol start at 1. Every block below must land
        ' on an index of 246 or less, because a block that advances LastCol past the bound raises
        ' an index-out-of-range error partway through setup.
        ReDim gacColumns(246)

        ' Every slot from 1 to UBound gets its own new column object before any block runs.
        ' Because of that, the With blocks below can assign properties without first checking for
        ' Nothing, even on slots that no block ends up configuring.
        For ColCnt = 1 To UBound(gacColumns)
            gacColumns(ColCnt) = New MITAREXReportColumns
            ' This default matters: any column below that never sets FilterType keeps the checkbox
            ' filter. Examples are Sect Name, the diagnosis code columns and the ud_demo columns.
            ' A column that needs text, date or numeric filtering has to override the default
            ' explicitly.
            gacColumns(ColCnt).FilterType = ReportColumnFilter.SFCheckBox
        Next ColCnt

        ' From here the pattern is fixed: advance LastCol, then configure gacColumns(LastCol)
        ' inside a With block. The first block uses slot 1 directly, so inserting a block anywhere
        ' shifts every later column to the next slot.
        LastCol = 1
        ' The practice column is the outermost grouping. It is grouped, sorted ascending and
        ' page-broken, and it starts with width 0. Its filter is switched from the checkbox
        ' default to free text.
        With gacColumns(LastCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            ' The sort keys use SFAscending plus a rising offset: practice +0, location +1, post
            ' date +2, batch date +3 and batch number +4. Each sorted column therefore carries a
            ' distinct SortOrder value, and a new sort key should take the next unused offset
            ' rather than reuse one.
            .SortOrder = ReportColumnSort.SFAscending
            .ColumnType = ReportColumnType.SFText
            ' Both this column and the location column request a page break. Post Date is grouped
            ' too but sets no PageBreak.
            .PageBreak = True
            .ColumnAlias = ReportColumnSelect.SFPracticeNameColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        ' Sect Name sets no FilterType, so it keeps the checkbox filter from the initialisation
        ' loop. Its SQLStatement list holds the single identifier 119.
        With gacColumns(LastCol)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = ReportColumnSelect.SFSectionNameColumn
            .SQLStatement = "119"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            ' The +1 offset places location second among the sort keys, directly after practice.
            .SortOrder = ReportColumnSort.SFAscending + 1
            .ColumnType = ReportColumnType.SFText + 1
            .PageBreak = True
            ' EmptyText supplies the caption shown for rows with no location value. Post Date and
            ' the rendering columns use their own placeholders in the same way.
            .EmptyText = "<Unknown>"
            .SQLStatement = "58"
            .ColumnAlias = ReportColumnSelect.SFLocationNameColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The caption is not fixed. It comes from MMGetLocationSubGrp1Name at the moment this
            ' routine runs, so a renamed location subgroup is only reflected the next time the
            ' columns are rebuilt.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            ' The identifier list "58,60" repeats 58 from the location column and adds one entry.
            ' Subgroup 2 follows the same shape with "58,63". The lists are stored as
            ' comma-separated text, so each identifier must be kept inside the string exactly as
            ' written.
            .SQLStatement = "58,60"
            .ColumnAlias = ReportColumnSelect.SFlocationSubGroup1Column
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "58,63"
            .ColumnAlias = ReportColumnSelect.SFlocationSubGroup2Column
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Post Date"
            ' A positive width such as 58 is given only to some columns; most others start at 0.
            ' Hidden helper columns further down use -1 instead.
            .ColumnWidth = 58
            .ColumnGroupBy = True
            .FilterColumn = "post_date"
            ' Offset +2 makes post date the third sort key. Rows without a post date are labelled
            ' through EmptyText instead of showing an empty cell.
            .SortOrder = ReportColumnSort.SFAscending + 2
            .EmptyText = "<Unposted>"
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SFPostDateColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SFClosingDateColumn
            ' Proc Dt and Ovr Proc Dt both display with SFDate and filter with SFDate. Post Date,
            ' by contrast, displays as a date but filters as text.
            .FilterType = ReportColumnFilter.SFDate
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = ReportColumnFilter.SFDate
            .FilterColumn = "override_closing_date"
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SFOverrideClosingDateColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Bt Dt"
            .ColumnWidth = 58
            .FilterColumn = "batch_date"
            ' Offsets +3 and +4 on the batch date and batch number columns complete the chain of
            ' sort keys begun at the practice column.
            .SortOrder = ReportColumnSort.SFAscending + 3
            .FilterType = ReportColumnFilter.SFDate
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SFBatchDateColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 33
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "batch_nbr"
            .SortOrder = ReportColumnSort.SFAscending + 4
            .ColumnAlias = ReportColumnSelect.SFBatchNumberColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Bt Desc"
            .ColumnWidth = 0
            .FilterColumn = "batch_description"
            .ColumnAlias = ReportColumnSelect.SFBatchDescriptionColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Track Desc"
            ' The tracking description is one of the few columns here given a starting width (93),
            ' alongside the name and payer columns.
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = ReportColumnSelect.SFTrackDescriptionColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = ReportColumnSelect.SFTransactionNotes
            ' Transaction notes use the SFSimNotes format rather than a plain text column. Any
            ' replacement column for notes should keep that format value.
            .FormatCol = ColumnFormat.SFSimNotes
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "source_nbr"
            ' The encounter column's identifier list "15,26,27,28,29" differs from the
            ' person-detail columns only in its first entry (15 here, 12 there). Dtl E/I/A/B below
            ' uses just 15.
            .SQLStatement = "15,26,27,28,29"
            .ColumnAlias = ReportColumnSelect.SFEncounterColumn
            .FilterType = ReportColumnFilter.SFNumeric
            ' "############" is a .NET custom numeric format: digits are printed with no grouping
            ' separators, so 1234567 shows as "1234567". Because every placeholder is #, a value
            ' of zero prints nothing at all.
            .ColumnFormat = "############"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Dtl E/I/A/B"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "enc_nbr"
            .SQLStatement = "15"
            .ColumnAlias = ReportColumnSelect.SFDetailEncounterColumn
            .FilterType = ReportColumnFilter.SFNumeric
            .ColumnFormat = "############"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            .SQLStatement = "31"
            .ColumnAlias = ReportColumnSelect.SFSourceTypeColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Name"
            .ColumnWidth = 106
            ' The name and address fields are written with the f. prefix, as are the create and
            ' modify timestamps and the practice id further down. Renaming that alias means
            ' editing each of these FilterColumn strings together.
            .FilterColumn = "f.name"
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = ReportColumnSelect.SFFullNameColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            ' Per Nbr has no SQLStatement and formats through SFAccountNumber, while Md Rc further
            ' down uses SFMRN. These two format values are not interchangeable constants.
            .FormatCol = ColumnFormat.SFAccountNumber
            .ColumnAlias = ReportColumnSelect.SFPersonNumberColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = ReportColumnSelect.SFAddrLine1Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = ReportColumnSelect.SFAddrLine2Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = ReportColumnSelect.SFCityColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .SQLStatement = "12,26,27,28,29"
            .ColumnAlias = ReportColumnSelect.SFStateColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' The zip column filters on two fields, zip and country_id, and pairs them with the
            ' SFZipCodecountry_id format, which takes both values. The payer zip columns later use
            ' the single-field SFZipCodecountry format instead.
            .FilterColumn = "f.zip, f.country_id"
            .SQLStatement = "12,26,27,28,29"
            .FormatCol = ColumnFormat.SFZipCodecountry_id
            .ColumnAlias = ReportColumnSelect.SFZip_CodeColumn

        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "f.county_desc"
            ' County reuses the full address identifier list and appends 64. Gender below uses a
            ' different shorter list, "12,26,41", and Birth Dt and Pat Age use just "12,26".
            .SQLStatement = "12,26,27,28,29,64"
            .ColumnAlias = ReportColumnSelect.SF_CountyColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .SQLStatement = "12,26,41"
            .ColumnAlias = ReportColumnSelect.SFSexDescriptionColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = ColumnFormat.SFDate
            .SQLStatement = "12,26"
            .ColumnAlias = ReportColumnSelect.SFBirthDateColumn
            .FilterType = ReportColumnFilter.SFDate
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            ' Pat Age is a formatted text column (SFPatientAge with a text filter). The four
            ' columns after it expose the unformatted ages as right-aligned numeric filters, once
            ' at the current date and once at the date of service.
            .FormatCol = ColumnFormat.SFPatientAge
            .SQLStatement = "12,26"
            .ColumnAlias = ReportColumnSelect.SFPatientAgeColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = ReportColumnFilter.SFNumeric
            .ColumnAlign = ReportColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SFPatientAgeYearsColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = ReportColumnFilter.SFNumeric
            .ColumnAlign = ReportColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SFPatientAgeMonthsColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = ReportColumnFilter.SFNumeric
            .ColumnAlign = ReportColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SFPatientAgeYearsDOSColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = ReportColumnFilter.SFNumeric
            .ColumnAlign = ReportColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SFPatientAgeMonthsDOSColumn
        End With

        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            ' The medical record number uses the SFMRN format and the single identifier 12, the
            ' first entry of the longer person lists above.
            .FormatCol = ColumnFormat.SFMRN
            .SQLStatement = "12"
            .ColumnAlias = ReportColumnSelect.SFMedRecNumberColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            ' FilterColumn lists the insured name parts last, first, middle, while SQLColumn lists
            ' first, middle, last. The same split appears on Rendering, Addtl Prov, Created By and
            ' Modified By. When a field is renamed, both strings must change together.
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = ColumnFormat.SFPatientName
            .SQLStatement = "13"
            .ColumnAlias = ReportColumnSelect.SFInsuredNameColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "15,59"
            .ColumnAlias = ReportColumnSelect.SFPatientTypeColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = "15,88"
            ' The case-tracking practice preference decides how Case Nbr filters: numeric when the
            ' preference is true, free text when it is false. The value is read again for Case Sts
            ' below rather than cached.
            If gcODBC.GetPracticePref(PreferenceKeyID.Case_Casetracking, False) Then
                .FilterType = ReportColumnFilter.SFNumeric
            Else
                .FilterType = ReportColumnFilter.SFText
            End If
            .ColumnAlign = ReportColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SFCaseNumberColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = "15,88"
            .ColumnAlias = ReportColumnSelect.SFCaseDescColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = "15,88"
            ' Case Sts only overrides the filter when case tracking is off. When the preference is
            ' on, the column keeps the checkbox filter set by the initialisation loop.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.Case_Casetracking, False)) Then
                .FilterType = ReportColumnFilter.SFText
            End If
            .ColumnAlias = ReportColumnSelect.SFCaseStatusColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            .SQLStatement = "15,88,89"
            .ColumnAlias = ReportColumnSelect.SFCaseEmployerColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Billed Amt"
            ' Billed, approved and allowed amounts filter as financial amounts but carry no
            ' SubTotal or ReportTotal settings. Among the money columns, only Adj Amt, Ded Amt,
            ' the Cob amounts, Pat Amt, the bad-debt columns and the RVU totals set them.
            .ColumnWidth = 66
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "charge_amt"
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .ColumnAlias = ReportColumnSelect.SFTransactionChargeAmtColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Aprv Amt"
            .ColumnWidth = 66
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "approved_amt"
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .ColumnAlias = ReportColumnSelect.SFApprovedAmtColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Alwd Amt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "allowed_amt"
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .ColumnAlias = ReportColumnSelect.SFAllowedAmountColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            ' Tran Dt uses the date-time format and filter, unlike the date-only columns above. A
            ' filter value entered for this column is handled as a date with time.
            .FormatCol = ColumnFormat.SFDateTime
            .ColumnAlias = ReportColumnSelect.SFTransactionDateColumn
            .FilterType = ReportColumnFilter.SFDateTime
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 93
            ' The transaction code caption is backed by the tr.description field, qualified by the
            ' tr alias. Source further down similarly uses c.description.
            .FilterColumn = "tr.description"
            .ColumnAlias = ReportColumnSelect.SFTransactionCodeColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Resp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_nbr"
            .ColumnAlias = ReportColumnSelect.SFCheckVendorColumn
            .SQLStatement = "112"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Adj Amt"
            .ColumnWidth = 66
            .ColumnAlign = ReportColumnAlign.SFRight
            ' Adj Amt is the first column to request both a subtotal and a report total, each of
            ' type SFSumValue. It also carries a financial-amount filter and a width of 66.
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .FilterColumn = "adj_amt"
            .ColumnAlias = ReportColumnSelect.SFAdjAmountColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tran Status"
            ' Tran Status is given a starting width of 80 and the single identifier 32 in its
            ' list.
            .ColumnWidth = 80
            .FilterColumn = "trans_status_desc"
            .SQLStatement = "32"
            .ColumnAlias = ReportColumnSelect.SFTransactionStatusColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Rsn Cds/Remarks"
            .ColumnWidth = 106
            .FilterColumn = "reason_codes"
            .ColumnAlias = ReportColumnSelect.SFReasonCodesColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ded Amt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterType = ReportColumnFilter.SFFinancialAmount
            ' "$#,##0.00;-$#,##0.00" is a two-section .NET format: the first section formats
            ' positive values and zero, and the second formats negatives. For example, 1234.5
            ' shows as "$1,234.50" and -1234.5 shows as "-$1,234.50".
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "deductible_amt"
            .ColumnAlias = ReportColumnSelect.SFDeductibleColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Source"
            .ColumnWidth = 80
            .FilterColumn = "c.description"
            .ColumnAlias = ReportColumnSelect.SFCheckSourceColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "begin_date_of_service"
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SFDateOfServiceColumn
            .FilterType = ReportColumnFilter.SFDate
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "CPT4"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = ReportColumnSelect.SFCPTCodeColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "cpt4_description"
            .SQLStatement = "39"
            .ColumnAlias = ReportColumnSelect.SFCPTDescColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Lib Name"
            .ColumnWidth = 0
            .FilterColumn = "library_desc_50"
            .SQLStatement = "40"
            .ColumnAlias = ReportColumnSelect.SFLibraryDescriptionColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sv It"
            .ColumnWidth = 0
            .FilterColumn = "service_item_id"
            .ColumnAlias = ReportColumnSelect.SFServiceItemColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_description"
            .SQLStatement = "33"
            .ColumnAlias = ReportColumnSelect.SFServiceItemDescColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Cob1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "cob1_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            ' The Cob, Pat Amt and later money columns set both ColumnFormat (a format string) and
            ' FormatCol (a ColumnFormat value). They are separate properties, and a new money
            ' column copied from these blocks should set both, as these do.
            .FormatCol = ColumnFormat.SFCurrency
            .ColumnAlias = ReportColumnSelect.SFCOB1AmountColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Cob2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "cob2_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = ColumnFormat.SFCurrency
            .ColumnAlias = ReportColumnSelect.SFCOB2AmountColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Cob3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "cob3_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = ColumnFormat.SFCurrency
            .ColumnAlias = ReportColumnSelect.SFCOB3AmountColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "pat_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = ColumnFormat.SFCurrency
            .ColumnAlias = ReportColumnSelect.SFPatientAmountColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            ' Bad Debt and Self Less Bad Debt each carry their own single-entry identifier list,
            ' 55 and 56 respectively, along with the same total and format settings as the Cob
            ' columns.
            .SQLStatement = "55"
            .ColumnAlias = ReportColumnSelect.SFBadDebtColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "self_less_baddebt_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .SQLStatement = "56"
            .ColumnAlias = ReportColumnSelect.SFSelfLessBadDebtColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "unit_price"
            ' Unit Price uses the currency format string but requests no totals.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = ReportColumnSelect.SFUnitPriceColumn
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Count"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "quantity"
            ' The count uses "#,##0.00;-#,##0.00", the currency pattern without the dollar sign,
            ' so a quantity of 1234.5 shows as "1,234.50". It filters through SFRVUNum, like the
            ' RVU columns.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ReportColumnSelect.SFCountColumn
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The RVU captions come from the labels fetched at the top of the routine. IIf
            ' evaluates both of its arguments before choosing, so sRVULabels(1) is read even when
            ' the fallback "RVU 1" is used. In VB, comparing a string to Nothing with <> also
            ' treats a zero-length string as missing.
            .ColumnName = IIf(sRVULabels(1) <> Nothing, sRVULabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu1"
            ' "##0.00" prints at least one integer digit and exactly two decimals with no
            ' grouping: 0.5 shows as "0.50" and 1234.5 as "1234.50". RVU 1 to 4 use this pattern.
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU1Column
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The total caption appends " Total" to the label, so a label of "Work" gives "Work"
            ' for the RVU column and "Work Total" for its total. With no label, the pair falls
            ' back to "RVU 1" and "RVU Total 1".
            .ColumnName = IIf(sRVULabels(1) <> Nothing, sRVULabels(1) + " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            ' Every RVU and RVU-total column, 1 through 8, shares the single identifier 65. Only
            ' the total columns request subtotals and report totals.
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU1ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(2) <> Nothing, sRVULabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU2Column
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(2) <> Nothing, sRVULabels(2) + " Total", "RVU Total 2")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu2_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU2ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(3) <> Nothing, sRVULabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU3ColumnID
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(3) <> Nothing, sRVULabels(3) + " Total", "RVU Total 3")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu3_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU3ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(4) <> Nothing, sRVULabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU4ColumnID
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(4) <> Nothing, sRVULabels(4) + " Total", "RVU Total 4")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu4_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU4ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(5) <> Nothing, sRVULabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu5"
            ' RVU 5 to 8 use "#.#0" instead of "##0.00". This pattern has no required integer
            ' digit, so 0.5 shows as ".50", while 1.5 shows as "1.50" under both patterns.
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU5ColumnID
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(5) <> Nothing, sRVULabels(5) + " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU5ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(6) <> Nothing, sRVULabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU6ColumnID
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(6) <> Nothing, sRVULabels(6) + " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU6ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(7) <> Nothing, sRVULabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU7ColumnID
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(7) <> Nothing, sRVULabels(7) + " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU7ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(8) <> Nothing, sRVULabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .SQLStatement = "65"
            .ColumnAlias = ReportColumnSelect.SFRVU8ColumnID
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(sRVULabels(8) <> Nothing, sRVULabels(8) + " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFRight
            .SubTotal = 1
            .SubTotalType = ReportTotalType.SFSumValue
            .ReportTotal = 1
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterColumn = "rvu8_total"
            .SQLStatement = "65"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = ReportColumnSelect.SFTotalRVU8ColumnName
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The four diagnosis-category columns each have their own identifier, 136 through 139
            ' in slot order, and each switches to the text filter.
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            .SQLStatement = "136"
            .ColumnAlias = ReportColumnSelect.SFDiagCategory1ColumnName
            .FilterType = ReportColumnFilter.SFText

        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "137"
            .ColumnAlias = ReportColumnSelect.SFDiagCategory2ColumnName
            .FilterType = ReportColumnFilter.SFText

        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "138"
            .ColumnAlias = ReportColumnSelect.SFDiagCategory3ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "139"
            .ColumnAlias = ReportColumnSelect.SFDiagCategory4ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag 1"
            .ColumnWidth = 0
            ' The diagnosis code and description columns set only a caption, width, field and
            ' alias. They have no SQLStatement and no FilterType, so they keep the checkbox filter
            ' from the initialisation loop.
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisCodeColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisCode2Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisCode3Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisCode4Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisDescColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisDesc2Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisDesc3Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = ReportColumnSelect.SFDiagnosisDesc4Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The diagnosis subgroup slots alternate Sub1 and Sub2 for each diagnosis position,
            ' but their identifiers do not run in slot order. Sub1 for positions 1 to 4 uses 124
            ' to 127, and Sub2 uses 128 to 131. Copying the next block's number when adding a
            ' position would therefore pick the wrong one.
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            .SQLStatement = "124"
            .ColumnAlias = ReportColumnSelect.SFDiagSub1Group1ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "128"
            .ColumnAlias = ReportColumnSelect.SFDiagSub2Group1ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "125"
            .ColumnAlias = ReportColumnSelect.SFDiagSub1Group2ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "129"
            .ColumnAlias = ReportColumnSelect.SFDiagSub2Group2ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "126"
            .ColumnAlias = ReportColumnSelect.SFDiagSub1Group3ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "130"
            .ColumnAlias = ReportColumnSelect.SFDiagSub2Group3ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "127"
            .ColumnAlias = ReportColumnSelect.SFDiagSub1Group4ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "131"
            .ColumnAlias = ReportColumnSelect.SFDiagSub2Group4ColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            ' Diag Type 1 to 4 use the identifiers 83 to 86. The same four identifiers reappear on
            ' the four risk-indicator columns near the end, one for each diagnosis position.
            .SQLStatement = "83"
            .ColumnAlias = ReportColumnSelect.SFDiagType1ColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "84"
            .ColumnAlias = ReportColumnSelect.SFDiagType2ColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "85"
            .ColumnAlias = ReportColumnSelect.SFDiagType3ColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "86"
            .ColumnAlias = ReportColumnSelect.SFDiagType4ColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .SQLStatement = "33,35"
            ' Department is the only column here that sets ColumnTempTblType, here to
            ' ModalityComponentDepartment. Modality and Component use lists built on the same
            ' leading identifier 33 but do not set a temp-table type.
            .ColumnTempTblType = ReportTempTableType.ModalityComponentDepartment
            .ColumnAlias = ReportColumnSelect.SFDepartmentColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = "33,36"
            .ColumnAlias = ReportColumnSelect.SFModalityColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = "33,34"
            .ColumnAlias = ReportColumnSelect.SFComponentColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = "37"
            .ColumnAlias = ReportColumnSelect.SFPlaceOfServiceColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .SQLStatement = "33"
            .ColumnAlias = ReportColumnSelect.SFRevenueCodeColumnID
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .SQLStatement = "33"
            .ColumnAlign = ReportColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SFAftercareDaysColumnID
            .FilterType = ReportColumnFilter.SFNumeric
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            ' Payer name and financial class both end their lists with 25 and both filter as text.
            ' The widths of 93 and 80 give them a starting width where many neighbouring columns
            ' start at 0.
            .SQLStatement = "23,25"
            .ColumnAlias = ReportColumnSelect.SF_PayerNameColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "14,25"
            .ColumnAlias = ReportColumnSelect.SFFinclassCodeDescColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            ' Rendering uses the same last/first/middle versus first/middle/last split as Insured
            ' Name, formatted through SFPatientName. Rows without a rendering provider are
            ' labelled through EmptyText.
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .EmptyText = "<No Rendering>"
            .FormatCol = ColumnFormat.SFPatientName
            .SQLStatement = "30"
            .ColumnAlias = ReportColumnSelect.SF_RenderingColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "enc_rendering_name"
            .SQLStatement = "15,22"
            .EmptyText = "<No Rendering>"
            .ColumnAlias = ReportColumnSelect.SF_EncounterRenderingColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The provider subgroup captions come from MMGetProviderSubGrp1Name and
            ' MMGetProviderSubGrp2Name at call time. Their lists both start with 30, the
            ' identifier used by Rendering.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "30,42"
            .ColumnAlias = ReportColumnSelect.SFProviderSubGroup1Column
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "30,43"
            .ColumnAlias = ReportColumnSelect.SFProviderSubGroup2Column
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The caption is the practice preference for the additional provider when it has a
            ' value, and "Addtl Prov" otherwise. Because IIf evaluates both arguments,
            ' GetPracticePref is called twice for this one caption.
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.Prov_Addtl_Prov, False) <> Nothing, gcODBC.GetPracticePref(PreferenceKeyID.Prov_Addtl_Prov, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = ColumnFormat.SFPatientName
            .SQLStatement = "38"
            .ColumnAlias = ReportColumnSelect.SF_AddtlProvColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            ' The admitting, consult, encounter-referring and supervisor columns all start their
            ' lists with 15 followed by a second entry of their own. Chg Referring uses only 19
            ' and switches to the text filter.
            .SQLStatement = "15,16"
            .ColumnAlias = ReportColumnSelect.SFAdmittingColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 80
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "15,20"
            .ColumnAlias = ReportColumnSelect.SFFirstConsultColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "15,17"
            .ColumnAlias = ReportColumnSelect.SFSecondConsultColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_name"
            .SQLStatement = "15,18"
            .ColumnAlias = ReportColumnSelect.SFEncounterReferringColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_refer_name"
            .SQLStatement = "19"
            .ColumnAlias = ReportColumnSelect.SFChargeReferringColumn
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "15,21"
            .ColumnAlias = ReportColumnSelect.SFSupervisorColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .SQLStatement = "61"
            .ColumnAlias = ReportColumnSelect.SFFacilityNameID
        End With

        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Inv Desc 1"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_1"
            .ColumnAlias = ReportColumnSelect.SFInvoiceDescription1Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Inv Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "invoice_desc_2"
            .ColumnAlias = ReportColumnSelect.SFInvoiceDescription2Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            ' First Bill Dt and Lst Bill Dt are both date-formatted and date-filtered, and both
            ' carry the single identifier 15.
            .FilterColumn = "final_bill_date"
            .FormatCol = ColumnFormat.SFDate
            .SQLStatement = "15"
            .ColumnAlias = ReportColumnSelect.SFFirstBillDateColumn
            .FilterType = ReportColumnFilter.SFDate
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = ColumnFormat.SFDate
            .SQLStatement = "15"
            .ColumnAlias = ReportColumnSelect.SFLastBillDateColumn
            .FilterType = ReportColumnFilter.SFDate
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            ' Qual Enc sets the checkbox filter explicitly, although that is already the default
            ' from the initialisation loop, and pairs it with the checkbox display format.
            .FilterType = ReportColumnFilter.SFCheckBox
            .FormatCol = ColumnFormat.SFCheckbox
            .SQLStatement = "15"
            .ColumnAlias = ReportColumnSelect.SFQualEncColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Charge Notes"
            .ColumnWidth = 0
            .FilterColumn = "ch_notes"
            .ColumnAlias = ReportColumnSelect.SFChargeNotesColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "RV Desc"
            .ColumnWidth = 0
            .FilterColumn = "revenue_description"
            .ColumnAlias = ReportColumnSelect.SFRevenue_DescriptionColumn
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Value Code"
            .ColumnWidth = 0
            .FilterColumn = "value_code"
            .ColumnAlias = ReportColumnSelect.SFValueCodeColumnName

        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Occur Code"
            .ColumnWidth = 0
            .FilterColumn = "occur_code"
            .ColumnAlias = ReportColumnSelect.SFOccurrenceCode
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            ' Out displays through the checkbox format and sets no FilterType, so its filter is
            ' the checkbox default as well.
            .FormatCol = ColumnFormat.SFCheckbox
            .ColumnAlias = ReportColumnSelect.SFOutsourceFlag
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SFOutsourceDateColumn
            .FilterType = ReportColumnFilter.SFDate
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' Out Agency switches to the text filter only when the assign-by-transaction outsource
            ' preference is false; otherwise it keeps the checkbox default. Col Agency shares its
            ' identifier 62 but never changes its filter.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.Collections_OutsourceAgency_AssignByTran, False)) Then .FilterType = ReportColumnFilter.SFText
            .SQLStatement = "62"
            .ColumnAlias = ReportColumnSelect.SFOutsourceAgency
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_description"
            .SQLStatement = "62"
            .ColumnAlias = ReportColumnSelect.SFCollAgencyColumnName
        End With
        ' entprefName is reused across all fourteen ud_demo blocks and overwritten at the start of
        ' each, so its value only matters inside the block that just set it.
        Dim entprefName As String
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' Each ud_demo caption comes from an enterprise preference identified by the number
            ' passed here. The keys are not contiguous: 4008 to 4011, then 4051 to 4056, then 4129
            ' to 4132. Each must be copied exactly rather than derived from the previous block.
            entprefName = gcODBC.GetEnterprisePref(4008, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo1", entprefName)
            ' When the preference returns a name, the column gets that name and width 0. When it
            ' returns Nothing, the caption falls back to the raw field name and the width becomes
            ' -1, the value the hidden helper columns at the end also use. For example, a
            ' preference value of "Language" yields caption "Language" and width 0.
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            ' All ud_demo lists begin with 44 and add one per-column identifier: 45 to 54 for
            ' ud_demo1 to 10 and 113 to 116 for ud_demo11 to 14.
            .SQLStatement = "44,45"
            .ColumnAlias = ReportColumnSelect.SFudDemo1Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4009, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo2", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "44,46"
            .ColumnAlias = ReportColumnSelect.SFudDemo2Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4010, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo3", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "44,47"
            .ColumnAlias = ReportColumnSelect.SFudDemo3Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4011, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo4", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "44,48"
            .ColumnAlias = ReportColumnSelect.SFudDemo4Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4051, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo5", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "44,49"
            .ColumnAlias = ReportColumnSelect.SFudDemo5Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4052, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo6", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "44,50"
            .ColumnAlias = ReportColumnSelect.SFudDemo6Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4053, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo7", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "44,51"
            .ColumnAlias = ReportColumnSelect.SFudDemo7Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4054, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo8", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "44,52"
            .ColumnAlias = ReportColumnSelect.SFudDemo8Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4055, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo9", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "44,53"
            .ColumnAlias = ReportColumnSelect.SFudDemo9Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4056, False)
            .ColumnName = IIf(entprefName = Nothing, "ud_demo10", entprefName)
            .ColumnWidth = IIf(entprefName <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "44,54"
            .ColumnAlias = ReportColumnSelect.SFudDemo10Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4129, False)
            ' ud_demo11 to 14 trim the preference before testing it, so a value made only of
            ' spaces is treated like a missing name and the column falls back to its field name
            ' and width -1. The first ten blocks compare without trimming.
            .ColumnName = IIf(Trim(entprefName) <> Nothing, entprefName, "ud_demo11")
            .ColumnWidth = IIf(Trim(entprefName) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "44,113"
            .ColumnAlias = ReportColumnSelect.SFudDemo11Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4130, False)
            .ColumnName = IIf(Trim(entprefName) <> Nothing, entprefName, "ud_demo12")
            .ColumnWidth = IIf(Trim(entprefName) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "44,114"
            .ColumnAlias = ReportColumnSelect.SFudDemo12Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4131, False)
            .ColumnName = IIf(Trim(entprefName) <> Nothing, entprefName, "ud_demo13")
            .ColumnWidth = IIf(Trim(entprefName) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "44,115"
            .ColumnAlias = ReportColumnSelect.SFudDemo13Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            entprefName = gcODBC.GetEnterprisePref(4132, False)
            .ColumnName = IIf(Trim(entprefName) <> Nothing, entprefName, "ud_demo14")
            .ColumnWidth = IIf(Trim(entprefName) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "44,116"
            .ColumnAlias = ReportColumnSelect.SFudDemo14Column
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            ' The anesthesia columns share the identifier 57. Only Tot Tm changes its filter, to
            ' SFRVUNum; the other four keep the checkbox default.
            .SQLStatement = "57"
            .ColumnAlias = ReportColumnSelect.SFAnesBaseUnitColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .SQLStatement = "57"
            .ColumnAlias = ReportColumnSelect.SFAnesBegginingTimeColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .SQLStatement = "57"
            .ColumnAlias = ReportColumnSelect.SFAnesEndingTimeColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .FilterType = ReportColumnFilter.SFRVUNum
            .SQLStatement = "57"
            .ColumnAlias = ReportColumnSelect.SFAnesTotalTimeColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Anesthesia Alt Code"
            .ColumnWidth = 0
            .FilterColumn = "aneth_alt_code"
            .SQLStatement = "57"
            .ColumnAlias = ReportColumnSelect.SFAnesAltCodeColumnName
        End With

        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "SF Desc"
            .ColumnWidth = 0
            .FilterColumn = "sliding_fee_sched_dtl_desc"
            ' The sliding-fee columns split across two identifiers. SF Desc, Hist Fm Sz, Hist Fm
            ' Inc and Disc% use 87, while Fm Sz, Fm Inc and Ref use 105.
            .SQLStatement = "87"
            .ColumnAlias = ReportColumnSelect.SFSlidingFeeColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Hist Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_size_nbr"
            .ColumnAlias = ReportColumnSelect.SFHistFamilSizeColumnName
            .ColumnAlign = ReportColumnAlign.SFRight
            .SQLStatement = "87"
            .FilterType = ReportColumnFilter.SFNumeric
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Hist Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "hist_family_income"
            .ColumnAlias = ReportColumnSelect.SFHistFamilIncomeColumnName
            .ColumnAlign = ReportColumnAlign.SFRight
            ' Family income values use the SFMoney format with a financial-amount filter, while
            ' family sizes are right-aligned numeric filters.
            .FormatCol = ColumnFormat.SFMoney
            .SQLStatement = "87"
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Fm Sz"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .ColumnAlias = ReportColumnSelect.SFfamSizeColumnName
            .ColumnAlign = ReportColumnAlign.SFRight
            .SQLStatement = "105"
            .FilterType = ReportColumnFilter.SFNumeric
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Fm Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_income"
            .ColumnAlias = ReportColumnSelect.SFFamiliIncomeColumnName
            .ColumnAlign = ReportColumnAlign.SFRight
            .FormatCol = ColumnFormat.SFMoney
            .SQLStatement = "105"
            .FilterType = ReportColumnFilter.SFFinancialAmount
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refused_to_report_ind"
            .ColumnAlias = ReportColumnSelect.SFSFQSSRefusedColumnName
            ' Ref is centred and filters as a checkbox but sets no FormatCol.
            .ColumnAlign = ReportColumnAlign.SFCenter
            .SQLStatement = "105"
            .FilterType = ReportColumnFilter.SFCheckBox
        End With

        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Disc%"
            .ColumnWidth = 0
            .FilterColumn = "percentage_discount"
            .ColumnAlias = ReportColumnSelect.SFdiscPctColumnName
            .ColumnAlign = ReportColumnAlign.SFRight
            .SQLStatement = "87"
            .FilterType = ReportColumnFilter.SFRVUNum
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' Each treating-provider caption comes from its own practice preference, trimmed
            ' before the test as in ud_demo11 to 14. A blank setting falls back to "Pat Prov1" and
            ' so on with width -1, and a named setting gets width 0.
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_1, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov1")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = ReportColumnSelect.SFPatProvName1ColumnName
            ' The twelve treating-provider columns carry one identifier each, 66 through 77,
            ' matching the provider number plus 65.
            .SQLStatement = "66"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_2, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov2")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = ReportColumnSelect.SFPatProvName2ColumnName
            .SQLStatement = "67"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_3, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov3")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = ReportColumnSelect.SFPatProvName3ColumnName
            .SQLStatement = "68"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_4, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov4")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = ReportColumnSelect.SFPatProvName4ColumnName
            .SQLStatement = "69"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_5, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov5")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = ReportColumnSelect.SFPatProvName5ColumnName
            .SQLStatement = "70"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_6, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov6")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = ReportColumnSelect.SFPatProvName6ColumnName
            .SQLStatement = "71"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_7, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov7")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = ReportColumnSelect.SFPatProvName7ColumnName
            .SQLStatement = "72"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_8, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov8")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = ReportColumnSelect.SFPatProvName8ColumnName
            .SQLStatement = "73"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_9, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov9")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = ReportColumnSelect.SFPatProvName9ColumnName
            .SQLStatement = "74"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_10, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov10")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = ReportColumnSelect.SFPatProvName10ColumnName
            .SQLStatement = "75"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_11, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov11")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = ReportColumnSelect.SFPatProvName11ColumnName
            .SQLStatement = "76"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            sLabel = gcODBC.GetPracticePref(PreferenceKeyID.Provider_Treating_Provider_12, False)
            .ColumnName = IIf(Trim(sLabel) <> Nothing, sLabel, "Pat Prov12")
            .ColumnWidth = IIf(Trim(sLabel) <> Nothing, 0, -1)

            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = ReportColumnSelect.SFPatProvName12ColumnName
            .SQLStatement = "77"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The marketing columns differ in their lists. Plan name has none but filters as text,
            ' plan type uses 79, the description column uses "80,81,82", and the comments column
            ' has none.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = ReportColumnSelect.SF_MarketingPlanNameColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "79"
            .ColumnAlias = ReportColumnSelect.SF_MarketingPlanTypeColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "80,81,82"
            .ColumnAlias = ReportColumnSelect.SF_MarketingDescriptionColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .ColumnAlias = ReportColumnSelect.SF_MarketingCommentsColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            .ColumnAlias = ReportColumnSelect.SF_Diagnisis1RiskAdjColumnName
            .FormatCol = ColumnFormat.SFCheckbox
            ' The four diagnosis risk indicators show as checkboxes and reuse the identifiers 83
            ' to 86 from the Diag Type columns, in the same position order.
            .SQLStatement = "83"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = ReportColumnSelect.SF_Diagnisis2RiskAdjColumnName
            .FormatCol = ColumnFormat.SFCheckbox
            .SQLStatement = "84"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = ReportColumnSelect.SF_Diagnisis3RiskAdjColumnName
            .FormatCol = ColumnFormat.SFCheckbox
            .SQLStatement = "85"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = ReportColumnSelect.SF_Diagnisis4RiskAdjColumnName
            .FormatCol = ColumnFormat.SFCheckbox
            .SQLStatement = "86"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' The create and modify timestamps use date-time display and filtering on f.-prefixed
            ' fields. The matching Created By and Modified By columns read names through the um
            ' and um2 aliases respectively.
            .FilterColumn = "f.create_timestamp"
            .FormatCol = ColumnFormat.SFDateTime
            .ColumnAlias = ReportColumnSelect.SFCreateDateColumnName
            .FilterType = ReportColumnFilter.SFDateTime
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' Created By and Modified By follow the same reversed name-part order as Insured Name.
            ' Only Created By sets a text filter; Modified By keeps the checkbox default.
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = ColumnFormat.SFPatientName
            .ColumnAlias = ReportColumnSelect.SFCreatedByColumnName
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = ColumnFormat.SFDateTime
            .ColumnAlias = ReportColumnSelect.SFModifiedDateColumnName
            .FilterType = ReportColumnFilter.SFDateTime
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = ColumnFormat.SFPatientName
            .ColumnAlias = ReportColumnSelect.SFModifiedByColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prac ID"
            ' Prac ID is hidden with width -1 and carries a plain ColumnType of 1 instead of a
            ' named constant.
            .ColumnWidth = -1
            .FilterColumn = "f.practice_id"
            .ColumnType = 1
            .ColumnAlias = ReportColumnSelect.SFPracticeIDColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            ' Source Type and Source ID (Hidden) are both width -1 numeric columns. Source ID is
            ' the only column in the list that sets DrillColumn.
            .ColumnType = ReportColumnType.SFNumber
            .ColumnAlias = ReportColumnSelect.SFTempSourceTypeColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Source ID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = ReportColumnType.SFNumeric
            .FilterColumn = "source_id"
            .DrillColumn = 1
            .ColumnAlias = ReportColumnSelect.SFTempSourceIDColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            ' PersonID is hidden with width -1 and sets a ColumnType one above SFNumeric.
            .ColumnType = ReportColumnType.SFNumeric + 1
            .ColumnAlias = ReportColumnSelect.SFPersonIDColumnName
            .FilterColumn = "person_id"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins1_name"
            .ColumnAlias = ReportColumnSelect.SFPrimaryPayerName
            ' The primary, secondary and tertiary payer groups are built the same way and differ
            ' only in the ins1/ins2/ins3 field prefix and their identifiers 90, 91 and 92. Each
            ' group has the same column order: name, address, city, state, zip, contact, phone,
            ' fax and contracted indicator.
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' Space(1) inserts a single blank, so the caption reads "Prim Payer Addr 1". The other
            ' payer captions are built the same way from their group prefix.
            .ColumnName = "Prim Payer" + Space(1) + "Addr 1"
            .ColumnWidth = 0
            ' The payer address column filters on two fields, address1 and address2, and formats
            ' them through SFCityStateZip.
            .FilterColumn = "ins1_address1, ins1_address2"
            .FormatCol = ColumnFormat.SFCityStateZip
            .ColumnAlias = ReportColumnSelect.SFprimaryAddrLine1ColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer" + Space(1) + "City"
            .ColumnWidth = 0
            .FilterColumn = "ins1_city"
            .ColumnAlias = ReportColumnSelect.SFprimaryCityColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer" + Space(1) + "State"
            .ColumnWidth = 0
            .FilterColumn = "ins1_state"
            .ColumnAlias = ReportColumnSelect.SFprimaryStateColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer" + Space(1) + "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins1_zip"
            .FormatCol = ColumnFormat.SFZipCodecountry
            .ColumnAlias = ReportColumnSelect.SFprimaryZipColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer" + Space(1) + "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact"
            .ColumnAlias = ReportColumnSelect.SFprimaryContColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer" + Space(1) + "Cont Phone"
            .ColumnWidth = 0
            ' Phone and extension are passed together as one two-field FilterColumn and formatted
            ' by PhoneNumberExtNumber. Fax is a single field with SFPhoneNumber.
            .FilterColumn = "ins1_contact_phone , ins1_contact_ext"
            .FormatCol = ColumnFormat.PhoneNumberExtNumber
            .ColumnAlias = ReportColumnSelect.sfprimaryPhoneColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Payer" + Space(1) + "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact_fax"
            .FormatCol = ColumnFormat.SFPhoneNumber
            .ColumnAlias = ReportColumnSelect.SFprimaryFaxColumnName
            .SQLStatement = "90"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = ReportColumnSelect.SFcreditCardInactiveContracted
            .ColumnAlign = ColumnAlign.SFCenter
            .FormatCol = ColumnFormat.SFCheckbox
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins2_name"
            .ColumnAlias = ReportColumnSelect.SFSecPayerNameColumn
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins2_address1, ins2_address2"
            .FormatCol = ColumnFormat.SFCityStateZip
            .ColumnAlias = ReportColumnSelect.SFSecAddrLine1ColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "City"
            .ColumnWidth = 0
            .FilterColumn = "ins2_city"
            .ColumnAlias = ReportColumnSelect.SFSecCityColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "State"
            .ColumnWidth = 0
            .FilterColumn = "ins2_state"
            .ColumnAlias = ReportColumnSelect.SFSecStateColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins2_zip"
            .FormatCol = ColumnFormat.SFZipCodecountry
            .ColumnAlias = ReportColumnSelect.SFSecZipColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact"
            .ColumnAlias = ReportColumnSelect.SFSecContColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact_phone , ins2_contact_ext"
            .FormatCol = ColumnFormat.PhoneNumberExtNumber
            .ColumnAlias = ReportColumnSelect.SFSecPhoneColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Payer" + Space(1) + "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact_fax"
            .FormatCol = ColumnFormat.SFPhoneNumber
            .ColumnAlias = ReportColumnSelect.SFSecFaxColumnName
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "sec_payer_ind"
            .ColumnAlias = ReportColumnSelect.SFcreditCardInactiveContractedSec
            .ColumnAlign = ColumnAlign.SFCenter
            .FormatCol = ColumnFormat.SFCheckbox
            .SQLStatement = "91"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins3_name"
            .ColumnAlias = ReportColumnSelect.SFTerPayerNameColumn
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins3_address1, ins3_address2"
            .FormatCol = ColumnFormat.SFCityStateZip
            .ColumnAlias = ReportColumnSelect.SFTerAddrLine1ColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "City"
            .ColumnWidth = 0
            .FilterColumn = "ins3_city"
            .ColumnAlias = ReportColumnSelect.SFTerCityColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "State"
            .ColumnWidth = 0
            .FilterColumn = "ins3_state"
            .ColumnAlias = ReportColumnSelect.SFTerStateColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins3_zip"
            .FormatCol = ColumnFormat.SFZipCodecountry
            .ColumnAlias = ReportColumnSelect.SFTerZipColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact"
            .ColumnAlias = ReportColumnSelect.SFTerContColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact_phone , ins3_contact_ext"
            .FormatCol = ColumnFormat.PhoneNumberExtNumber
            .ColumnAlias = ReportColumnSelect.SFTerPhoneColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Payer" + Space(1) + "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact_fax"
            .FormatCol = ColumnFormat.SFPhoneNumber
            .ColumnAlias = ReportColumnSelect.SFTerFaxColumnName
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Tert Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "ter_payer_ind"
            .ColumnAlias = ReportColumnSelect.SFcreditCardInactiveContractedTer
            .ColumnAlign = ColumnAlign.SFCenter
            .FormatCol = ColumnFormat.SFCheckbox
            .SQLStatement = "92"
        End With
        LastCol = LastCol + 1
        ''''' BEGIN UDS '''''
        With gacColumns(LastCol)
            ' Each UDS column reads the UDS-version enterprise preference and uses it directly as
            ' the IIf condition, so the returned value must convert to Boolean. When true, the
            ' column gets a readable caption and width 0; otherwise it gets the raw field name and
            ' width -1. The preference is read twice per column.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "93"
            .ColumnAlias = ReportColumnSelect.SFPatientHomelessStatus
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "94"
            .ColumnAlias = ReportColumnSelect.SFPatientMigrantWorker
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "95"
            .ColumnAlias = ReportColumnSelect.SFPatientLanguageBarrier
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "96"
            .ColumnAlias = ReportColumnSelect.SFPatientPrimaryMedicalCoverage
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "97"
            .ColumnAlias = ReportColumnSelect.SFpsRaceDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "98"
            .ColumnAlias = ReportColumnSelect.SFpsEthnicityDescColumnName
        End With
        LastCol = LastCol + 1
        '///UDS Start
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "99"
            .ColumnAlias = ReportColumnSelect.SfpsUDSTribalAffiliationStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "100"
            .ColumnAlias = ReportColumnSelect.SfpsUDSBloodQuantumStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "101"
            .ColumnAlias = ReportColumnSelect.SfpsUDSSchoolHealthCenterStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "102"
            .ColumnAlias = ReportColumnSelect.SfpsUDSPublicUnderservedStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "103"
            .ColumnAlias = ReportColumnSelect.SfpsUDSVeteranStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "106"
            .ColumnAlias = ReportColumnSelect.SfpsUDSDescendancyStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "107"
            .ColumnAlias = ReportColumnSelect.SfpsUDSIHSEligibilityStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "108"
            .ColumnAlias = ReportColumnSelect.SfpsUDSTribalClassBeneficiaryStatusDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' Community Code is the only column in the UDS run with a fixed caption and width 0,
            ' independent of the UDS-version preference.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = ReportColumnAlign.SFLeft
            .FilterColumn = "community_code_desc"
            .SQLStatement = "109"
            .ColumnAlias = ReportColumnSelect.SfpsUDSCommunityDescColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The consent columns follow the UDS preference rule but set no SQLStatement. The date
            ' variant uses both date formatting and a date filter.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = ColumnFormat.SFCheckbox
            .ColumnAlias = ReportColumnSelect.SfpsUDSConsentToTreatColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = ColumnFormat.SFDate
            .FilterType = ReportColumnFilter.SFDate
            .ColumnAlias = ReportColumnSelect.SfpsUDSConsenToTreatDateColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = ReportColumnAlign.SFLeft
            ' Enc Homeless Status combines the encounter identifier 15 with its own identifier
            ' 110. The other UDS columns each carry a single identifier.
            .SQLStatement = "15,110"
            .ColumnAlias = ReportColumnSelect.SfpsudsEncHomelessStatusColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Prac_UDS_Version, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = ReportColumnAlign.SFLeft
            .SQLStatement = "111"
            .ColumnAlias = ReportColumnSelect.SfPsudsprimdentprovColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ent BG Nbr"
            ' The enterprise batch number and date columns get visible starting widths of 36 and
            ' 58. They set no SQLStatement and no FilterType, so both keep the checkbox filter.
            .ColumnWidth = 36
            .FilterColumn = "ent_batch_nbr"
            .ColumnAlias = ReportColumnSelect.SfpsEntBGNumberColumnName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ent BG Date"
            .ColumnWidth = 58
            .FilterColumn = "ent_batch_date"
            .FormatCol = ColumnFormat.SFDate
            .ColumnAlias = ReportColumnSelect.SfpsEntBGDateColumnName
        End With
        '///SIM Start 
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' Each SIM rate pair has a left-aligned rate column and a right-aligned amount column
            ' formatted with SFFinAmt6Dec and a financial-amount filter. This pattern repeats for
            ' the primary, secondary and tertiary encounters.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlign.SFLeft
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = ReportColumnSelect.SfpsPrimRateSimCName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = ColumnFormat.SFFinAmt6Dec
            .ColumnAlign = ColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SfpsPrimRateSimAName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = ColumnAlign.SFLeft
            .ColumnAlias = ReportColumnSelect.SfpsSecRateSimCName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = ColumnFormat.SFFinAmt6Dec
            .ColumnAlign = ColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SfpsSecRateSimAName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = ColumnAlign.SFLeft
            .ColumnAlias = ReportColumnSelect.SfpsTerRateSimCName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = ReportTotalType.SFSumValue
            .FilterType = ReportColumnFilter.SFFinancialAmount
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = ColumnFormat.SFFinAmt6Dec
            .ColumnAlign = ColumnAlign.SFRight
            .ColumnAlias = ReportColumnSelect.SfpsTerRateSimAName
        End With
        ''   Generic Ent PRef
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The caption is taken straight from the batch-category enterprise preference with no
            ' fallback text, unlike the ud_demo and UDS columns, so the column's caption is
            ' whatever that preference returns.
            .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Trans_BatchCategory, False)
            .ColumnWidth = 0
            .FilterColumn = "trans_batch_category"
            .ColumnAlign = ColumnAlign.SFLeft
            .ColumnAlias = ReportColumnSelect.sfSimTransBatchCategoryHiddenName
        End With
        LastCol = LastCol + 1
        With gacColumns(LastCol)
            ' The hidden location-id column uses width -1 and the dedicated SFLocationID column
            ' type. Although it is hidden, it switches to a text filter.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = ReportColumnType.SFLocationID
            .FilterColumn = "location_id"
            .ColumnAlias = ReportColumnSelect.SFLocationID
            .FilterType = ReportColumnFilter.SFText
        End With
        LastCol = LastCol + 1
        ''''' END UDS '''''
    End Sub

#End Region

End Module
