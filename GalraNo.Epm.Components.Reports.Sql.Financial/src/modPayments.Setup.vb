Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App

Partial Module modPayments

    ''' <summary>
    ''' The payments report: one row per line item of each payment (transactions of type 'C' and their
    ''' trans_detail rows), with the temp tables of its list tabs, the numbered steps that its columns
    ''' (NGSetupPayments2) name in their SQLStatement, its filter fields and the final select.
    ''' </summary>
    ''' <summary>
    ''' The payments report: one row per line item of each payment (transactions of type 'C' and their
    ''' trans_detail rows), built as modLineItemTransSql builds the line item reports, with the steps
    ''' numbered as its columns (NGSetupPayments2) name them.
    ''' </summary>
    Public Sub NGSetupPayments()
        Call SetupLineItemTrans("C", "paid_amt", BelraVo.TT_PAY_CODE, 136, New Short() {}, "")
        Call NGSetupPayments2()
    End Sub

End Module
