' Stand-in for the report setups that MITAREXFinancialRpts calls and of which the first commit holds
' only the call and the name: each stops with an error that the report listing (129) shows.
Module modFinancialSetupsNamedStandIn

    Private Sub NotAvailable(ByVal sSetup As String)
        Throw New NotSupportedException("The " & sSetup & " report definition is not available.")
    End Sub


    Public Sub NGSetupAnesthesiaConcurrencyAuditLog()
        NotAvailable("anesthesia concurrency audit log")
    End Sub











End Module
