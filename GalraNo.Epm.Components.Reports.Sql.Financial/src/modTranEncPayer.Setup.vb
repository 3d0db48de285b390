Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modTranEncPayer

    ''' <summary>
    ''' The payments (sType 'C'), adjustments ('A') or refunds ('R') by the encounter's primary payer: one row per
    ''' line item of each transaction of the type on an encounter, its amount in tran_amt (the line item's paid or,
    ''' for an adjustment or refund, adjusted amount), its payer and financial class (and the payer and financial class tabs)
    ''' the encounter's primary payer's, or self-pay where the encounter has none. Built as modLineItemTransSql
    ''' builds the line item reports, with the steps numbered as its columns (NGSetupTransactionEncounterPayersCols)
    ''' name them: besides the payments report's steps (moved to its numbers), 8 the refund's address, 9 its
    ''' vendor's user-defined fields, 28 the encounter's number as the source's and its rental flag, 64 the payer's
    ''' subgroups, 90 the sliding fee adjustment, 108 the family size and income and 121 the refund address's county.
    ''' </summary>
    Public Sub NGSetupTransactionEncounterPayer(ByVal sType As String)
        Dim sTbl As String
        Dim iCodeTab As Short
        Dim i As Short
        Dim sSet As String = vbNullString

        If sType = "A" Then
            iCodeTab = BelraVo.TT_ADJ_CODE
        ElseIf sType = "R" Then
            iCodeTab = BelraVo.TT_REFUND_CODE
        Else
            iCodeTab = BelraVo.TT_PAY_CODE
        End If

        Call SetupLineItemTrans(sType, "tran_amt", iCodeTab, 136, New Short() {},
            ", payer_subgrouping1_desc varchar(100) null, payer_subgrouping2_desc varchar(100) null, " &
            "sliding_fee_sched_dtl_desc varchar(100) null, hist_family_size_nbr integer null, hist_family_income numeric(19,2) null, percentage_discount numeric(19,2) null, " &
            "family_size_nbr integer null, family_income numeric(19,2) null, refused_to_report_ind char(1) null, refund_to_name varchar(50) null, refund_address_line1 varchar(55) null, " &
            "refund_address_line2 varchar(55) null, refund_city varchar(35) null, refund_state varchar(3) null, refund_zip char(9) null, refund_country_id uniqueidentifier null, " &
            "refund_county_id uniqueidentifier null, refund_county_desc varchar(100) null, refund_ud_field1 varchar(50) null, refund_ud_field2 varchar(50) null, refund_ud_field3 varchar(50) null, " &
            "refund_ud_field4 varchar(50) null, refund_ud_field5 varchar(50) null, refund_ud_field6 varchar(50) null, refund_ud_field7 varchar(50) null, refund_ud_field8 varchar(50) null, " &
            "refund_ud_field9 varchar(50) null, refund_ud_field10 varchar(50) null, resubmission_reference_nbr varchar(50) null, rental_ind char(1) null",
            IIf(sType = "A" Or sType = "R", "td.adj_amt", "td.paid_amt").ToString(), "fin")
        sTbl = gacTempTbls(1).TempTblName

        ' The payments report's steps at this report's numbers.
        Call MoveLineItemSteps(143, New Short() {12, 14, 13, 15, 14, 16, 15, 17, 16, 18, 17, 19, 18, 20, 19, 21, 20, 22, 21, 23, 22, 24, 23, 25,
            25, 27, 26, 28, 27, 0, 28, 0, 29, 0, 30, 32, 31, 33, 32, 34, 33, 35, 34, 36, 35, 37, 36, 38, 37, 39, 38, 40, 39, 41, 40, 42,
            41, 43, 42, 44, 43, 45, 44, 46, 45, 47, 46, 48, 47, 49, 48, 50, 49, 51, 50, 52, 51, 53, 52, 54, 53, 55, 54, 56, 55, 57,
            56, 58, 57, 59, 58, 60, 59, 62, 60, 63, 62, 65, 63, 66, 64, 67, 65, 68, 66, 69, 67, 70, 68, 71, 69, 72, 70, 73, 71, 74,
            72, 75, 73, 76, 74, 77, 75, 78, 76, 79, 77, 80, 78, 81, 79, 82, 80, 83, 81, 84, 82, 85, 83, 86, 84, 87, 85, 88, 86, 89,
            87, 91, 88, 92, 89, 93, 90, 94, 91, 95, 92, 96, 93, 97, 94, 98, 95, 99, 96, 100, 97, 101, 98, 102, 99, 103, 100, 104,
            101, 105, 102, 106, 103, 107, 104, 109, 105, 110, 106, 111, 107, 112, 108, 113, 109, 114, 110, 115, 111, 116, 112, 117,
            113, 118, 114, 119, 116, 123, 121, 128, 122, 129, 123, 130, 124, 131, 125, 132, 126, 133, 127, 134, 128, 135,
            133, 140, 134, 141, 135, 142, 136, 143})

        '2 to 5. The line items of the encounters, their payer the encounter's primary payer (2, 4) or none (3, 5).
        For i = 2 To 5
            gacTransTS(i).Sql = Replace(Replace(Replace(gacTransTS(i).Sql, "LEFT OUTER JOIN charges c ",
                "JOIN patient_encounter pe ON (td.source_id = pe.enc_id and td.practice_id = pe.practice_id and td.source_type = 'V') LEFT OUTER JOIN charges c "),
                "JOIN payer_mstr pm ON t.payer_id = pm.payer_id ", "JOIN payer_mstr pm ON pe.cob1_payer_id = pm.payer_id "), " and t.payer_id is null", " and pe.cob1_payer_id is null")
        Next i

        '8. The refund's address; 9 its vendor's user-defined fields.
        gacTransTS(8).Sql = LineItemUpdate(sTbl, "refund_to_name = t.refund_to_name~ refund_address_line1 = t.refund_address_line1~ refund_address_line2 = t.refund_address_line2~ " &
            "refund_city = t.refund_city~ refund_state = t.refund_state~ refund_zip = t.refund_zip~ refund_country_id = t.refund_country_id~ refund_county_id = t.refund_county_id~ " &
            "resubmission_reference_nbr = t.resubmission_reference_nbr", "transactions t", sTbl & ".trans_id = t.trans_id")
        For i = 1 To 10
            sSet = sSet & IIf(i > 1, "~ ", "").ToString() & "refund_ud_field" & i & " = ve.ud_field" & i
        Next i
        gacTransTS(9).Sql = LineItemUpdate(sTbl, sSet, "transactions t, vendor_ext ve", sTbl & ".trans_id = t.trans_id and t.external_id1 = ve.vendor_ext_id and t.external_id2 = ve.pay_to_code")
        '28. The encounter's number as the source's, and its rental flag.
        gacTransTS(28).Sql = LineItemUpdate(sTbl, "source_nbr = pe.enc_nbr~ rental_ind = pe.rental_ind", "patient_encounter pe", sTbl & ".source_id = pe.enc_id")
        '64. The payer's subgroups.
        gacTransTS(64).Sql = LineItemUpdate(sTbl, "payer_subgrouping1_desc = ml1.mstr_list_item_desc~ payer_subgrouping2_desc = ml2.mstr_list_item_desc",
            "payer_mstr pm LEFT OUTER JOIN mstr_lists ml1 ON (pm.payer_subgrouping1_id = ml1.mstr_list_item_id and ml1.mstr_list_type = 'payer_subgrouping') " &
            "LEFT OUTER JOIN mstr_lists ml2 ON (pm.payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping')", sTbl & ".payer_id = pm.payer_id")
        '90. The sliding fee adjustment; 108 the family size and income; 121 the refund address's county.
        gacTransTS(90).Sql = LineItemSlidingFee(sTbl)
        gacTransTS(108).Sql = LineItemFamily(sTbl)
        gacTransTS(121).Sql = LineItemListDesc(sTbl, "refund_county_desc", "refund_county_id", "county")

        Call NGSetupTransactionEncounterPayersCols(sType)
    End Sub

End Module
