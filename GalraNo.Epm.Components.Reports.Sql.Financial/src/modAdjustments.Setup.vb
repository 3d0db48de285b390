Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modAdjustments

    ''' <summary>
    ''' The adjustments report: one row per line item of each adjustment (transactions of type 'A' and their
    ''' trans_detail rows), built as modLineItemTransSql builds the line item reports, with the steps numbered
    ''' as its columns (NGSetupAdjustmentsCols) name them: besides the payments report's steps, 87 the sliding
    ''' fee adjustment of the line item and 105 the patient's family size and income in force on the date of
    ''' service, which move the payments report's steps from 87, 104 and 115 on by one each.
    ''' </summary>
    Public Sub NGSetupAdjustments()
        Dim sTbl As String

        Call SetupLineItemTrans("A", "adj_amt", BelraVo.TT_ADJ_CODE, 139, New Short() {87, 104, 115},
            ", sliding_fee_sched_dtl_desc varchar(100) null, hist_family_size_nbr integer null, hist_family_income numeric(19,2) null, percentage_discount numeric(19,2) null, " &
            "family_size_nbr integer null, family_income numeric(19,2) null, refused_to_report_ind char(1) null")
        sTbl = gacTempTbls(1).TempTblName

        gacTransTS(87).Sql = LineItemSlidingFee(sTbl)
        ' The payments report's poverty step (103) has no column here.
        gacTransTS(104).Sql = vbNullString
        gacTransTS(105).Sql = LineItemFamily(sTbl)
        gcTrans.Columns = gcTrans.Columns & ", sliding_fee_sched_dtl_desc, hist_family_size_nbr, hist_family_income, percentage_discount, family_size_nbr, family_income, refused_to_report_ind"

        Call NGSetupAdjustmentsCols()
    End Sub

End Module
