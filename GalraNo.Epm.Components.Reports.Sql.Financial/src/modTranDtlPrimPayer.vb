' Fills the shared gacColumns array with the column definitions for a transaction-level financial
' report. SetupRptColumns first empties and resizes the array and puts a new MITAREXReportColumns
' object with filter type 6 in every slot from 1 up. It then moves the cursor lRptColIdx through
' those slots with one With block per column, so a block's position in the method fixes its slot
' and its order in the report. Several captions and widths are not literals: they come from label
' helpers, RVU labels and practice or enterprise preferences read through gcODBC at the time of
' the call, so calling the routine again picks up changed settings. The last column group holds
' the practice and location ids, both with width -1.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Functions

Partial Module modTranDtlPrimPayer

    ''' <summary>
    ''' Returns nothing; its result is the contents of gacColumns afterwards. The array is erased
    ''' and resized before the first block runs. An exception from a label helper or a preference
    ''' getter part way through therefore leaves a partly populated array: the slots after the
    ''' failing block still hold only the defaults set by the loop.
    ''' </summary>
    Private Sub SetupRptColumns()
        ' Cursor into gacColumns. Each With block writes the slot the cursor names and then
        ' advances it by one, so the slot a column gets is set purely by the order of the blocks.
        ' Inserting, removing or moving a block shifts every later column by one.
        Dim lRptColIdx As Integer
        Dim i As Integer
        Dim loRptClmn As MITAREXReportColumns

        ' This object serves only to fetch the RVU labels. Nothing else in the method reads it.
        Dim oTransaction As New MITAREXFinancialRpts
        Dim RVULabels As String()
        ' The RVU blocks further down read RVULabels at indexes 1 through 8. The returned array
        ' therefore needs an upper bound of at least 8, or the first missing index throws
        ' IndexOutOfRangeException while the array is half built.
        RVULabels = oTransaction.GetSIMPracticeRVULabels()
        ' Scratch holder for the patient-provider label blocks near the end. Each of those twelve
        ' blocks overwrites it with its own preference value before reading it, so no value
        ' carries over from one block to the next.
        Dim sPrac1 As String

        ' ReDim with this value minus one gives indexes 0 through 136. The With blocks below fill
        ' slots 1 through 136, one slot per block, so every slot is used. A new column needs this
        ' constant raised by one, or its With block indexes past the upper bound and throws.
        Const kHrchyOvrrdFinStmtRvwColCnt As Int32 = 137
        ' Each call rebuilds the shared array from scratch. ReDim without Preserve keeps nothing
        ' from an earlier run, so any property a block does not set is whatever a new
        ' MITAREXReportColumns holds, apart from the filter type 6 the loop sets.
        Erase gacColumns
        ReDim gacColumns(kHrchyOvrrdFinStmtRvwColCnt - 1)

        ' The loop starts at 1, so slot 0 is never assigned here and stays Nothing. The column
        ' blocks below also begin at slot 1, so the whole layout is 1-based.
        For i = 1 To UBound(gacColumns)

            ' The With blocks below change these objects in place and never create one. This loop
            ' must therefore run first, or the first property set on a slot would dereference
            ' Nothing.
            gacColumns(i) = New MITAREXReportColumns

            'Set all columns to the standard filter control
            gacColumns(i).FilterType = 6

        Next i

        ' The cursor starts at 1 so that the first column lands in the first slot the loop filled.
        lRptColIdx = 1
        ' Outermost grouping level: SortOrder 1 with ColumnGroupBy and PageBreak both on. The
        ' location and rendering blocks continue the same chain with SortOrder 2 and 3, and each
        ' of the three also starts a page break.
        With gacColumns(lRptColIdx)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0 'number of blank spaces for excel display.
            .FilterColumn = "practice_name" 'actual name in the database.
            .SortOrder = 1 'order that you want to sort.
            .ColumnType = 4 'Order of importance for grouping/totalling subsetting.
            .ColumnGroupBy = True
            .PageBreak = True
            .ColumnGroupByName = "fst.practice_name"
            .ColumnAlias = 1
            ' This replaces the filter type 6 set by the loop. Any block that never assigns
            ' FilterType keeps 6.
            .FilterType = 1
            lRptColIdx += 1
        End With


        ' Add section to the report
        With gacColumns(lRptColIdx)
            ' Section takes no part in the sort and group chain. It sets no SortOrder,
            ' ColumnGroupBy or PageBreak, and it keeps filter type 6.
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name" 'actual name in the database.
            .ColumnAlias = 1743
            .SQLStatement = "114"
            .ColumnGroupByName = "section_name"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0 'number of blank spaces for excel display.
            .FilterColumn = "location_name" 'actual name in the database.
            .SortOrder = 2 'order that you want to sort.
            .ColumnType = 5 'Order of importance for grouping/totalling subsetting.
            .ColumnGroupBy = True
            .PageBreak = True
            ' Grouping on location_id as well as the name keeps two locations that share a name in
            ' separate groups.
            .ColumnGroupByName = "fst.location_name, location_id"
            .ColumnAlias = 73
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' The caption comes from MMGetLocationSubGrp1Name on every run rather than from a
            ' literal. Filtering works on the description text, while grouping uses the
            ' subgrouping id.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnGroupByName = "location_subgrouping1_id"
            .SQLStatement = "83"
            .ColumnAlias = 75
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnGroupByName = "location_subgrouping2_id"
            .SQLStatement = "85"
            .ColumnAlias = 76
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Rendering"
            ' Rendering, Type and Tran Cd all take width 80. Count takes 27 and Tran Amt 66. Every
            ' other column uses 0, -1 or a width chosen from a preference.
            .ColumnWidth = 80
            ' FilterColumn lists the name parts last, first, middle, while SQLColumn lists them
            ' first, middle, last. Grouping uses the provider id rather than either name list, so
            ' two rendering providers with the same name stay in separate groups.
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .SortOrder = 3
            .ColumnGroupBy = True
            .PageBreak = True
            .ColumnGroupByName = "fst.rendering_provider_id"
            .EmptyText = "<No Rendering>"
            .FormatCol = 16
            .SQLStatement = "65"
            .ColumnAlias = 156
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 0 'number of blank spaces for excel display.
            .FilterColumn = "enc_nbr" 'actual name in the database.
            .ColumnGroupByName = "enc_nbr"
            .ColumnAlias = 270
            .ColumnFormat = 0
            ' Filter type 3 is also used by the unformatted age columns, Qty and Aft Care.
            .FilterType = 3
            .SQLStatement = "11"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 0
            .FilterColumn = "visit_rendering_name"
            .EmptyText = "<No Rendering>"
            ' isnull turns NULL into an empty string, so encounters with no rendering name and
            ' those with an empty name fall into one group. The same isnull pattern recurs on the
            ' admitting, consult, referring and supervisor columns below.
            .ColumnGroupByName = "isnull(visit_rendering_name,'')"
            .SQLStatement = "11,31"
            .ColumnAlias = 157
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            ' Both provider subgroupings group on their description text, unlike the location and
            ' payer subgroupings, which group on an id. Two distinct provider subgroups with the
            ' same description therefore merge into one group.
            .ColumnGroupByName = "provider_subgrp1_desc"
            .SQLStatement = "65,71"
            .ColumnAlias = 77
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .ColumnGroupByName = "provider_subgrp2_desc"
            .SQLStatement = "65,72"
            .ColumnAlias = 78
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            ' Group names qualified with fst. and bare names such as supervisor_provider_name are
            ' both passed through as written, so each expression must be valid in whatever query
            ' consumes it.
            .ColumnGroupByName = "isnull(fst.admit_provider_name,'')"
            .SQLStatement = "11,25"
            .ColumnAlias = 159
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .ColumnGroupByName = "isnull(fst.consult1_provider_name,'')"
            .SQLStatement = "11,26"
            .ColumnAlias = 160
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .ColumnGroupByName = "isnull(fst.consult2_provider_name,'')"
            .SQLStatement = "11,27"
            .ColumnAlias = 161
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 0
            .FilterColumn = "refer_provider_name"
            .ColumnGroupByName = "isnull(fst.refer_provider_name,'')"
            .SQLStatement = "11,28"
            .ColumnAlias = 162
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 0
            .FilterColumn = "chg_refer_provider_name"
            .ColumnGroupByName = "isnull(fst.chg_refer_provider_name,'')"
            ' Unlike the encounter-level provider columns around it, this one lists no 11 in
            ' SQLStatement, and it overrides FilterType to 1.
            .SQLStatement = "29"
            .ColumnAlias = 163
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .ColumnGroupByName = "isnull(supervisor_provider_name,'')"
            .SQLStatement = "11,30"
            .ColumnAlias = 165
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' Facility sets no SQLStatement, like the patient name and address columns that
            ' follow.
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnGroupByName = "facility_name"
            .ColumnAlias = 208
            lRptColIdx += 1
        End With


        With gacColumns(lRptColIdx)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .ColumnGroupByName = "fqhc_enc_ind"
            ' This sets the same value the loop already assigned, so the column keeps filter type
            ' 6 either way. FormatCol 45 is shared with the other indicator columns: Contracted
            ' Ind, Out, Rental Ind and Consent To Treat Ind.
            .FilterType = 6
            .FormatCol = 45
            .ColumnAlias = 177
            .SQLStatement = "11"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Name"
            .ColumnWidth = 0 'number of blank spaces for excel display.
            .FilterColumn = "name" 'actual name in the database.
            .ColumnGroupByName = "name"
            .ColumnAlias = 94
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0 'number of blank spaces for excel display.
            .FilterColumn = "person_nbr" 'actual name in the database.
            .ColumnGroupByName = "person_nbr"
            ' Per Nbr is the only column with FormatCol 9.
            .FormatCol = 9
            .ColumnAlias = 574
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            ' FilterColumn is qualified with fin. while ColumnGroupByName uses the bare name. The
            ' address, city, state, zip and county blocks all follow this split between filter and
            ' grouping text.
            .FilterColumn = "fin.address_line_1"
            .ColumnGroupByName = "address_line_1"
            .ColumnAlias = 9
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "fin.address_line_2"
            .ColumnGroupByName = "address_line_2"
            .ColumnAlias = 10
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "fin.city"
            .ColumnGroupByName = "city"
            .ColumnAlias = 95
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "fin.state"
            .ColumnGroupByName = "state"
            .ColumnAlias = 255
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' Filtering and grouping both pair zip with country_id, so equal zip values in
            ' different countries remain separate groups.
            .FilterColumn = "fin.zip, fin.country_id"
            .ColumnGroupByName = "zip, country_id"
            .FormatCol = 75
            .ColumnAlias = 96
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "fin.county_desc"
            ' Filtering uses the county description, while grouping uses county_id.
            .ColumnGroupByName = "county_id"
            .SQLStatement = "86"
            .ColumnAlias = 15
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            ' Filtering uses sex_desc, while grouping uses the sex code column.
            .ColumnGroupByName = "sex"
            .SQLStatement = "70"
            .ColumnAlias = 8
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .ColumnGroupByName = "date_of_birth"
            ' FormatCol 13 with filter type 2 is the pairing also used by Out Dt and Consent To
            ' Treat Date.
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            ' This age column has its own FormatCol 24 and filter type 1. The four blocks after it
            ' expose plain numeric ages, in years and months, at the current date and at date of
            ' service. Those four use filter type 3 and ColumnAlign 2, the alignment the amount
            ' columns use.
            .FilterColumn = "patient_age"
            .ColumnGroupByName = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
            lRptColIdx += 1
        End With
        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
            .ColumnGroupByName = "patient_age_unformatted"
            lRptColIdx += 1
        End With
        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
            .ColumnGroupByName = "patient_age_in_months"
            lRptColIdx += 1
        End With
        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2471
            .ColumnGroupByName = "patient_age_dos_unformatted"
            lRptColIdx += 1
        End With
        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2627
            .ColumnGroupByName = "patient_age_in_months_on_dos"
            lRptColIdx += 1
        End With
        With gacColumns(lRptColIdx)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            ' isnull in the grouping makes a NULL record number and an empty one share a group.
            .FormatCol = 87
            .ColumnAlias = 214
            .ColumnGroupByName = "isnull(med_rec_nbr,'')"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "11,92"
            .ColumnGroupByName = "patient_type_id"
            .ColumnAlias = 99
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            ' Src Type groups on the qualified fst.source_type_desc, while its filter uses the
            ' bare source_type_desc.
            .ColumnGroupByName = "fst.source_type_desc"
            .SQLStatement = "24"
            .ColumnAlias = 93
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Payer Name"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            ' Payer Name groups on isnull of the name, so rows with no payer name and rows with an
            ' empty one share one group.
            .ColumnGroupByName = "isnull(fst.payer_name,'')"
            .SQLStatement = "18"
            .ColumnAlias = 263
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' The payer subgroup captions come from GetPayerSubGrp1Name and GetPayerSubGrp2Name on
            ' each run. Grouping uses the subgrouping ids, and filtering uses the descriptions.
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnGroupByName = "payer_subgrouping1_id"
            .SQLStatement = "84"
            .ColumnAlias = 79
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .SQLStatement = "84"
            .ColumnGroupByName = "payer_subgrouping2_id"
            .ColumnAlias = 80
            .FilterType = 1
            lRptColIdx += 1
        End With
        
        With gacColumns(lRptColIdx)
            ' Contracted Ind and Rental Ind set ColumnAlign 1 together with FormatCol 45.
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnGroupByName = "contracted_payer_ind"
            .ColumnAlias = 2637
            .ColumnAlign = 1
            .FormatCol = 45
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Sec Payer"
            .ColumnWidth = 0
            .FilterColumn = "ins2_name"
            ' The secondary and tertiary payer columns group on the plain fst. name without
            ' isnull.
            .ColumnGroupByName = "fst.ins2_name"
            .ColumnAlias = 232
            .SQLStatement = 54
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Tert Payer"
            .ColumnWidth = 0
            .FilterColumn = "ins3_name"
            .ColumnGroupByName = "fst.ins3_name"
            .ColumnAlias = 425
            .SQLStatement = 55
            lRptColIdx += 1
        End With

        'Add financial class to the report
        With gacColumns(lRptColIdx)
            .ColumnName = "Fin Class"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc" 'actual name in the database.
            ' isnull merges NULL and empty financial class descriptions into one group.
            .ColumnGroupByName = "isnull(fst.financial_class_desc,'')"
            .SQLStatement = "19,20"
            .ColumnAlias = 153
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Type"
            .ColumnWidth = 80
            .FilterColumn = "type_name"
            ' Type and Tran Cd are fourth and fifth in sort order. Unlike the three SortOrder
            ' columns above them, they set neither ColumnGroupBy nor PageBreak.
            .SortOrder = 4
            .ColumnGroupByName = "fst.type_name"
            .SQLStatement = "23"
            .ColumnAlias = 74
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 80
            .FilterColumn = "tran_code_desc"
            .SortOrder = 5
            .ColumnGroupByName = "fst.tran_code_desc"
            .SQLStatement = "22"
            .ColumnAlias = 105
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' SubTotal and ReportTotal with type 1 appear on Count, Tran Amt, Chg Amt, Qty, Ded
            ' Amt and each RVU total. Per-unit values such as Unit Price and the single RVU
            ' columns carry neither flag.
            .ColumnName = "Count"
            .ColumnWidth = 27
            .ColumnAlign = 2
            ' In this two-section format the part before the semicolon covers positive and zero
            ' values and the part after covers negatives: 1234.5 shows as 1,234.50 and -1234.5 as
            ' -1,234.50.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "tran_code_count"
            .FormatCol = 67
            .ColumnAlias = 548
            ' Count shares filter type 7 with all sixteen RVU columns.
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Tran Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            ' With this currency format, 1500 shows as $1,500.00 and -20 as -$20.00. Filter type 5
            ' and FormatCol 67 recur on every money column.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "tran_amt"
            .FormatCol = 67
            .ColumnAlias = 434
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Sv It"
            .ColumnWidth = 0
            .FilterColumn = "service_item_id"
            .ColumnGroupByName = "service_item_id"
            .ColumnAlias = 118
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_item_description"
            .ColumnGroupByName = "service_item_description"
            .ColumnAlias = 119
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "unit_price"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            ' Unit Price groups on its own value and is not totalled, unlike the charge amount
            ' below it.
            .ColumnGroupByName = "unit_price"
            .FormatCol = 67
            .ColumnAlias = 126
            .FilterType = 5
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "charge_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 67
            .ColumnAlias = 125
            .FilterType = 5
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Qty"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "quantity"
            ' This format drops decimals: 1234 shows as 1,234 and -7 as -7.
            .ColumnFormat = "#,##0;-#,##0"
            .FormatCol = 67
            .ColumnAlias = 127
            .FilterType = 3
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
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
            .FormatCol = 67
            ' Ded Amt is the only totalled column that also sets a ColumnGroupByName.
            .ColumnGroupByName = "fst.deductible_amt"
            .ColumnAlias = 112
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' In Visual Basic, comparing a string with Nothing using <> treats Nothing as an empty
            ' string. A missing label and an empty label therefore both fall back to the literal
            ' caption. IIf evaluates both branches before it chooses, which has no side effects
            ' here.
            .ColumnName = IIf(RVULabels(1) <> Nothing, RVULabels(1), "RVU 1")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu1"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu1"
            .FormatCol = 67
            .ColumnAlias = 129
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' A label "ABC" gives "ABC Total". With no label the fallback is "RVU Total 1", so the
            ' word order differs between the labelled and unlabelled cases. Each RVU pair reads
            ' the same RVULabels index for both of its captions.
            .ColumnName = IIf(RVULabels(1) <> Nothing, RVULabels(1) & " Total", "RVU Total 1")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu1_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .FormatCol = 67
            .ColumnAlias = 130
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(2) <> Nothing, RVULabels(2), "RVU 2")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu2"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu2"
            .FormatCol = 67
            .ColumnAlias = 131
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(2) <> Nothing, RVULabels(2) & " Total", "RVU Total 2")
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
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(3) <> Nothing, RVULabels(3), "RVU 3")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu3"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu3"
            .FormatCol = 67
            .ColumnAlias = 133
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(3) <> Nothing, RVULabels(3) & " Total", "RVU Total 3")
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
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(4) <> Nothing, RVULabels(4), "RVU 4")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu4"
            .ColumnFormat = "##0.00"
            .ColumnGroupByName = "rvu4"
            .FormatCol = 67
            .ColumnAlias = 135
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(4) <> Nothing, RVULabels(4) & " Total", "RVU Total 4")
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
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(5) <> Nothing, RVULabels(5), "RVU 5")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu5"
            ' RVU columns 5 to 8 differ from columns 1 to 4. They use the format "#.#0" and set no
            ' FormatCol, so FormatCol keeps the value a new column object holds. Their totals also
            ' set no FormatCol.
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu5"
            .ColumnAlias = 1795
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(5) <> Nothing, RVULabels(5) & " Total", "RVU Total 5")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu5_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1796
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(6) <> Nothing, RVULabels(6), "RVU 6")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu6"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu6"
            .ColumnAlias = 1797
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(6) <> Nothing, RVULabels(6) & " Total", "RVU Total 6")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "rvu6_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1798
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With


        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(7) <> Nothing, RVULabels(7), "RVU 7")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu7"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu7"
            .ColumnAlias = 1799
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(7) <> Nothing, RVULabels(7) & " Total", "RVU Total 7")
            .ColumnWidth = 0
            .ColumnAlign = 2


            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1

            .FilterColumn = "rvu7_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1800
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With


        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(8) <> Nothing, RVULabels(8), "RVU 8")
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "rvu8"
            .ColumnFormat = "#.#0"
            .ColumnGroupByName = "rvu8"
            .ColumnAlias = 1801
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(RVULabels(8) <> Nothing, RVULabels(8) & " Total", "RVU Total 8")
            .ColumnWidth = 0
            .ColumnAlign = 2


            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1

            .FilterColumn = "rvu8_total"
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = 1802
            .SQLStatement = "33"
            .FilterType = 7
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .ColumnGroupByName = "department"
            .SQLStatement = "67"
            .ColumnAlias = 145
            ' Department is the only column that sets ColumnTempTblType. Every other column keeps
            ' the value of a new column object.
            .ColumnTempTblType = 64
            .FilterType = 1

            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .ColumnGroupByName = "modality"
            .SQLStatement = "68"
            .ColumnAlias = 146
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            ' The component, place of service and revenue code columns group on isnull of the
            ' code, so NULL and empty codes land in one group.
            .ColumnGroupByName = "isnull(component,'')"
            .SQLStatement = "66"
            .ColumnAlias = 147
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .ColumnGroupByName = "isnull(place_of_service,'')"
            .SQLStatement = "69"
            .ColumnAlias = 148
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .ColumnGroupByName = "isnull(revenue_code,'')"
            .ColumnAlias = 150
            lRptColIdx += 1
        End With


        With gacColumns(lRptColIdx)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnGroupByName = "aftercare_days"
            .ColumnAlign = 2
            .ColumnAlias = 151
            ' Aft Care is a numeric column with filter type 3 and ColumnAlign 2. It groups on the
            ' raw day count.
            .FilterType = 3
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Out"
            .ColumnWidth = 0
            .FilterColumn = "outsource_ind"
            .ColumnGroupByName = "isnull(outsource_ind,'')"
            .FormatCol = 45
            .ColumnAlias = 179
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Out Dt"
            .ColumnWidth = 0
            .FilterColumn = "outsource_date"
            ' isnull with an empty string here applies to a date column, so a NULL date and
            ' whatever the database makes of '' share a group.
            .ColumnGroupByName = "isnull(outsource_date,'')"
            .FormatCol = 13
            .ColumnAlias = 178
            .FilterType = 2
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Out Agency"
            .ColumnWidth = 0
            .FilterColumn = "outsource_agency_desc"
            ' CBool converts the practice preference. When the outsourcing vendor preference is
            ' off, the filter type becomes 1. When it is on, the column keeps the loop's 6.
            ' Grouping uses the agency id, and filtering uses the description.
            If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.OutsourcingVisitVendor, False)) Then
                .FilterType = 1
            End If
            .ColumnGroupByName = "outsource_agency_id"
            .SQLStatement = "87"
            .ColumnAlias = 180
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' Declaring sPrefValue inside the With block scopes it to this block, which is why
            ' each of the fourteen user-defined blocks can declare its own copy. A label that is
            ' Nothing or empty gives the caption ud_demo1 and width -1, the same width the two
            ' hidden id columns at the end use. Any other label gives its own text and width 0.
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CountyLabel, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo1", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            ' Grouping for every user-defined column uses the fst. id column, while filtering uses
            ' the bare field name.
            .ColumnGroupByName = "fst.ud_demo1_id"
            .SQLStatement = "73"
            .ColumnAlias = 181
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.School2Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo2", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .ColumnGroupByName = "fst.ud_demo2_id"
            .SQLStatement = "74"
            .ColumnAlias = 182
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.School3Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo3", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .ColumnGroupByName = "fst.ud_demo3_id"
            .SQLStatement = "75"
            .ColumnAlias = 183
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.School4Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo4", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .ColumnGroupByName = "fst.ud_demo4_id"
            .SQLStatement = "76"
            .ColumnAlias = 184
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup1Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo5", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .ColumnGroupByName = "fst.ud_demo5_id"
            .SQLStatement = "77"
            .ColumnAlias = 185
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup2Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo6", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .ColumnGroupByName = "fst.ud_demo6_id"
            .SQLStatement = "78"
            .ColumnAlias = 186
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup3Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo7", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .ColumnGroupByName = "fst.ud_demo7_id"
            .SQLStatement = "79"
            .ColumnAlias = 187
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup4Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo8", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .ColumnGroupByName = "fst.ud_demo8_id"
            .SQLStatement = "80"
            .ColumnAlias = 188
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup5Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo9", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .ColumnGroupByName = "fst.ud_demo9_id"
            .SQLStatement = "81"
            .ColumnAlias = 189
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup6Label, False)
            .ColumnName = IIf(sPrefValue = Nothing, "ud_demo10", sPrefValue)
            .ColumnWidth = IIf(sPrefValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .ColumnGroupByName = "fst.ud_demo10_id"
            .SQLStatement = "82"
            .ColumnAlias = 190
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup7Label, False)
            ' From ud_demo11 onward the check goes through Trim, so a label of only spaces also
            ' falls back to the field name with width -1. In ud_demo1 through ud_demo10 a label of
            ' spaces counts as set and appears as the caption. Trim of Nothing returns an empty
            ' string, so a missing preference does not throw here.
            .ColumnName = IIf(Trim(sPrefValue) <> Nothing, sPrefValue, "ud_demo11")
            .ColumnWidth = IIf(Trim(sPrefValue) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo11"
            .ColumnGroupByName = "fst.ud_demo11_id"
            .SQLStatement = "110"
            .ColumnAlias = 2570
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup8Label, False)
            .ColumnName = IIf(Trim(sPrefValue) <> Nothing, sPrefValue, "ud_demo12")
            .ColumnWidth = IIf(Trim(sPrefValue) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo12"
            .ColumnGroupByName = "fst.ud_demo12_id"
            .SQLStatement = "111"
            .ColumnAlias = 2571
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup9Label, False)
            .ColumnName = IIf(Trim(sPrefValue) <> Nothing, sPrefValue, "ud_demo13")
            .ColumnWidth = IIf(Trim(sPrefValue) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo13"
            .ColumnGroupByName = "fst.ud_demo13_id"
            .SQLStatement = "112"
            .ColumnAlias = 2572
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            Dim sPrefValue As String = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CodingGroup10Label, False)
            .ColumnName = IIf(Trim(sPrefValue) <> Nothing, sPrefValue, "ud_demo14")
            .ColumnWidth = IIf(Trim(sPrefValue) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo14"
            .ColumnGroupByName = "fst.ud_demo14_id"
            .SQLStatement = "113"
            .ColumnAlias = 2573
            lRptColIdx += 1
        End With


        With gacColumns(lRptColIdx)
            ' These labels come from practice preferences, not the enterprise preferences used
            ' above, and follow the trimmed fallback rule. For example, a blank Provider1Label
            ' gives the caption "Pat Prov1" and width -1, while a set label gives its text and
            ' width 0.
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider1Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov1")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
            .SQLStatement = "41"
            ' Each patient-provider column groups on the same name field it filters on.
            .ColumnGroupByName = "pat_prov_name_1"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider2Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov2")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
            .SQLStatement = "42"
            .ColumnGroupByName = "pat_prov_name_2"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider3Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov3")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
            .SQLStatement = "43"
            .ColumnGroupByName = "pat_prov_name_3"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider4Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov4")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
            .SQLStatement = "44"
            .ColumnGroupByName = "pat_prov_name_4"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider5Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov5")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
            .SQLStatement = "45"
            .ColumnGroupByName = "pat_prov_name_5"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider6Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov6")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
            .SQLStatement = "46"
            .ColumnGroupByName = "pat_prov_name_6"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider7Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov7")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
            .SQLStatement = "47"
            .ColumnGroupByName = "pat_prov_name_7"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider8Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov8")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
            .SQLStatement = "48"
            .ColumnGroupByName = "pat_prov_name_8"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider9Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov9")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
            .SQLStatement = "49"
            .ColumnGroupByName = "pat_prov_name_9"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider10Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov10")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
            .SQLStatement = "50"
            .ColumnGroupByName = "pat_prov_name_10"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider11Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov11")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
            .SQLStatement = "51"
            .ColumnGroupByName = "pat_prov_name_11"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            sPrac1 = gcODBC.GetPracticePref(PreferenceKeyID.Provider12Label, False)
            .ColumnName = IIf(Trim(sPrac1) <> Nothing, sPrac1, "Pat Prov12")
            .ColumnWidth = IIf(Trim(sPrac1) <> Nothing, 0, -1)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
            .SQLStatement = "52"
            .ColumnGroupByName = "pat_prov_name_12"

            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .ColumnGroupByName = "marketing_desc"
            ' All four marketing columns list 11 first in SQLStatement, like the encounter-level
            ' provider columns.
            .SQLStatement = "11,53"
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "11,88"
            .ColumnAlias = 1037
            .ColumnGroupByName = "mrkt_plan"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "11,89,90,91"
            .ColumnAlias = 1038
            ' Grouping on source id, source type and comments together keeps rows with equal
            ' comments but different sources apart.
            .ColumnGroupByName = "mrkt_source_id, mrkt_source_type, mrkt_comments"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .ColumnAlias = 1794
            .ColumnGroupByName = "mrkt_details"
            .SQLStatement = "11"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' The UseDtlUDS enterprise preference is read twice per block, once for the caption
            ' and once for the width, and again in each UDS block after this one. When it is true,
            ' the caption is readable text with width 0. Otherwise the caption is the raw field
            ' name and the width is -1.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "93"
            .ColumnAlias = 404
            .ColumnGroupByName = "uds_homeless_status_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "94"
            .ColumnAlias = 405
            .ColumnGroupByName = "uds_migrant_worker_status_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "95"
            .ColumnAlias = 406
            .ColumnGroupByName = "uds_language_barrier_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "96"
            .ColumnAlias = 407
            .ColumnGroupByName = "uds_primary_med_coverage_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' Race groups on its description, unlike the neighbouring UDS columns, which group on
            ' an id.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = 0
            .SQLStatement = "56"
            .ColumnAlias = 2283
            .ColumnGroupByName = "race_desc"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "98"
            .ColumnAlias = 2284
            .ColumnGroupByName = "ethnicity_id"
            lRptColIdx += 1
        End With


        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "99"
            .ColumnAlias = 2285
            .ColumnGroupByName = "uds_tribal_affiliation_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "100"
            .ColumnAlias = 2286
            .ColumnGroupByName = "uds_blood_quantum_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "101"
            .ColumnAlias = 2203
            .ColumnGroupByName = "uds_school_hlth_ctr_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "102"
            .ColumnAlias = 2202
            .ColumnGroupByName = "uds_pub_hsng_pri_care_id"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "103"
            .ColumnAlias = 2287
            ' Veteran status groups on uds_veteran_status, not on an _id column as most UDS blocks
            ' here do.
            .ColumnGroupByName = "uds_veteran_status"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnGroupByName = "uds_descendancy_id"
            .ColumnAlign = 0
            .SQLStatement = 104
            .ColumnAlias = 2464
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnGroupByName = "uds_ihs_elig_status_id"
            .ColumnAlign = 0
            .SQLStatement = 105
            .ColumnAlias = 2462
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnGroupByName = "uds_tribal_class_id"
            .ColumnAlign = 0
            .SQLStatement = 106
            .ColumnAlias = 2463
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' Community Code does not depend on UseDtlUDS: its caption and width are fixed, and it
            ' still carries a SQLStatement.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .ColumnGroupByName = "community_code_id"
            .SQLStatement = 107
            .ColumnAlias = 2289
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' The consent indicator and consent date set no SQLStatement. The indicator uses the
            ' shared indicator FormatCol 45, and the date uses the date pairing of FormatCol 13
            ' with filter type 2.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .ColumnGroupByName = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .ColumnGroupByName = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnGroupByName = "enc_homeless_status_id"
            .ColumnAlign = 0
            .SQLStatement = 108
            .ColumnAlias = 2503
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UseDtlUDS, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnGroupByName = "primary_dental_prov_id"
            .ColumnAlign = 0
            .SQLStatement = 109
            .ColumnAlias = 2504
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' Each of the three encounter rate pairs is a text SIM column followed by an amount.
            ' The amount uses filter type 5, FormatCol 67 and ColumnAlign 2 like the other money
            ' columns, and it sets ReportTotalType 1 without setting ReportTotal or SubTotal.
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = 2591
            .ColumnGroupByName = "prim_enc_rate_sim"

            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "prim_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = 2
            .ColumnAlias = 2592
            .ColumnGroupByName = "prim_enc_rate_amt"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = 2593
            .ColumnGroupByName = "sec_enc_rate_sim"

            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "sec_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = 2
            .ColumnAlias = 2594
            .ColumnGroupByName = "sec_enc_rate_amt"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlign = 0
            .ColumnAlias = 2595
            .ColumnGroupByName = "ter_enc_rate_sim"

            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "ter_enc_rate_amt"
            .FormatCol = 67
            .ColumnAlign = 2
            .ColumnAlias = 2596
            .ColumnGroupByName = "ter_enc_rate_amt"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "Rental Ind"
            .ColumnWidth = 0
            .FilterColumn = "rental_ind"
            .ColumnAlias = 2756
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnGroupByName = "rental_ind"
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            ' The two trailing id columns take width -1 and no ColumnGroupByName. Their ColumnType
            ' values 1 and 32 are the only ColumnType values besides 4 on practice and 5 on
            ' location.
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 1420
            .FilterType = 1
            lRptColIdx += 1
        End With

        With gacColumns(lRptColIdx)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
            ' This final increment leaves the cursor at 137, one past the upper bound of 136, and
            ' nothing reads it afterwards.
            lRptColIdx += 1
        End With

    End Sub

End Module
