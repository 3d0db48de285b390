' Numbers specific payers ten to fourteen, so zero matches no member.
Option Strict On
Option Explicit On
Public Enum TransactionPayerSpecificConstants
    mmTransPayerCOB1 = 10
    mmTransPayerCOB2 = 11
    mmTransPayerCOB3 = 12
    mmTransPayerPatient = 13
    mmTransPayerOther = 14
End Enum
