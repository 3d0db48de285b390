Option Strict On
Option Explicit On
''' <summary>
''' Value 4 is not defined; the numbering skips from 3 to 5.
''' </summary>
Public Enum SystemTransactionTypeConstants
    mmSystemTransNone = 0
    mmSystemTransVoid = 1
    mmSystemTransAutoAdj = 2
    mmSystemTransBadDebt = 3
    mmSystemTransUnappTransfer = 5
    mmSystemTransUnappUsage = 6
    mmSystemTransUnappCCcreditOffset = 7
    ' Other names the callers use: a void, and the card-credit offset of an unapplied amount; and
    ' the unapplied amount of a visit.
    mmSystemVoidTransaction = mmSystemTransVoid
    mmTRansSysCCforUnapp = mmSystemTransUnappCCcreditOffset
    mmTRansVisitUnApp = 8
End Enum
