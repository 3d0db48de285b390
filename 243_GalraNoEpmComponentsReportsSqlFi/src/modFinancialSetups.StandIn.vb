' Stand-in for the report setups that MITAREXFinancialRpts calls and whose SQL statements and temp
' tables no part holds (the monthly transaction summary and detail reports, reason codes by line item,
' transactions by encounter payer and collection receivable): each stops with an error that the report
' listing (129) shows, as 082's general statements setup does, instead of handing the designer an empty
' or made-up report.
Module modFinancialSetupsStandIn

    Private Sub NotAvailable(ByVal sSetup As String)
        Throw New NotSupportedException("The " & sSetup & " report definition is not available.")
    End Sub

    Public Sub NGSetupTransactionEncounterPayer(ByVal sType As String)
        NotAvailable("transactions by encounter payer")
    End Sub

    Public Sub NGSetupCollectionReceivable(ByVal bPrimaryPayer As Boolean, ByVal sReportName As String)
        NotAvailable("collection receivable")
    End Sub

    Public Sub NGSetupReasonCodesByLineItem(ByVal sType As String)
        NotAvailable("reason codes by line item")
    End Sub

End Module

Namespace Global.GalraNo.Epm.Components.Reports

    ' The statements of the reason-codes-by-line-item setup above that its columns (modRsnCodeLnItm)
    ' name: the setup is held nowhere, so the numbers only keep the statements apart.
    Friend NotInheritable Class SqlReportConstants
        Public Const UDS_DESCENDANCY_SQL_STATEMENT As Short = 24394
        Public Const UDS_IHS_ELIG_STAT_SQL_STATEMENT As Short = 24395
        Public Const UDS_TRIBAL_CLASS_SQL_STATEMENT As Short = 24396
        Public Const UDS_PRIM_DENTAL_PROV_NAME_SQL_STATEMENT As Short = 24397
        Public Const COMMUNITY_CODE_SQL_STATEMENT As Short = 24398
    End Class

End Namespace
