Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modRsnCodeLnItm

    ''' <summary>
    ''' The payments (sType 'C'), adjustments ('A') or refunds ('R') with their reason codes by line item: one row
    ''' per reason code linked to each line item (reason_code_links of type 'D', as the line item's reason codes are
    ''' kept) of each transaction of the type, or one without a reason code for a line item that has none; its
    ''' amount in paid_amt (the adjustment's or refund's adj_amt), its trans_id the break between line items. Built as
    ''' modLineItemTransSql builds the line item reports, with the steps numbered as its columns (SetupRptColumns)
    ''' name them: besides the payments report's steps (moved to its numbers), 8 the refund's address, 23 the
    ''' reason code, 89 the sliding fee adjustment, 90 and 91 the reason code's subgroups, 103 the family size
    ''' and income and 115 the refund address's county; it has no case, encounter payer or poverty columns.
    ''' </summary>
    Public Sub NGSetupReasonCodesByLineItem(ByVal sType As String)
        Dim sTbl As String
        Dim iCodeTab As Short
        Dim i As Short

        If sType = "A" Then
            iCodeTab = BelraVo.TT_ADJ_CODE
        ElseIf sType = "R" Then
            iCodeTab = BelraVo.TT_REFUND_CODE
        Else
            iCodeTab = BelraVo.TT_PAY_CODE
        End If

        Call SetupLineItemTrans(sType, "paid_amt", iCodeTab, 136, New Short() {},
            ", reason_code_id uniqueidentifier null, library_id uniqueidentifier null, break_column uniqueidentifier null, reazon_code char(7) null, reason_code_desc varchar(2600) null, " &
            "reason_code_subgrouping1_id uniqueidentifier null, reason_code_subgrouping2_id uniqueidentifier null, reason_code_subgrp1_desc varchar(100) null, reason_code_subgrp2_desc varchar(100) null, " &
            "sliding_fee_sched_dtl_desc varchar(100) null, hist_family_size_nbr integer null, hist_family_income numeric(19,2) null, percentage_discount numeric(19,2) null, " &
            "family_size_nbr integer null, family_income numeric(19,2) null, refused_to_report_ind char(1) null, refund_address_line1 varchar(55) null, refund_address_line2 varchar(55) null, " &
            "refund_city varchar(35) null, refund_state varchar(3) null, refund_zip char(9) null, refund_country_id uniqueidentifier null, refund_county_id uniqueidentifier null, " &
            "refund_county_desc varchar(100) null, resubmission_reference_nbr varchar(50) null", IIf(sType = "A" Or sType = "R", "td.adj_amt", "").ToString(), "fin")
        sTbl = gacTempTbls(1).TempTblName

        ' The payments report's steps at this report's numbers.
        Call MoveLineItemSteps(137, New Short() {19, 84, 20, 19, 21, 20, 22, 21, 23, 22, 25, 24, 26, 25, 27, 26, 29, 27, 30, 29, 31, 30, 32, 31,
            33, 32, 34, 33, 35, 34, 36, 35, 37, 36, 38, 37, 39, 38, 40, 39, 41, 40, 42, 41, 43, 42, 59, 60, 60, 59, 64, 65, 65, 66,
            66, 67, 67, 68, 68, 69, 69, 70, 70, 71, 71, 72, 72, 73, 73, 74, 74, 75, 75, 76, 76, 77, 77, 78, 78, 79, 79, 80, 80, 81,
            81, 82, 82, 83, 83, 85, 84, 86, 85, 87, 86, 88, 87, 0, 88, 0, 89, 0, 90, 0, 91, 0, 103, 0, 116, 117,
            121, 122, 122, 123, 123, 124, 124, 125, 125, 126, 126, 127, 127, 128, 128, 129, 133, 134, 134, 135, 135, 136, 136, 137})

        '2 to 5. Each line item once for each of its reason codes.
        For i = 2 To 5
            gacTransTS(i).Sql = Replace(Replace(Replace(gacTransTS(i).Sql, "INSERT INTO " & sTbl & " (practice_id, ", "INSERT INTO " & sTbl & " (reason_code_id, library_id, break_column, practice_id, "),
                "SELECT td.practice_id, ", "SELECT rcl.reason_code_id, rcl.library_id, td.trans_id, td.practice_id, "),
                "LEFT OUTER JOIN charges c ", "LEFT OUTER JOIN reason_code_links rcl ON (td.trans_id = rcl.trans_id and td.charge_id = rcl.charge_id and rcl.reason_code_type = 'D') LEFT OUTER JOIN charges c ")
        Next i

        '8. The refund's address.
        gacTransTS(8).Sql = LineItemUpdate(sTbl, "refund_address_line1 = t.refund_address_line1~ refund_address_line2 = t.refund_address_line2~ refund_city = t.refund_city~ " &
            "refund_state = t.refund_state~ refund_zip = t.refund_zip~ refund_country_id = t.refund_country_id~ refund_county_id = t.refund_county_id~ " &
            "resubmission_reference_nbr = t.resubmission_reference_nbr", "transactions t", sTbl & ".trans_id = t.trans_id")
        '23. The reason code, its description and subgroups; 90, 91 the subgroups' descriptions.
        gacTransTS(23).Sql = LineItemUpdate(sTbl, "reazon_code = r.reazon_code~ reason_code_desc = r.description~ reason_code_subgrouping1_id = r.reason_code_subgrouping1_id~ " &
            "reason_code_subgrouping2_id = r.reason_code_subgrouping2_id", "reason_code_mstr r", sTbl & ".reason_code_id = r.reason_code_id and " & sTbl & ".library_id = r.library_id")
        gacTransTS(90).Sql = LineItemListDesc(sTbl, "reason_code_subgrp1_desc", "reason_code_subgrouping1_id", "reason_code_subgrouping")
        gacTransTS(91).Sql = LineItemListDesc(sTbl, "reason_code_subgrp2_desc", "reason_code_subgrouping2_id", "reason_code_subgrouping")
        '89. The sliding fee adjustment; 103 the family size and income; 115 the refund address's county.
        gacTransTS(89).Sql = LineItemSlidingFee(sTbl)
        gacTransTS(103).Sql = LineItemFamily(sTbl)
        gacTransTS(115).Sql = LineItemListDesc(sTbl, "refund_county_desc", "refund_county_id", "county")

        Call SetupRptColumns(sType)
    End Sub

End Module
