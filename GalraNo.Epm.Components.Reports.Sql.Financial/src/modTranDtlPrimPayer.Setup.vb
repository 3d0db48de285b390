Partial Module modTranDtlPrimPayer

    ''' <summary>
    ''' The monthly transaction detail by primary payer ("Transaction Summary With Transaction Code - Primary Payer"):
    ''' the posted line items of the post date range counted and summed by transaction type and code under their
    ''' encounter's primary payer (the monthly transaction detail with the payer split); the columns are
    ''' SetupRptColumns'.
    ''' </summary>
    Public Sub NGSetupMonthlyTransDetailPrimaryPayer()
        Call SetupRptColumns()
        Call SetupMonthlyTrans(True, True, "fst", "fin")
    End Sub

End Module
