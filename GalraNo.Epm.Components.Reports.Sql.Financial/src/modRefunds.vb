' Builds the column catalogue for a refunds report by filling the module-level gacColumns array,
' one MITAREXReportColumns object per selectable column. NGSetupRefunds2 first discards any
' earlier array, sizes it to 258 slots past index 0 and gives each slot a fresh object with a
' free-text filter. It then walks a running index through 258 With blocks, setting each column's
' header, width, filter field, SQL source codes, alias, format and total flags in display order.
' Practice and enterprise preferences, plus RVU labels from MITAREXFinancialRpts, are read during
' the walk and decide some headers, widths and filter types.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.App

Partial Module modRefunds

#Region " Setup Routines "

    '*****************************************************************************
    'Procedure:    NGSetupRefunds2()
    'Purpose:      Sets up the column definitions of the refunds report.
    'Notes:        Setup code
    '*****************************************************************************
    Private Sub NGSetupRefunds2()

        ' Running slot index into gacColumns. Each With block writes slot i and is followed by one
        ' increment, so a column's array position comes only from the order of the blocks.
        ' Inserting a block in the middle shifts every later column up by one slot.
        Dim i          As Integer
        ' Loop counter used only by the initialisation pass, which must finish before the With
        ' blocks run so that every slot they touch already holds an object.
        Dim iCntr      As Integer
        ' Created only to fetch the RVU header labels on the next line. No other member of it is
        ' used in this routine.
        Dim oFinRpt As New MITAREXFinancialRpts
        ' Scratch holder for a practice preference. Each patient-provider block assigns it
        ' immediately before testing it, so no value leaks from one column to the next.
        Dim sPracticePref As String
        ' Only indexes 1 through 8 of this array are read, one per RVU pair, and index 0 is never
        ' used. The array must therefore reach at least index 8, or the first RVU block that goes
        ' past its end raises IndexOutOfRangeException.
        Dim stSIMRVULiterals() As String = oFinRpt.GetSIMPracticeRVULabels
        ' Scratch holder for an enterprise preference, shared by the fourteen user-defined
        ' demographic blocks. Each block reloads it before its IIf tests, so the order of
        ' assignment then test inside a block must be kept.
        Dim sEnterprisePref As String

        ' Drops any catalogue left from an earlier call, so every call rebuilds all column objects
        ' from scratch instead of patching old ones.
        gacColumns = Nothing
        ' Gives indexes 0 to 258. The With blocks fill exactly 1 through 258, so adding a column
        ' without raising this bound makes the last block's slot lookup throw
        ' IndexOutOfRangeException.
        ReDim gacColumns(258)

        'Setup the filter criteria for the columns if it is applicable
        For iCntr = 1 To UBound(gacColumns)
            ' Index 0 is skipped by this loop and stays Nothing, so the catalogue is one-based.
            ' Anything iterating gacColumns must start at 1.
            gacColumns(iCntr) = New MITAREXReportColumns
            ' A baseline filter type for every slot. Blocks that never assign FilterType keep
            ' FreeText, and the conditional blocks for case status and outsource agency rely on
            ' this default when their preference test is true.
            gacColumns(iCntr).FilterType = NGBuilderFilterTypes.FreeText
        Next iCntr

        '
        'Step: setup column settings 
        '
        i = 1
        ' First and highest-level column: sort key 1, grouped and page-breaking. The five sort
        ' keys set in this routine run 1 to 5 across Prac Name, Loc Name, Post Date, Bt Dt and Bt
        ' Nbr. Only the first three of these are group-by columns, and only Prac Name and Loc Name
        ' page-break. ColumnType 4 here and 5 on Loc Name are values no other column in this
        ' routine uses.
        With gacColumns(i) : .ColumnName = "Prac Name" : .ColumnWidth = 0 : .ColumnGroupBy = True : .FilterColumn = "practice_name" : .SortOrder = 1
            .ColumnType = 4 : .PageBreak = True : .ColumnAlias = PROC_COL_ALIAS.PRAC_NAME : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' Carries no sort, group or ColumnType setting. Its single SQL source code is given as a
        ' string, the same form every other column uses apart from the payer columns further down.
        With gacColumns(i) : .ColumnName = "Sect Name" : .ColumnWidth = 0 : .FilterColumn = "section_name" : .ColumnAlias = PROC_COL_ALIAS.SECT_NAME
            .SQLStatement = "118" : End With
        i = i + 1

        ' Second sort and group level, with a page break. Rows whose location name is blank show
        ' the EmptyText placeholder. Its SQL code 58 also leads the two location subgroup columns
        ' that follow, so those three columns share that source.
        With gacColumns(i) : .ColumnName = "Loc Name" : .ColumnWidth = 0 : .ColumnGroupBy = True : .FilterColumn = "location_name" : .SortOrder = 2
            .ColumnType = 5 : .PageBreak = True : .EmptyText = "<Unknown>" : .SQLStatement = "58" : .ColumnAlias = PROC_COL_ALIAS.LOC_NAME : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' The header is fetched from MMGetLocationSubGrp1Name when the catalogue is built, not
        ' when the report runs. A label changed later shows up only after this routine runs again.
        ' The SQL list adds 60 to the location code 58.
        With gacColumns(i) : .ColumnName = MMGetLocationSubGrp1Name() : .ColumnWidth = 0 : .FilterColumn = "location_subgrouping1_desc" : .SQLStatement = "58,60" : .ColumnAlias = PROC_COL_ALIAS.LOC_SUB_GRP1_NAME : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = MMGetLocationSubGrp2Name() : .ColumnWidth = 0 : .FilterColumn = "location_subgrouping2_desc" : .SQLStatement = "58,63" : .ColumnAlias = PROC_COL_ALIAS.LOC_SUB_GRP2_NAME : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' Third sort and group level but no page break, so several post dates can share a page
        ' inside one location. The filter type here is Text, not Date as on the processing-date
        ' columns below.
        With gacColumns(i) : .ColumnName = "Post Date" : .ColumnWidth = 58 : .ColumnGroupBy = True : .FilterColumn = "post_date" : .SortOrder = 3
            .EmptyText = "<Unposted>" : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_POST_DATE : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' FormatCol 13 is shared by most plain date columns in this routine. Keep a new date
        ' column consistent with these siblings.
        With gacColumns(i) : .ColumnName = "Proc Dt" : .ColumnWidth = 0 : .FilterColumn = "closing_date" : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_PROC_DATE : .FilterType = NGBuilderFilterTypes.Date : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Ovr Proc Dt" : .ColumnWidth = 0 : .FilterType = NGBuilderFilterTypes.Date : .FilterColumn = "override_closing_date" : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_PROC_DATE_OVERRIDE : End With
        i = i + 1

        ' Sort key 4, followed by Bt Nbr as key 5. A new sort column should take the next free
        ' number, 6, or renumber these five together.
        With gacColumns(i) : .ColumnName = "Bt Dt" : .ColumnWidth = 58 : .FilterColumn = "batch_date" : .SortOrder = 4 : .FilterType = NGBuilderFilterTypes.Date : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_BT_DATE : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Bt Nbr" : .ColumnWidth = 33 : .ColumnAlign = 2 : .FilterColumn = "batch_nbr" : .SortOrder = 5 : .ColumnAlias = PROC_COL_ALIAS.ENT_BT_NUM : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Bt Desc" : .ColumnWidth = 0 : .FilterColumn = "batch_description" : .ColumnAlias = PROC_COL_ALIAS.ENT_BATCH_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Track Desc" : .ColumnWidth = 93 : .FilterColumn = "tracking_desc_40" : .ColumnAlias = PROC_COL_ALIAS.ENT_TRACK_DESC : End With
        i = i + 1

        ' FormatCol 53 appears on this column only.
        With gacColumns(i) : .ColumnName = "Tran Notes" : .ColumnWidth = 0 : .FilterColumn = "transaction_notes" : .ColumnAlias = PROC_COL_ALIAS.ENT_TRAN_NOTES : .FormatCol = 53 : End With
        i = i + 1

        ' E/I/A/B and Dtl E/I/A/B both filter numerically and print through a run of twelve digit
        ' placeholders. The first lists five SQL codes and the second only 15, the code that also
        ' starts many encounter-level lists below.
        With gacColumns(i) : .ColumnName = "E/I/A/B" : .ColumnWidth = 36 : .ColumnAlign = 2 : .FilterColumn = "source_nbr" : .SQLStatement = "15,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_SOURCE_NBR : .FilterType = NGBuilderFilterTypes.Numeric : .ColumnFormat = "############" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Dtl E/I/A/B" : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "enc_nbr" : .SQLStatement = "15" : .ColumnAlias = PROC_COL_ALIAS.ENT_ENC_NBR : .FilterType = NGBuilderFilterTypes.Numeric : .ColumnFormat = "############" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Src Type" : .ColumnWidth = 0 : .FilterColumn = "source_type_desc" : .SQLStatement = "31" : .ColumnAlias = PROC_COL_ALIAS.ENT_SRC_TYPE : End With
        i = i + 1

        ' The filter field carries the f. qualifier, as do the person number and address columns
        ' below. The list 12,26,27,28,29 is repeated on Name and on every address column except
        ' County, which adds 64.
        With gacColumns(i) : .ColumnName = "Name" : .ColumnWidth = 106 : .FilterColumn = "f.name" : .SQLStatement = "12,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_NAME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Per Nbr" : .ColumnWidth = 0 : .FilterColumn = "f.person_nbr" : .FormatCol = 9 : .ColumnAlias = PROC_COL_ALIAS.ENT_PER_NBR : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Addr 1" : .ColumnWidth = 0 : .FilterColumn = "f.address_line_1" : .FilterType = NGBuilderFilterTypes.FreeText : .SQLStatement = "12,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_ADDR1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Addr 2" : .ColumnWidth = 0 : .FilterColumn = "f.address_line_2" : .FilterType = NGBuilderFilterTypes.FreeText : .SQLStatement = "12,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_ADDR2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "City" : .ColumnWidth = 0 : .FilterColumn = "f.city" : .FilterType = NGBuilderFilterTypes.FreeText : .SQLStatement = "12,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_CITY : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "State" : .ColumnWidth = 0 : .FilterColumn = "f.state" : .FilterType = NGBuilderFilterTypes.FreeText : .SQLStatement = "12,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_STATE : End With
        i = i + 1

        ' FilterColumn names two fields, zip then country id, with FormatCol 75. The refund zip
        ' column further down uses the same pair shape and the same FormatCol.
        With gacColumns(i) : .ColumnName = "Zip" : .ColumnWidth = 0 : .FilterColumn = "f.zip, f.country_id" : .FilterType = NGBuilderFilterTypes.FreeText : .FormatCol = 75 : .SQLStatement = "12,26,27,28,29" : .ColumnAlias = PROC_COL_ALIAS.ENT_ZIP : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "County" : .ColumnWidth = 0 : .FilterColumn = "f.county_desc" : .FilterType = NGBuilderFilterTypes.FreeText : .SQLStatement = "12,26,27,28,29,64" : .ColumnAlias = PROC_COL_ALIAS.ENT_ADDR_COUNTY : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Gender Desc" : .ColumnWidth = 0 : .FilterColumn = "sex_desc" : .FilterType = NGBuilderFilterTypes.FreeText : .SQLStatement = "12,26,41" : .ColumnAlias = PROC_COL_ALIAS.ENT_SEX : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Birth Dt" : .ColumnWidth = 0 : .FilterColumn = "date_of_birth" : .FormatCol = 13 : .SQLStatement = "12,26" : .ColumnAlias = PROC_COL_ALIAS.ENT_DOB : .FilterType = NGBuilderFilterTypes.Date : End With
        i = i + 1

        ' Formatted age with FormatCol 24 and a Text filter. The four age columns that follow use
        ' numeric fields, a Numeric filter and ColumnAlign 2, and set no SQLStatement.
        With gacColumns(i) : .ColumnName = "Pat Age" : .ColumnWidth = 0 : .FilterColumn = "patient_age" : .FormatCol = 24 : .SQLStatement = "12,26" : .ColumnAlias = PROC_COL_ALIAS.ENT_AGE : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Pat Age in Years" : .ColumnWidth = 0 : .FilterColumn = "patient_age_unformatted" : .FilterType = NGBuilderFilterTypes.Numeric : .ColumnAlign = 2 : .ColumnAlias = PROC_COL_ALIAS.PAT_AGE_YEAR : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Pat Age in Months" : .ColumnWidth = 0 : .FilterColumn = "patient_age_in_months" : .FilterType = NGBuilderFilterTypes.Numeric : .ColumnAlign = 2 : .ColumnAlias = PROC_COL_ALIAS.PAT_AGE_MONTH : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Pat Age in Years (DOS)" : .ColumnWidth = 0 : .FilterColumn = "patient_age_dos_unformatted" : .FilterType = NGBuilderFilterTypes.Numeric : .ColumnAlign = 2 : .ColumnAlias = PROC_COL_ALIAS.PAT_AGE_YEAR_ON_DOS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Pat Age in Months (DOS)" : .ColumnWidth = 0 : .FilterColumn = "patient_age_in_months_on_dos" : .FilterType = NGBuilderFilterTypes.Numeric : .ColumnAlign = 2 : .ColumnAlias = PROC_COL_ALIAS.PAT_AGE_MONTH_ON_DOS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Md Rc" : .ColumnWidth = 0 : .FilterColumn = "med_rec_nbr" : .FormatCol = 87 : .SQLStatement = "12" : .ColumnAlias = PROC_COL_ALIAS.ENT_MED : End With
        i = i + 1

        ' FilterColumn lists the insured name parts last, first, middle, while SQLColumn lists
        ' them first, middle, last. Rendering, Additional provider, Created By and Modified By
        ' repeat this two-order pattern with FormatCol 16. Keep both properties when adding a name
        ' column of this kind.
        With gacColumns(i) : .ColumnName = "Insured Name" : .ColumnWidth = 106 : .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name" : .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name" : .FormatCol = 16 : .SQLStatement = "13" : .ColumnAlias = PROC_COL_ALIAS.ENT_INS_NAME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Pat Type" : .ColumnWidth = 0 : .FilterColumn = "patient_type_desc" : .SQLStatement = "15,59" : .ColumnAlias = PROC_COL_ALIAS.ENT_PATIENT_TYPE : End With
        i = i + 1

        ' The four case columns share SQL list 15,87, and Case Emp adds 88. This block spans
        ' several physical lines so that a preference test can sit between its property
        ' assignments.
        With gacColumns(i) : .ColumnName = "Case Nbr" : .ColumnWidth = 0 : .FilterColumn = "case_num" : .SQLStatement = "15,87"
            ' CBool on the PRAC_GALRANO preference picks a Numeric filter when true and a Text
            ' filter when false. Text that CBool cannot read raises InvalidCastException here.
            If CBool(gcODBC.GetPracticePref(PreferenceKeyID.PRAC_GALRANO, False)) Then
                .FilterType = NGBuilderFilterTypes.Numeric
            Else
                .FilterType = NGBuilderFilterTypes.Text
            End If
            .ColumnAlign = 2 : .ColumnAlias = PROC_COL_ALIAS.ENC_CASE_NBR : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Case Desc" : .ColumnWidth = 0 : .FilterColumn = "case_desc" : .SQLStatement = "15,87" : .ColumnAlias = PROC_COL_ALIAS.ENC_CASE_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Case Sts" : .ColumnWidth = 0 : .FilterColumn = "case_sts" : .SQLStatement = "15,87"
            ' Sets Text only when the preference is false. When it is true the column keeps the
            ' FreeText filter from the initialisation loop, unlike Case Nbr above, which switches
            ' to Numeric. With the preference true, Case Nbr filters numerically while Case Sts
            ' stays free text.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.PRAC_GALRANO, False)) Then
                .FilterType = NGBuilderFilterTypes.Text
            End If
            .ColumnAlias = PROC_COL_ALIAS.ENC_CASE_STATUS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Case Emp" : .ColumnWidth = 0 : .FilterColumn = "case_emp_name" : .SQLStatement = "15,87,88" : .ColumnAlias = PROC_COL_ALIAS.ENC_CASE_EMP : End With
        i = i + 1

        ' Billed, approved and allowed amounts use a Currency filter but set no subtotal or report
        ' total. Refund amount and the later money columns set both.
        With gacColumns(i) : .ColumnName = "Billed Amt" : .ColumnWidth = 66 : .ColumnAlign = 2 : .FilterColumn = "charge_amt" : .FilterType = NGBuilderFilterTypes.Currency : .ColumnAlias = PROC_COL_ALIAS.ENT_CHRG_AMT : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Aprv Amt" : .ColumnWidth = 66 : .ColumnAlign = 2 : .FilterColumn = "approved_amt" : .FilterType = NGBuilderFilterTypes.Currency : .ColumnAlias = PROC_COL_ALIAS.ENT_APP_AMT : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Alwd Amt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "allowed_amt" : .FilterType = NGBuilderFilterTypes.Currency : .ColumnAlias = PROC_COL_ALIAS.ENT_ALLOWED_AMT : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tran Dt" : .ColumnWidth = 58 : .FilterColumn = "tran_date" : .FormatCol = 39 : .ColumnAlias = PROC_COL_ALIAS.ENT_TRAN_DATE : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tran Cd" : .ColumnWidth = 93 : .FilterColumn = "tr.description" : .ColumnAlias = PROC_COL_ALIAS.ENT_TRAN_CODE : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Resp Nbr" : .ColumnWidth = 0 : .FilterColumn = "cc_vendor_nbr" : .ColumnAlias = PROC_COL_ALIAS.ENT_RESP_NBR : .SQLStatement = "110" : End With
        i = i + 1

        ' Money column with both a subtotal and a report total, each of type 1. Ded Amt, the three
        ' COB amounts, Pat Amt, Bad Debt, Self Less Bad Debt and the eight RVU total columns use
        ' the same four settings.
        With gacColumns(i) : .ColumnName = "Ref Amt" : .ColumnWidth = 66 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterType = NGBuilderFilterTypes.Currency : .FilterColumn = "ref_amt" : .ColumnAlias = PROC_COL_ALIAS.ENT_REF_AMT : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tran Status" : .ColumnWidth = 80 : .FilterColumn = "trans_status_desc" : .SQLStatement = "32" : .ColumnAlias = PROC_COL_ALIAS.ENT_TRANS_STATUS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Rsn Cds/Remarks" : .ColumnWidth = 106 : .FilterColumn = "reason_codes" : .ColumnAlias = PROC_COL_ALIAS.ENT_REASON : End With
        i = i + 1

        ' Adds the ColumnFormat "$#,##0.00;-$#,##0.00", which prints negatives with a leading
        ' minus before the dollar sign. The COB, patient, bad-debt and unit-price columns use the
        ' same format string.
        With gacColumns(i) : .ColumnName = "Ded Amt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterType = NGBuilderFilterTypes.Currency : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FilterColumn = "deductible_amt" : .ColumnAlias = PROC_COL_ALIAS.ENT_DED_AMT : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Source" : .ColumnWidth = 80 : .FilterColumn = "c.description" : .ColumnAlias = PROC_COL_ALIAS.ENT_SRC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Dt of Svc" : .ColumnWidth = 0 : .FilterColumn = "begin_date_of_service" : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_DOS : .FilterType = NGBuilderFilterTypes.Date : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "CPT4" : .ColumnWidth = 0 : .FilterColumn = "cpt4_code_id" : .ColumnAlias = PROC_COL_ALIAS.ENT_CPT4 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "CPT4 Desc" : .ColumnWidth = 0 : .FilterColumn = "cpt4_description" : .SQLStatement = "39" : .ColumnAlias = PROC_COL_ALIAS.ENT_CPT4_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Lib Name" : .ColumnWidth = 0 : .FilterColumn = "library_desc_50" : .SQLStatement = "40" : .ColumnAlias = PROC_COL_ALIAS.ENT_LIB_NAME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sv It" : .ColumnWidth = 0 : .FilterColumn = "service_item_id" : .ColumnAlias = PROC_COL_ALIAS.ENT_SVC_ITEM : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sv It Desc" : .ColumnWidth = 0 : .FilterColumn = "service_item_description" : .SQLStatement = "33" : .ColumnAlias = PROC_COL_ALIAS.ENT_SVC_ITEM_DESC : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' COB amounts 1 to 3 differ only in header, field and alias, and add FormatCol 59 to the
        ' currency format. The same FormatCol appears on most numeric money, count and RVU columns
        ' here.
        With gacColumns(i) : .ColumnName = "Cob1 Amt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "cob1_amt" : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FormatCol = 59 : .ColumnAlias = PROC_COL_ALIAS.ENT_COB1_AMT : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Cob2 Amt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "cob2_amt" : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FormatCol = 59 : .ColumnAlias = PROC_COL_ALIAS.ENT_COB2_AMT : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Cob3 Amt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "cob3_amt" : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FormatCol = 59 : .ColumnAlias = PROC_COL_ALIAS.ENT_COB3_AMT : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Pat Amt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "pat_amt" : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FormatCol = 59 : .ColumnAlias = PROC_COL_ALIAS.ENT_PAT_AMT : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        ' Bad Debt and Self Less Bad Debt are the only totalled money columns with their own SQL
        ' codes, 55 and 56. The other totalled amounts list none.
        With gacColumns(i) : .ColumnName = "Bad Debt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "baddebt_amt" : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FormatCol = 59 : .SQLStatement = "55" : .ColumnAlias = PROC_COL_ALIAS.ENT_BD_AMT : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Self Less Bad Debt" : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "self_less_baddebt_amt" : .FormatCol = 59
            .ColumnFormat = "$#,##0.00;-$#,##0.00" : .SQLStatement = "56" : .ColumnAlias = PROC_COL_ALIAS.ENT_SELF_PAY_BD : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Unit Price" : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "unit_price" : .ColumnFormat = "$#,##0.00;-$#,##0.00" : .FormatCol = 59 : .ColumnAlias = PROC_COL_ALIAS.ENT_UNIT_PRICE : .FilterType = NGBuilderFilterTypes.Currency : End With
        i = i + 1

        ' Uses the Count filter type and a format without a currency sign. The unit RVU and RVU
        ' total columns also filter as Count.
        With gacColumns(i) : .ColumnName = "Count" : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "quantity" : .ColumnFormat = "#,##0.00;-#,##0.00" : .FormatCol = 59 : .ColumnAlias = PROC_COL_ALIAS.ENT_UNITS : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        ' The label fallback uses IIf, which evaluates both arms. For a label "Work" at index 1
        ' the headers become "Work" and "Work Total". A blank label gives "RVU 1" and "RVU Total
        ' 1". Each unit column is untotalled, and its paired total column subtotals and
        ' report-totals. All sixteen RVU columns share SQL code 65.
        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(1) <> vbNullString, stSIMRVULiterals(1), "RVU 1") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu1" : .ColumnFormat = "##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU1 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(1) <> vbNullString, stSIMRVULiterals(1) & " Total", "RVU Total 1") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu1_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU1_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(2) <> vbNullString, stSIMRVULiterals(2), "RVU 2") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu2" : .ColumnFormat = "##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU2 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(2) <> vbNullString, stSIMRVULiterals(2) & " Total", "RVU Total 2") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu2_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU2_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(3) <> vbNullString, stSIMRVULiterals(3), "RVU 3") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu3" : .ColumnFormat = "##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU3 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(3) <> vbNullString, stSIMRVULiterals(3) & " Total", "RVU Total 3") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu3_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU3_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(4) <> vbNullString, stSIMRVULiterals(4), "RVU 4") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu4" : .ColumnFormat = "##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU4 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(4) <> vbNullString, stSIMRVULiterals(4) & " Total", "RVU Total 4") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu4_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .FormatCol = 59 : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU4_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        ' RVU 5 through 8 set no FormatCol, so they keep the value the constructor gives. Their
        ' unit columns use the "#.#0" pattern instead of "##0.00". Their total columns keep the
        ' same grouped format as totals 1 to 4.
        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(5) <> vbNullString, stSIMRVULiterals(5), "RVU 5") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu5" : .ColumnFormat = "#.#0" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU5 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(5) <> vbNullString, stSIMRVULiterals(5) & " Total", "RVU Total 5") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu5_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU5_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(6) <> vbNullString, stSIMRVULiterals(6), "RVU 6") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu6" : .ColumnFormat = "#.#0" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU6 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(6) <> vbNullString, stSIMRVULiterals(6) & " Total", "RVU Total 6") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu6_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU6_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(7) <> vbNullString, stSIMRVULiterals(7), "RVU 7") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu7" : .ColumnFormat = "#.#0" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU7 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(7) <> vbNullString, stSIMRVULiterals(7) & " Total", "RVU Total 7") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu7_total" : .ColumnFormat = "#,##0.00;-#,##0.00" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU7_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(8) <> vbNullString, stSIMRVULiterals(8), "RVU 8") : .ColumnWidth = 0 : .ColumnAlign = 2 : .FilterColumn = "rvu8" : .ColumnFormat = "#.#0" : .SQLStatement = "65" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU8 : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(stSIMRVULiterals(8) <> vbNullString, stSIMRVULiterals(8) & " Total", "RVU Total 8") : .ColumnWidth = 0 : .ColumnAlign = 2 : .SubTotal = True : .SubTotalType = 1 : .ReportTotal = True : .ReportTotalType = 1 : .FilterColumn = "rvu8_total" : .SQLStatement = "65" : .ColumnFormat = "#,##0.00;-#,##0.00" : .ColumnAlias = PROC_COL_ALIAS.ENT_RVU8_TOTAL : .FilterType = NGBuilderFilterTypes.Count : End With
        i = i + 1

        ' Diagnosis categories 1 to 4 take consecutive SQL codes 135 to 138 and filter as Text.
        With gacColumns(i) : .ColumnName = "Diag Cat 1" : .ColumnWidth = 0 : .FilterColumn = "diag_cat" : .SQLStatement = "135" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAGCAT1 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Cat 2" : .ColumnWidth = 0 : .FilterColumn = "diag_cat_2" : .SQLStatement = "136" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAGCAT2 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Cat 3" : .ColumnWidth = 0 : .FilterColumn = "diag_cat_3" : .SQLStatement = "137" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAGCAT3 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Cat 4" : .ColumnWidth = 0 : .FilterColumn = "diag_cat_4" : .SQLStatement = "138" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAGCAT4 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' The four diagnosis code columns and the four description columns that follow set no
        ' SQLStatement, unlike the category, subgroup and type columns around them.
        With gacColumns(i) : .ColumnName = "Diag 1" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_id" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag 2" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_id_2" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag 3" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_id_3" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag 4" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_id_4" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG4 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Desc 1" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_desc" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_DESC1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Desc 2" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_desc_2" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_DESC2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Desc 3" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_desc_3" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_DESC3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Desc 4" : .ColumnWidth = 0 : .FilterColumn = "icd9cm_code_desc_4" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_DESC4 : End With
        i = i + 1

        ' Columns run Sub1 then Sub2 for each diagnosis slot. Their SQL codes are not in column
        ' order: Sub1 for slots 1 to 4 uses 123 to 126, and Sub2 uses 127 to 130.
        With gacColumns(i) : .ColumnName = "Diag Sub1 Grp 1" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup1" : .SQLStatement = "123" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP1_1 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub2 Grp 1" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup2" : .SQLStatement = "127" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP2_1 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub1 Grp 2" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup1_2" : .SQLStatement = "124" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP1_2 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub2 Grp 2" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup2_2" : .SQLStatement = "128" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP2_2 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub1 Grp 3" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup1_3" : .SQLStatement = "125" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP1_3 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub2 Grp 3" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup2_3" : .SQLStatement = "129" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP2_3 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub1 Grp 4" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup1_4" : .SQLStatement = "126" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP1_4 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Sub2 Grp 4" : .ColumnWidth = 0 : .FilterColumn = "diagnosis_subgroup2_4" : .SQLStatement = "130" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_SUB_GROUP2_4 : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' Diagnosis types 1 to 4 use SQL codes 83 to 86. The four risk-indicator columns later
        ' reuse the same codes slot for slot.
        With gacColumns(i) : .ColumnName = "Diag Type 1" : .ColumnWidth = 0 : .FilterColumn = "icd_type" : .SQLStatement = "83" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAGTYPE1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Type 2" : .ColumnWidth = 0 : .FilterColumn = "icd_type_2" : .SQLStatement = "84" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_TYPE2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Type 3" : .ColumnWidth = 0 : .FilterColumn = "icd_type_3" : .SQLStatement = "85" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_TYPE3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag Type 4" : .ColumnWidth = 0 : .FilterColumn = "icd_type_4" : .SQLStatement = "86" : .ColumnAlias = PROC_COL_ALIAS.ENT_DIAG_TYPE4 : End With
        i = i + 1

        ' Sets ColumnTempTblType to HashTable, the only column in this routine that does. Modality
        ' and Component share the leading code 33 with it but do not set this property.
        With gacColumns(i) : .ColumnName = "Department" : .ColumnWidth = 0 : .FilterColumn = "department_desc" : .ColumnAlias = PROC_COL_ALIAS.ENT_DEPARTMENT : .ColumnTempTblType = TmpTblType.HashTable : .SQLStatement = "33,35" : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Modality" : .ColumnWidth = 0 : .FilterColumn = "modality_desc" : .SQLStatement = "33,36" : .ColumnAlias = PROC_COL_ALIAS.ENT_MODALITY : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Component" : .ColumnWidth = 0 : .FilterColumn = "component_desc" : .SQLStatement = "33,34" : .ColumnAlias = PROC_COL_ALIAS.ENT_COMPONENT1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Place Of Serv" : .ColumnWidth = 0 : .FilterColumn = "place_of_service_desc" : .SQLStatement = "37" : .ColumnAlias = PROC_COL_ALIAS.ENT_PLACE_OF_SVC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Rv Cd" : .ColumnWidth = 0 : .FilterColumn = "revenue_code" : .SQLStatement = "33" : .ColumnAlias = PROC_COL_ALIAS.ENT_REV_CD : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Aft Care" : .ColumnWidth = 0 : .FilterColumn = "aftercare_days" : .ColumnAlign = 2 : .SQLStatement = "33" : .ColumnAlias = PROC_COL_ALIAS.ENT_AFTER_CARE_DAYS : .FilterType = NGBuilderFilterTypes.Numeric : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Payer Name" : .ColumnWidth = 93 : .FilterColumn = "payer_name" : .SQLStatement = "23,25" : .ColumnAlias = PROC_COL_ALIAS.ENT_PAYER_NAME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Policy #" : .ColumnWidth = 0 : .FilterColumn = "policy_nbr" : .ColumnAlias = PROC_COL_ALIAS.ENT_POLICY_NBR : .SQLStatement = "115" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Fin Class" : .ColumnWidth = 80 : .FilterColumn = "financial_class_desc" : .SQLStatement = "14,25" : .ColumnAlias = PROC_COL_ALIAS.ENT_FIN_CLASS : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' A name column in the two-order form, with an EmptyText placeholder. Enc Rendering shows
        ' the same placeholder but reads a single pre-joined name field with SQL list 15,22.
        With gacColumns(i) : .ColumnName = "Rendering" : .ColumnWidth = 80 : .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name" : .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name" : .FormatCol = 16 : .EmptyText = "<No Rendering>" : .SQLStatement = "30" : .ColumnAlias = PROC_COL_ALIAS.ENT_ATT_PHY_NAME : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Enc Rendering" : .ColumnWidth = 0 : .FilterColumn = "enc_rendering_name" : .EmptyText = "<No Rendering>" : .SQLStatement = "15,22" : .ColumnAlias = PROC_COL_ALIAS.ENT_ENC_RENDER : End With
        i = i + 1

        ' Provider subgroup headers come from MMGetProviderSubGrp1Name and
        ' MMGetProviderSubGrp2Name at build time. Both lists start with 30, the Rendering column's
        ' code.
        With gacColumns(i) : .ColumnName = MMGetProviderSubGrp1Name() : .ColumnWidth = 0 : .FilterColumn = "provider_subgrp1_desc" : .SQLStatement = "30,42" : .ColumnAlias = PROC_COL_ALIAS.ATT_PHY_GRP : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = MMGetProviderSubGrp2Name() : .ColumnWidth = 0 : .FilterColumn = "provider_subgrp2_desc" : .SQLStatement = "30,43" : .ColumnAlias = PROC_COL_ALIAS.ATT_PHY_SECT : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        ' IIf evaluates both arms, so the PROVIDER_SELECTION preference is read twice. A blank
        ' value gives the header "Addtl Prov". Whitespace is not trimmed here, so a value of
        ' spaces becomes the header.
        With gacColumns(i) : .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_SELECTION, False) <> vbNullString, gcODBC.GetPracticePref(PreferenceKeyID.PROVIDER_SELECTION, False), "Addtl Prov") : .ColumnWidth = 0 : .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name" : .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name" : .FormatCol = 16 : .SQLStatement = "38" : .ColumnAlias = PROC_COL_ALIAS.ENT_MID_PROV : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Admitting" : .ColumnWidth = 0 : .FilterColumn = "admit_provider_name" : .SQLStatement = "15,16" : .ColumnAlias = PROC_COL_ALIAS.ENT_ADMIT_PROV : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Fst Consult" : .ColumnWidth = 80 : .FilterColumn = "consult1_provider_name" : .SQLStatement = "15,20" : .ColumnAlias = PROC_COL_ALIAS.ENT_CONSULT1_PROV : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Consult" : .ColumnWidth = 0 : .FilterColumn = "consult2_provider_name" : .SQLStatement = "15,17" : .ColumnAlias = PROC_COL_ALIAS.ENT_CONSULT2_PROV : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Enc Referring" : .ColumnWidth = 80 : .FilterColumn = "refer_name" : .SQLStatement = "15,18" : .ColumnAlias = PROC_COL_ALIAS.ENT_REFERNAME : End With
        i = i + 1

        ' Chg Referring and Supervisor use their own single codes, 19 and 21. The admitting,
        ' consult and encounter-referring providers all start with 15.
        With gacColumns(i) : .ColumnName = "Chg Referring" : .ColumnWidth = 0 : .FilterColumn = "chg_refer_name" : .SQLStatement = "19" : .ColumnAlias = PROC_COL_ALIAS.ENT_CHG_REFER_PROV : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Supervisor" : .ColumnWidth = 0 : .FilterColumn = "supervisor_provider_name" : .SQLStatement = "21" : .ColumnAlias = PROC_COL_ALIAS.ENT_SUPERVISOR_PROV : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Facility" : .ColumnWidth = 0 : .FilterColumn = "facility_name" : .SQLStatement = "61" : .ColumnAlias = PROC_COL_ALIAS.ENT_FACILITY : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Inv Desc 1" : .ColumnWidth = 0 : .FilterColumn = "invoice_desc_1" : .ColumnAlias = PROC_COL_ALIAS.ENT_INVOICE_DESC_1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Inv Desc 2" : .ColumnWidth = 0 : .FilterColumn = "invoice_desc_2" : .ColumnAlias = PROC_COL_ALIAS.ENT_INVOICE_DESC_2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "First Bill Dt" : .ColumnWidth = 0 : .FilterColumn = "final_bill_date" : .FormatCol = 13 : .SQLStatement = "15" : .ColumnAlias = PROC_COL_ALIAS.ENT_FIRST_BILL_DATE : .FilterType = NGBuilderFilterTypes.Date : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Lst Bill Dt" : .ColumnWidth = 0 : .FilterColumn = "last_bill_date" : .FormatCol = 13 : .SQLStatement = "15" : .ColumnAlias = PROC_COL_ALIAS.ENT_LAST_BILL_DATE : .FilterType = NGBuilderFilterTypes.Date : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Qual Enc" : .ColumnWidth = 0 : .FilterColumn = "fqhc_enc_ind" : .FilterType = NGBuilderFilterTypes.FreeText : .FormatCol = 45 : .SQLStatement = "15" : .ColumnAlias = PROC_COL_ALIAS.ENT_FQHC_ENC_IND : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Charge Notes" : .ColumnWidth = 0 : .FilterColumn = "ch_notes" : .ColumnAlias = PROC_COL_ALIAS.ENT_CH_NOTES : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "RV Desc" : .ColumnWidth = 0 : .FilterColumn = "revenue_description" : .ColumnAlias = PROC_COL_ALIAS.ENT_REV_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Value Code" : .ColumnWidth = 0 : .FilterColumn = "value_code" : .ColumnAlias = PROC_COL_ALIAS.ENT_VALUE_CODE : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Occur Code" : .ColumnWidth = 0 : .FilterColumn = "occur_code" : .ColumnAlias = PROC_COL_ALIAS.ENT_OCCUR_CODE : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Out" : .ColumnWidth = 0 : .FilterColumn = "outsource_ind" : .FormatCol = 45 : .ColumnAlias = PROC_COL_ALIAS.ENT_OUTSOURCE_IND : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Out Dt" : .ColumnWidth = 0 : .FilterColumn = "outsource_date" : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_OUTSOURCE_DATE : .FilterType = NGBuilderFilterTypes.Date : End With
        i = i + 1

        ' Sets Text only when the OUTSOURCE_AGENCY preference converts to false. Otherwise the
        ' FreeText default from the initialisation loop stays. Col Agency shares SQL code 62 but
        ' is not affected by this preference.
        With gacColumns(i) : .ColumnName = "Out Agency" : .ColumnWidth = 0 : .FilterColumn = "outsource_agency_desc"
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.OUTSOURCE_AGENCY, False)) Then
                .FilterType = NGBuilderFilterTypes.Text
            End If
            .SQLStatement = "62" : .ColumnAlias = PROC_COL_ALIAS.ENT_OUTSOURCE_AGENCY : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Col Agency" : .ColumnWidth = 0 : .FilterColumn = "agency_description" : .SQLStatement = "62" : .ColumnAlias = PROC_COL_ALIAS.ENT_COLLECT_AGENCY : End With
        i = i + 1

        ' For ud_demo1 to ud_demo10 the blank test is untrimmed. A preference "Region" gives
        ' header "Region" and width 0. A blank one gives header "ud_demo1" and width -1, the width
        ' also given to the practice id and other id columns. A value of only spaces counts as set
        ' here.
        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO1, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo1", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo1" : .SQLStatement = "44,45" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO1 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO2, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo2", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo2" : .SQLStatement = "44,46" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO2 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO3, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo3", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo3" : .SQLStatement = "44,47" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO3 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO4, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo4", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo4" : .SQLStatement = "44,48" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO4 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO5, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo5", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo5" : .SQLStatement = "44,49" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO5 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO6, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo6", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo6" : .SQLStatement = "44,50" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO6 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO7, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo7", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo7" : .SQLStatement = "44,51" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO7 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO8, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo8", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo8" : .SQLStatement = "44,52" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO8 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO9, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo9", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo9" : .SQLStatement = "44,53" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO9 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO10, False)
            .ColumnName = IIf(sEnterprisePref = vbNullString, "ud_demo10", sEnterprisePref) : .ColumnWidth = IIf(sEnterprisePref <> vbNullString, 0, -1) : .FilterColumn = "ud_demo10" : .SQLStatement = "44,54" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO10 : End With
        i = i + 1

        ' From ud_demo11 on, both tests use Trim. A value of only spaces now falls back to the
        ' field name with width -1, whereas in ud_demo1 to ud_demo10 it would become a visible
        ' blank header. SQL codes jump from 54 to 111 through 114.
        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO11, False)
            .ColumnName = IIf(Trim(sEnterprisePref) <> vbNullString, sEnterprisePref, "ud_demo11") : .ColumnWidth = IIf(Trim(sEnterprisePref) <> vbNullString, 0, -1) : .FilterColumn = "ud_demo11" : .SQLStatement = "44,111" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO11 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO12, False)
            .ColumnName = IIf(Trim(sEnterprisePref) <> vbNullString, sEnterprisePref, "ud_demo12") : .ColumnWidth = IIf(Trim(sEnterprisePref) <> vbNullString, 0, -1) : .FilterColumn = "ud_demo12" : .SQLStatement = "44,112" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO12 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO13, False)
            .ColumnName = IIf(Trim(sEnterprisePref) <> vbNullString, sEnterprisePref, "ud_demo13") : .ColumnWidth = IIf(Trim(sEnterprisePref) <> vbNullString, 0, -1) : .FilterColumn = "ud_demo13" : .SQLStatement = "44,113" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO13 : End With
        i = i + 1

        With gacColumns(i) : sEnterprisePref = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEF_DEMO14, False)
            .ColumnName = IIf(Trim(sEnterprisePref) <> vbNullString, sEnterprisePref, "ud_demo14") : .ColumnWidth = IIf(Trim(sEnterprisePref) <> vbNullString, 0, -1) : .FilterColumn = "ud_demo14" : .SQLStatement = "44,114" : .ColumnAlias = PROC_COL_ALIAS.ENC_UD_DEMO14 : End With
        i = i + 1

        ' The five columns from Base Unit to Anesthesia Alt Code share SQL code 57. Only total
        ' time sets a filter type, Count, and the others keep FreeText.
        With gacColumns(i) : .ColumnName = "Base Unit" : .ColumnWidth = 0 : .FilterColumn = "aneth_base_unit" : .SQLStatement = "57" : .ColumnAlias = PROC_COL_ALIAS.ANETH_BASE_UNIT : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Beg Tm" : .ColumnWidth = 0 : .FilterColumn = "aneth_start_time" : .SQLStatement = "57" : .ColumnAlias = PROC_COL_ALIAS.ANETH_START_TIME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "End Tm" : .ColumnWidth = 0 : .FilterColumn = "aneth_stop_time" : .SQLStatement = "57" : .ColumnAlias = PROC_COL_ALIAS.ANETH_STOP_TIME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tot Tm" : .ColumnWidth = 0 : .FilterColumn = "aneth_total_time" : .FilterType = NGBuilderFilterTypes.Count : .SQLStatement = "57" : .ColumnAlias = PROC_COL_ALIAS.ANETH_TOTAL_TIME : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Anesthesia Alt Code" : .ColumnWidth = 0 : .FilterColumn = "aneth_alt_code" : .SQLStatement = "57" : .ColumnAlias = PROC_COL_ALIAS.ANETH_ALT_CODE : End With
        i = i + 1

        ' The twelve patient-provider columns use trimmed tests. A named preference gives width 0,
        ' and a blank one gives the default header "Pat ProvN" with width -1. Their SQL codes run
        ' consecutively from 66 to 77.
        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV1, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov1") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_1" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER1 : .SQLStatement = "66" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV2, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov2") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_2" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER2 : .SQLStatement = "67" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV3, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov3") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_3" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER3 : .SQLStatement = "68" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV4, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov4") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_4" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER4 : .SQLStatement = "69" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV5, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov5") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_5" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER5 : .SQLStatement = "70" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV6, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov6") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_6" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER6 : .SQLStatement = "71" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV7, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov7") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_7" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER7 : .SQLStatement = "72" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV8, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov8") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_8" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER8 : .SQLStatement = "73" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV9, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov9") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_9" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER9 : .SQLStatement = "74" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV10, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov10") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_10" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER10 : .SQLStatement = "75" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV11, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov11") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_11" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER11 : .SQLStatement = "76" : End With
        i = i + 1

        With gacColumns(i) : sPracticePref = gcODBC.GetPracticePref(PreferenceKeyID.CONS_RET_PROV12, False)
            .ColumnName = IIf(Trim(sPracticePref) <> vbNullString, sPracticePref, "Pat Prov12") : .ColumnWidth = IIf(Trim(sPracticePref) <> vbNullString, 0, -1) : .FilterColumn = "pat_prov_name_12" : .ColumnAlias = PROC_COL_ALIAS.PATIENT_PROVIDER12 : .SQLStatement = "77" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Mrkt Plan Name" : .ColumnWidth = 0 : .FilterColumn = "marketing_desc" : .ColumnAlias = PROC_COL_ALIAS.MRKT_PLAN_NAME : .FilterType = NGBuilderFilterTypes.Text : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Mrkt Plan Type" : .ColumnWidth = 0 : .FilterColumn = "marketing_plan_desc" : .SQLStatement = "79" : .ColumnAlias = PROC_COL_ALIAS.MRKT_PLAN_TYPE : End With
        i = i + 1

        ' The only column with three SQL codes that are not shared with any other column: 80, 81
        ' and 82.
        With gacColumns(i) : .ColumnName = "Mrkt Desc" : .ColumnWidth = 0 : .FilterColumn = "mrkt_comments" : .SQLStatement = "80,81,82" : .ColumnAlias = PROC_COL_ALIAS.MRKT_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Mrkt Comments" : .ColumnWidth = 0 : .FilterColumn = "mrkt_details" : .ColumnAlias = PROC_COL_ALIAS.MRKT_COMMENTS : End With
        i = i + 1

        ' The risk-indicator columns reuse the diagnosis-type codes 83 to 86 and the indicator
        ' FormatCol 45 also set on Qual Enc, Out and the contracted-payer columns.
        With gacColumns(i) : .ColumnName = "Diag1 Rsk Ind" : .ColumnWidth = 0 : .FilterColumn = "diag1_riskadj_ind" : .ColumnAlias = PROC_COL_ALIAS.DIAG1_RSK_IND : .FormatCol = 45 : .SQLStatement = "83" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag2 Rsk Ind" : .ColumnWidth = 0 : .FilterColumn = "diag2_riskadj_ind" : .ColumnAlias = PROC_COL_ALIAS.DIAG2_RSK_IND : .FormatCol = 45 : .SQLStatement = "84" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag3 Rsk Ind" : .ColumnWidth = 0 : .FilterColumn = "diag3_riskadj_ind" : .ColumnAlias = PROC_COL_ALIAS.DIAG3_RSK_IND : .FormatCol = 45 : .SQLStatement = "85" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Diag4 Rsk Ind" : .ColumnWidth = 0 : .FilterColumn = "diag4_riskadj_ind" : .ColumnAlias = PROC_COL_ALIAS.DIAG4_RSK_IND : .FormatCol = 45 : .SQLStatement = "86" : End With
        i = i + 1

        ' Filters as DateTime with FormatCol 39, the same FormatCol set on Tran Dt. Created By
        ' reads from um and Modified By from um2, two separate user references.
        With gacColumns(i) : .ColumnName = "Crt Dt" : .ColumnWidth = 58 : .FilterColumn = "f.create_timestamp" : .FormatCol = 39 : .ColumnAlias = PROC_COL_ALIAS.CREATE_DATE : .FilterType = NGBuilderFilterTypes.DateTime : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Created By" : .ColumnWidth = 93 : .FilterColumn = "um.last_name, um.first_name, um.mi" : .SQLColumn = "um.first_name, um.mi, um.last_name" : .FormatCol = 16 : .ColumnAlias = PROC_COL_ALIAS.CREATE_BY : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Mod Dt" : .ColumnWidth = 58 : .FilterColumn = "f.modify_timestamp" : .FormatCol = 39 : .ColumnAlias = PROC_COL_ALIAS.MODIFY_DATE : .FilterType = NGBuilderFilterTypes.DateTime : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Modified By" : .ColumnWidth = 93 : .FilterColumn = "um2.last_name, um2.first_name, um2.mi" : .SQLColumn = "um2.first_name, um2.mi, um2.last_name" : .FormatCol = 16 : .ColumnAlias = PROC_COL_ALIAS.MODIFY_BY : End With
        i = i + 1

        ' Practice id, source type, source id, person id and location id all take width -1 and
        ' distinct ColumnType codes 1, 2, 6, 7 and 32. Their aliases are what pair each one with
        ' its field.
        With gacColumns(i) : .ColumnName = "Prac ID" : .ColumnWidth = -1 : .FilterColumn = "f.practice_id" : .ColumnType = 1 : .ColumnAlias = PROC_COL_ALIAS.PRACTICE_ID : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Source Type" : .ColumnWidth = -1 : .FilterColumn = "source_type" : .ColumnType = 2 : .ColumnAlias = PROC_COL_ALIAS.SECTION_ID : End With
        i = i + 1

        ' The only column flagged as a drill column.
        With gacColumns(i) : .ColumnName = "Source ID (Hidden)" : .ColumnWidth = -1 : .ColumnType = 6 : .FilterColumn = "source_id" : .DrillColumn = True : .ColumnAlias = PROC_COL_ALIAS.SOURCE_ID : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "PersonID" : .ColumnWidth = -1 : .ColumnType = 7 : .FilterColumn = "person_id" : .ColumnAlias = PROC_COL_ALIAS.PERSON_ID : End With
        i = i + 1

        ' SQLStatement here takes the ReportSource.Encounter_Insurance1 member instead of a quoted
        ' code list. All eight primary payer columns share it, as the secondary and tertiary
        ' groups share Encounter_Insurance2 and 3.
        With gacColumns(i) : .ColumnName = "Prim Payer" : .ColumnWidth = 93 : .FilterColumn = "ins1_name" : .ColumnAlias = PROC_COL_ALIAS.INS1_NAME : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        ' Address 1 lists both address lines under FormatCol 48. Phone lists number and extension
        ' under FormatCol 12. Zip uses 19 and fax 5, and each FormatCol is repeated for all three
        ' payer tiers.
        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "Addr 1" : .ColumnWidth = 0 : .FilterColumn = "ins1_address1, ins1_address2" : .FormatCol = 48 : .ColumnAlias = PROC_COL_ALIAS.INS1_ADDRESS1 : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "City" : .ColumnWidth = 0 : .FilterColumn = "ins1_city" : .ColumnAlias = PROC_COL_ALIAS.INS1_CITY : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "State" : .ColumnWidth = 0 : .FilterColumn = "ins1_state" : .ColumnAlias = PROC_COL_ALIAS.INS1_STATE : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "Zip" : .ColumnWidth = 0 : .FilterColumn = "ins1_zip" : .FormatCol = 19 : .ColumnAlias = PROC_COL_ALIAS.INS1_ZIP : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "Cont" : .ColumnWidth = 0 : .FilterColumn = "ins1_contact" : .ColumnAlias = PROC_COL_ALIAS.INS1_CONTACT : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "Cont Phone" : .ColumnWidth = 0 : .FilterColumn = "ins1_contact_phone , ins1_contact_ext" : .FormatCol = 12 : .ColumnAlias = PROC_COL_ALIAS.INS1_CONTACT_PHONE : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Prim Payer" & Space(1) & "Fax" : .ColumnWidth = 0 : .FilterColumn = "ins1_contact_fax" : .FormatCol = 5 : .ColumnAlias = PROC_COL_ALIAS.INS1_CONTACT_FAX : .SQLStatement = ReportSource.Encounter_Insurance1 : End With
        i = i + 1

        ' Primary contracted indicator sets no SQLStatement, while the secondary and tertiary ones
        ' use codes 90 and 91. All three use ReportAlign.Center and FormatCol 45.
        With gacColumns(i) : .ColumnName = "Contracted Ind" : .ColumnWidth = 0 : .FilterColumn = "contracted_payer_ind" : .ColumnAlias = PROC_COL_ALIAS.INS1_CONTRACTED_PAYER_IND : .ColumnAlign = ReportAlign.Center : .FormatCol = 45 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" : .ColumnWidth = 93 : .FilterColumn = "ins2_name" : .ColumnAlias = PROC_COL_ALIAS.INS2_NAME : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "Addr 1" : .ColumnWidth = 0 : .FilterColumn = "ins2_address1, ins2_address2" : .FormatCol = 48 : .ColumnAlias = PROC_COL_ALIAS.INS2_ADDRESS1 : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "City" : .ColumnWidth = 0 : .FilterColumn = "ins2_city" : .ColumnAlias = PROC_COL_ALIAS.INS2_CITY : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "State" : .ColumnWidth = 0 : .FilterColumn = "ins2_state" : .ColumnAlias = PROC_COL_ALIAS.INS2_STATE : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "Zip" : .ColumnWidth = 0 : .FilterColumn = "ins2_zip" : .FormatCol = 19 : .ColumnAlias = PROC_COL_ALIAS.INS2_ZIP : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "Cont" : .ColumnWidth = 0 : .FilterColumn = "ins2_contact" : .ColumnAlias = PROC_COL_ALIAS.INS2_CONTACT : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "Cont Phone" : .ColumnWidth = 0 : .FilterColumn = "ins2_contact_phone , ins2_contact_ext" : .FormatCol = 12 : .ColumnAlias = PROC_COL_ALIAS.INS2_CONTACT_PHONE : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Payer" & Space(1) & "Fax" : .ColumnWidth = 0 : .FilterColumn = "ins2_contact_fax" : .FormatCol = 5 : .ColumnAlias = PROC_COL_ALIAS.INS2_CONTACT_FAX : .SQLStatement = ReportSource.Encounter_Insurance2 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Sec Contracted Ind" : .ColumnWidth = 0 : .FilterColumn = "sec_payer_ind" : .ColumnAlias = PROC_COL_ALIAS.INS2_CONTRACTED_PAYER_IND : .ColumnAlign = ReportAlign.Center : .FormatCol = 45 : .SQLStatement = "90" : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" : .ColumnWidth = 93 : .FilterColumn = "ins3_name" : .ColumnAlias = PROC_COL_ALIAS.INS3_NAME : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "Addr 1" : .ColumnWidth = 0 : .FilterColumn = "ins3_address1, ins3_address2" : .FormatCol = 48 : .ColumnAlias = PROC_COL_ALIAS.INS3_ADDRESS1 : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "City" : .ColumnWidth = 0 : .FilterColumn = "ins3_city" : .ColumnAlias = PROC_COL_ALIAS.INS3_CITY : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "State" : .ColumnWidth = 0 : .FilterColumn = "ins3_state" : .ColumnAlias = PROC_COL_ALIAS.INS3_STATE : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "Zip" : .ColumnWidth = 0 : .FilterColumn = "ins3_zip" : .FormatCol = 19 : .ColumnAlias = PROC_COL_ALIAS.INS3_ZIP : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "Cont" : .ColumnWidth = 0 : .FilterColumn = "ins3_contact" : .ColumnAlias = PROC_COL_ALIAS.INS3_CONTACT : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "Cont Phone" : .ColumnWidth = 0 : .FilterColumn = "ins3_contact_phone , ins3_contact_ext" : .FormatCol = 12 : .ColumnAlias = PROC_COL_ALIAS.INS3_CONTACT_PHONE : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Payer" & Space(1) & "Fax" : .ColumnWidth = 0 : .FilterColumn = "ins3_contact_fax" : .FormatCol = 5 : .ColumnAlias = PROC_COL_ALIAS.INS3_CONTACT_FAX : .SQLStatement = ReportSource.Encounter_Insurance3 : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = "Tert Contracted Ind" : .ColumnWidth = 0 : .FilterColumn = "ter_payer_ind" : .ColumnAlias = PROC_COL_ALIAS.INS3_CONTRACTED_PAYER_IND : .ColumnAlign = ReportAlign.Center : .FormatCol = 45 : .SQLStatement = "91" : End With
        i = i + 1

        ' Eighteen columns from here down to the dental provider switch on
        ' UD_HOMELESS_STATUS_SWITCH, and IIf reads and converts the preference twice per column.
        ' True gives the friendly header and width 0. False gives the raw field name as header and
        ' width -1. The CBool conversion behaves as on the case columns.
        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Homeless Status", "uds_homeless_status_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_homeless_status_desc" : .ColumnAlign = 0 : .SQLStatement = "92" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_HOMELESS_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Migrant Worker", "uds_migrant_worker_status_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_migrant_worker_status_desc" : .ColumnAlign = 0 : .SQLStatement = "93" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_MIGRANT_WORKER_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Language Barrier", "uds_language_barrier_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_language_barrier_desc" : .ColumnAlign = 0 : .SQLStatement = "94" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_LANGUAGE_BARRIER_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Primary Medical", "uds_primary_med_coverage_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_primary_med_coverage_desc" : .ColumnAlign = 0 : .SQLStatement = "95" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_PRIMARY_MED_CVRG_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Race", "race_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "race_desc" : .ColumnAlign = 0 : .SQLStatement = "96" : .ColumnAlias = PROC_COL_ALIAS.PAT_RACE_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Ethnicity", "ethnicity_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "ethnicity_desc" : .ColumnAlign = 0 : .SQLStatement = "97" : .ColumnAlias = PROC_COL_ALIAS.ETHNICITY_DESC : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Tribal Affiliation", "uds_tribal_affiliation_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_tribal_affiliation_desc" : .ColumnAlign = 0 : .SQLStatement = "98" : .ColumnAlias = PROC_COL_ALIAS.PAT_TRIBAL_AFFILIATION : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Blood Quantum", "uds_blood_quantum_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_blood_quantum_desc" : .ColumnAlign = 0 : .SQLStatement = "99" : .ColumnAlias = PROC_COL_ALIAS.PAT_BLOOD_QUANTUM : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "School Based Hlth Care", "uds_school_hlth_ctr_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_school_hlth_ctr_desc" : .ColumnAlign = 0 : .SQLStatement = "100" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_SCH_HLTH_CTR : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Public Housing Primary", "uds_pub_hsng_pri_care_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_pub_hsng_pri_care_desc" : .ColumnAlign = 0 : .SQLStatement = "101" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_PUB_HSNG_PRI_CARE : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Veteran Status", "uds_veteran_status_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_veteran_status_desc" : .ColumnAlign = 0 : .SQLStatement = "102" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_VETERAN_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Descendancy", "uds_descendancy_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_descendancy_desc" : .ColumnAlign = 0 : .SQLStatement = "104" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_DESCENDANCY_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "IHS Eligibility Status", "uds_ihs_elig_status_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_ihs_elig_status_desc" : .ColumnAlign = 0 : .SQLStatement = "105" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_IHS_ELIG_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Classfication/Beneficiary", "uds_tribal_class_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_tribal_class_desc" : .ColumnAlign = 0 : .SQLStatement = "106" : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_TRIBAL_CLASS : End With
        i = i + 1

        ' Community Code sits among the switched columns but does not consult the switch. It
        ' always shows its fixed header with width 0.
        With gacColumns(i) : .ColumnName = "Community Code" : .ColumnWidth = 0 : .ColumnAlign = 0 : .FilterColumn = "community_code_desc" : .SQLStatement = "107" : .ColumnAlias = PROC_COL_ALIAS.PAT_COMMUNITY_CODE : End With
        i = i + 1

        ' The consent indicator and consent date carry no SQLStatement, unlike the other switched
        ' columns. The date one adds a Date filter and FormatCol 13.
        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Consent To Treat Ind", "uds_consent_to_treat_ind") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_consent_to_treat_ind" : .FormatCol = 45 : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_CONSENT_TO_TREAT_IND : End With
        i = i + 1


        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Consent To Treat Date", "uds_consent_to_treat_date") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "uds_consent_to_treat_date" : .FormatCol = 13 : .FilterType = NGBuilderFilterTypes.Date : .ColumnAlias = PROC_COL_ALIAS.ENT_UDS_CONSENT_TO_TREAT_DATE : End With
        i = i + 1

        ' The encounter-level homeless column lists 15 ahead of 108, the leading code shared by
        ' many encounter columns above.
        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Enc Homeless Status", "enc_homeless_status_desc") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "enc_homeless_status_desc" : .ColumnAlign = 0 : .SQLStatement = "15,108" : .ColumnAlias = PROC_COL_ALIAS.ENT_ENC_UDS_HOMELESS_STS : End With
        i = i + 1

        With gacColumns(i) : .ColumnName = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), "Prim Dental Prov Name", "primary_dental_prov_name") : .ColumnWidth = IIf(CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UD_HOMELESS_STATUS_SWITCH, False)), 0, -1) : .FilterColumn = "primary_dental_prov_name" : .ColumnAlign = 0 : .SQLStatement = "109" : .ColumnAlias = PROC_COL_ALIAS.ENT_PRIMARY_DENTAL_PROV_NAME : End With
        i = i + 1


        'Entered By Batch nbr/date Columns
        With gacColumns(i) : .ColumnName = "Ent BG Nbr" : .ColumnWidth = 36 : .FilterColumn = "ent_batch_nbr" : .ColumnAlias = PROC_COL_ALIAS.ENT_BATCH_NBR : End With
        i = i + 1

        ' The entered-batch date uses FormatCol 13 but sets no filter type, so it keeps FreeText,
        ' while Bt Dt above filters as Date.
        With gacColumns(i) : .ColumnName = "Ent BG Date" : .ColumnWidth = 58 : .FilterColumn = "ent_batch_date" : .FormatCol = 13 : .ColumnAlias = PROC_COL_ALIAS.ENT_BATCH_DATE : End With
        i = i + 1

        ' From here to the end, the increment sits above each block instead of below. The slot
        ' still advances once per column, because the previous block's trailing increment already
        ' moved i to this free slot.
        With gacColumns(i) : .ColumnName = "Prim Enc Rate SIM" : .ColumnWidth = 0 : .ColumnAlign = ReportAlign.Left : .FilterColumn = "prim_enc_rate_sim" : .ColumnAlias = PROC_COL_ALIAS.PRIM_ENC_RATE_SIM : End With

        i = i + 1
        ' The rate-amount columns set ReportTotalType through FilterTypes.TOTAL and FormatCol 67,
        ' but assign neither SubTotal nor ReportTotal, while the totalled money columns above
        ' assign both.
        With gacColumns(i) : .ColumnName = "Prim Enc Rate Amt" : .ColumnWidth = 0 : .ReportTotalType = FilterTypes.TOTAL : .FilterType = NGBuilderFilterTypes.Currency : .FilterColumn = "prim_enc_rate_amt" : .FormatCol = 67 : .ColumnAlign = ReportAlign.Right : .ColumnAlias = PROC_COL_ALIAS.PRIM_ENC_RATE_AMT : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Sec Enc Rate SIM" : .ColumnWidth = 0 : .FilterColumn = "sec_enc_rate_sim" : .ColumnAlign = ReportAlign.Left : .ColumnAlias = PROC_COL_ALIAS.SEC_ENC_RATE_SIM : End With
        i = i + 1
        With gacColumns(i) : .ColumnName = "Sec Enc Rate Amt" : .ColumnWidth = 0 : .ReportTotalType = FilterTypes.TOTAL : .FilterType = NGBuilderFilterTypes.Currency : .FilterColumn = "sec_enc_rate_amt" : .FormatCol = 67 : .ColumnAlign = ReportAlign.Right : .ColumnAlias = PROC_COL_ALIAS.SEC_ENC_RATE_AMT : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Ter Enc Rate SIM" : .ColumnWidth = 0 : .FilterColumn = "ter_enc_rate_sim" : .ColumnAlign = ReportAlign.Left : .ColumnAlias = PROC_COL_ALIAS.TER_ENC_RATE_SIM : End With
        i = i + 1
        With gacColumns(i) : .ColumnName = "Ter Enc Rate Amt" : .ColumnWidth = 0 : .ReportTotalType = FilterTypes.TOTAL : .FilterType = NGBuilderFilterTypes.Currency : .FilterColumn = "ter_enc_rate_amt" : .FormatCol = 67 : .ColumnAlign = ReportAlign.Right : .ColumnAlias = PROC_COL_ALIAS.TER_ENC_RATE_AMT : End With


        i = i + 1
        ' The refund recipient and address columns all filter as FreeText and, apart from county,
        ' set no SQLStatement.
        With gacColumns(i) : .ColumnName = "Refund to" : .ColumnWidth = 0 : .FilterColumn = "refund_to_name" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_TO_NAME : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Ref Addr Line1" : .ColumnWidth = 0 : .FilterColumn = "refund_address_line1" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_ADDRESS_LINE1 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Ref Addr Line2" : .ColumnWidth = 0 : .FilterColumn = "refund_address_line2" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_ADDRESS_LINE2 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Ref City" : .ColumnWidth = 0 : .FilterColumn = "refund_city" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_CITY : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Ref State" : .ColumnWidth = 0 : .FilterColumn = "refund_state" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_STATE : End With

        i = i + 1
        ' Same two-field zip and country pattern and FormatCol 75 as the patient zip column.
        With gacColumns(i) : .ColumnName = "Ref Zip" : .ColumnWidth = 0 : .FilterColumn = "refund_zip, refund_country_id" : .FilterType = NGBuilderFilterTypes.FreeText : .FormatCol = 75 : .ColumnAlias = PROC_COL_ALIAS.REFUND_ZIP : End With

        i = i + 1
        ' The only refund address column with a SQL code, 116.
        With gacColumns(i) : .ColumnName = "Ref County" : .ColumnWidth = 0 : .FilterColumn = "refund_county_desc" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_COUNTY : .SQLStatement = "116" : End With

        i = i + 1
        ' Each vendor-matching header reads its preference twice, once trimmed for the test and
        ' once untrimmed for the value. A blank value gives "Vendor Matching UDn". Width stays 0
        ' either way, unlike the user-defined demographic columns.
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field1, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field1, False), "Vendor Matching UD1") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field1" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD1 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field2, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field2, False), "Vendor Matching UD2") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field2" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD2 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field3, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field3, False), "Vendor Matching UD3") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field3" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD3 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field4, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field4, False), "Vendor Matching UD4") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field4" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD4 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field5, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field5, False), "Vendor Matching UD5") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field5" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD5 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field6, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field6, False), "Vendor Matching UD6") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field6" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD6 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field7, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field7, False), "Vendor Matching UD7") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field7" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD7 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field8, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field8, False), "Vendor Matching UD8") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field8" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD8 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field9, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field9, False), "Vendor Matching UD9") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field9" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD9 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field10, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.vendor_matching_ud_field10, False), "Vendor Matching UD10") : .ColumnWidth = 0 : .FilterColumn = "refund_ud_field10" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.REFUND_VENDOR_MATCHING_UD10 : End With

        i = i + 1
        With gacColumns(i) : .ColumnName = "Claim/Resub #" : .ColumnWidth = 0 : .FilterColumn = "resubmission_reference_nbr" : .FilterType = NGBuilderFilterTypes.FreeText : .ColumnAlias = PROC_COL_ALIAS.ENT_CLAIM_RESUB_NBR : End With

        i = i + 1
        ' The header is the raw preference value with no fallback text. An unset preference leaves
        ' this column with a blank header, while width stays 0.
        With gacColumns(i) : .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USER_DEFINED_TRANSACTION_BATCH_CATEGORY, False) : .ColumnWidth = 0 : .FilterColumn = "trans_batch_category" : .ColumnAlign = ReportAlign.Left : .ColumnAlias = PROC_COL_ALIAS.ENT_USER_DEF_BATCH_CATEGORY : End With

        i = i + 1
        ' Last definition, in slot 258, which equals UBound(gacColumns) and so fills the array
        ' exactly.
        With gacColumns(i) : .ColumnName = "LocationID (Hidden)" : .ColumnWidth = -1 : .ColumnType = 32 : .FilterColumn = "location_id" : .ColumnAlias = PROC_COL_ALIAS.LOCATION_ID : .FilterType = NGBuilderFilterTypes.Text : End With

        ' Leaves i at 259, one past the array. Nothing reads it afterwards, so it does not point
        ' at a valid slot.
        i = i + 1


    End Sub



#End Region

End Module
