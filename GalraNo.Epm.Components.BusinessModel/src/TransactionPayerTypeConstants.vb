' Numbers payer types zero to two, zero being None.
Option Strict On
Option Explicit On
Public Enum TransactionPayerTypeConstants
    mmTransPayerTypeNone = 0
    mmTransPayerTypePatient = 1
    mmTransPayerTypeThirdParty = 2
End Enum
