Option Strict On
Option Explicit On
''' <summary>
''' These are sequential values, not bit flags, so combining them with Or yields another member. For
''' example, FIFO Or OutBal gives 1 Or 2 = 3, which is WeightDist.
''' </summary>
Public Enum TransactionSpreadMethodConstants
    mmTransSpreadMethodNone = 0
    mmTransSpreadMethodFIFO = 1
    ' The OutBal spread method relies on the current outstanding balance of each invoice to
    ' determine how much of a payment should be applied to each invoice.  This method uses the
    ' formula:  Amount to apply = outstanding balance on the invoice / total outstanding
    mmTransSpreadMethodOutBal = 2
    ' The Weighted Distribution spread method relies on user distributions of individual line item amounts
    ' This is a Payment only spread method -- its use does not apply to Adjustments
    mmTransSpreadMethodWeightDist = 3
    mmTransSpreadMethodPctOfCharge = 4
    ' The FIFOPRD spread method applies a payment to invoices on a FIFO basis, prioritizing
    ' invoices based on the claim's Payer Sequence Number.  This is a payment-only feature.
    mmTransSpreadMethodFIFOPRD = 5
End Enum
