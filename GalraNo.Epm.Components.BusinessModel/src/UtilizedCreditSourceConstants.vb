' Numbers utilized credit sources zero to three, zero being None.
Option Strict On
Option Explicit On
Public Enum UtilizedCreditSourceConstants
    mmUtilCreditSrcNone = 0
    mmUtilCreditSrcAccount = 1
    mmUtilCreditSrcEncounter = 2
    mmUtilCreditSrcInvoice = 3
End Enum
