Partial Module modTranSum

    ''' <summary>
    ''' The monthly transaction summary ("Transaction Summary"): the charges and the posted payments, adjustments and
    ''' refunds of the process date range, counted and summed by the columns the report shows (practice, location and
    ''' rendering provider at first), each line item under its transaction's payer; the columns are SetupRptColumns'.
    ''' </summary>
    Public Sub NGSetupMonthlyTransSummary()
        Call SetupRptColumns()
        Call SetupMonthlyTrans(False, False, "fin", "f")
    End Sub

End Module
