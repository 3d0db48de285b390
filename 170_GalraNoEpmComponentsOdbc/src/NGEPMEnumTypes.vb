Option Strict Off
Option Explicit On
Public Enum DBMSList
  ngSqlServer = 0
  ngOracle = 1
End Enum
''' <summary>
''' Later members count up from 1, so GetUpdatesSQL is 2 and Print is 5.
''' </summary>
Public Enum CounterMode
  ngCounterModeGetNext = 1
  ngCounterModeGetUpdatesSQL
  ngCounterModeDatabase
  ngCounterModeDisplay
  ngCounterModePrint
End Enum
Public Enum CounterType
  ngCounterEncounterInvoice = 1
  ngCounterMedRec
  ngCounterAccount
  ngCounterGrpCnrlNbr
  ngCounterICSBatchNbr
  ngCounterICSDocumentNbr
  ngCounterClaimIdNbr
  ngCounterApptNbr
End Enum
