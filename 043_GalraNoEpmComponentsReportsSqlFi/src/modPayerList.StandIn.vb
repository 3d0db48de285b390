' Stand-in for the payer list report's setup (NGSetupPayerList) and the library list fill
' (PopulateLibMstr) that MITAREXFileMaintRpts.MMRptPayerList and modDocumentFields call. Neither is
' in the part or anywhere else, and no source says what they build, so the payer list stops with an
' error that the report listing shows, as 082's and 243's missing setups do, and the library fill
' does nothing (nothing in the document fields setup reads anything from it).
Module modPayerListStandIn
    Public Sub NGSetupPayerList()
        Throw New NotSupportedException("The payer list report definition is not available.")
    End Sub

    Public Sub PopulateLibMstr()
    End Sub
End Module
