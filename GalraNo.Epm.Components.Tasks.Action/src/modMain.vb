''' <summary>
''' Where a transaction comes from (transactions.source_type A, B, I, V), as CheckTransactionApproval and
''' SendTransApprovalEmail take it: 1 account, 2 budget plan (an account's other kind), 3 invoice, 4 encounter.
''' </summary>
Module modMain
    Public Const TransSource_Acct As Integer = 1
    Public Const TransSource_HAcct As Integer = 2
    Public Const TransSource_Invoice As Integer = 3
    Public Const TransSource_Enc As Integer = 4
End Module
