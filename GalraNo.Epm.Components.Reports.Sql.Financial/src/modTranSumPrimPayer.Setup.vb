Partial Module modTranSumPrimPayer

    ''' <summary>
    ''' The monthly transaction summary by primary payer ("Transaction Summary - Primary Payer"): the transaction
    ''' summary with each charge and line item under its encounter's primary payer; the columns are
    ''' NGSetupMonthlyTransSummaryPrimaryPayerColumns'.
    ''' </summary>
    Public Sub NGSetupMonthlyTransSummaryPrimaryPayer()
        Call NGSetupMonthlyTransSummaryPrimaryPayerColumns()
        Call SetupMonthlyTrans(True, False, "fin", "f")
    End Sub

End Module
