' Numbers transaction types zero to three, zero being None.
Option Strict On
Option Explicit On
Public Enum TransactionTypeConstants
    mmTransTypeNone = 0
    mmTransTypeAdjustment = 1
    mmTransTypePayment = 2
    mmTransTypeRefund = 3
End Enum
