' Numbered result codes, named for contract, CPT4 fee schedule, diagnosis, modifier and physician
' participation checks, kept private to the MITAREXManagedCare class.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Shared.Concurrency.Common
Imports GalraNo.Epm.Components.App
Partial Public Class MITAREXManagedCare
  Private Enum SQLReturnConstants
    ''' <summary>
    ''' Counting starts at 1 and each later member adds one, so mmSQLReturnUseContractExcAsBase is
    ''' 15 and mmSQLReturnDatabaseError is 16.
    ''' </summary>
    mmSQLReturnUseContractDefaults = 1
    mmSQLReturnCPT4FeeScheduleFound
    mmSQLReturnInvalidCPT4Diagnosis
    mmSQLReturnValidCPT4Diagnosis
    mmSQLReturnCPT4NoReqDiagnoses
    mmSQLReturnSIMNotFound
    mmSQLReturnSIMFound
    mmSQLReturnPhysNotParticipating
    mmSQLReturnPhysParticipating
    mmSQLReturnCPT4NoReqModifiers
    mmSQLReturnCPT4InvalidModifier
    mmSQLReturnCPT4ValidModifier
    mmSQLReturnContractOutOfRangeCPT4Date
    mmSQLReturnCPT4OutOfRangeContractDate
    mmSQLReturnUseContractExcAsBase
    ' A query failed.
    mmSQLReturnDatabaseError
  End Enum

End Class
