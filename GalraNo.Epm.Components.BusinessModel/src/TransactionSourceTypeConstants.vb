' Numbers transaction source types zero to four, zero being None.
Option Strict On
Option Explicit On
Public Enum TransactionSourceTypeConstants
    mmTransSourceTypeNone = 0
    mmTransSourceTypeAccount = 1
    mmTransSourceTypeBudget = 2
    mmTransSourceTypeInvoice = 3
    mmTransSourceTypeEncounter = 4
End Enum
