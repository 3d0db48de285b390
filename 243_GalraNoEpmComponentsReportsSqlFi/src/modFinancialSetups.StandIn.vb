' Stand-in for the report setups that MITAREXFinancialRpts calls and whose SQL statements and temp
' tables no part holds (the monthly transaction summary and detail reports): each stops with an error that the report
' listing (129) shows, as 082's general statements setup does, instead of handing the designer an empty
' or made-up report.
Module modFinancialSetupsStandIn

    Private Sub NotAvailable(ByVal sSetup As String)
        Throw New NotSupportedException("The " & sSetup & " report definition is not available.")
    End Sub

    Public Sub NGSetupMonthlyTransDetailPrimaryPayer()
        NotAvailable("monthly transaction detail by primary payer")
    End Sub

    Public Sub NGSetupMonthlyTransSummary()
        NotAvailable("monthly transaction summary")
    End Sub

    Public Sub NGSetupMonthlyTransSummaryPrimaryPayer()
        NotAvailable("monthly transaction summary by primary payer")
    End Sub

End Module
