Option Strict On
Option Explicit On
''' <summary>
''' Each value is one bit, so a single result can carry several errors. For example, MissingDate 8
''' plus MissingAmt 16 gives 24. Bits 8192 through 1048576 are unused.
''' </summary>
Public Enum TransactionValidationErrorConstants
    mmTransErrMissingSystemInfo = 1     'In Use
    mmTransErrMissingSource = 2         'In Use
    mmTransErrMissingFilter = 4         'In Use
    mmTransErrMissingDate = 8           'In Use
    mmTransErrMissingAmt = 16           'In Use
    mmTransErrMissingCode = 32          'In Use
    mmTransErrAdjAppLineItem = 64       'In Use
    mmTransErrInsAppLineItem = 128      'In Use
    mmTransErrBatchDeleted = 256
    mmTransErrBatchPosted = 512
    mmTransErrMissingPayer = 1024       'In Use
    mmTransErrInvalidCode = 2048        'In Use
    mmTransErrNegAppLineItem = 4096     'In Use
    mmTransErrMissingLineItemSysInfo = 2097152 'In Use
    mmTransErrAdjNotBalanced = 4194304     'In Use
    mmTransErrPayNotBalanced = 8388608     'In Use
    mmTransErrMissingLineItemStatus = 16777216 'In Use
    mmTransErrInvalidDenyStatus = 33554432 'In Use
    mmTransErrAdjExceedsUnappliedAmount = 67108864 'In Use
    mmTransErrChargeNotBalanced = 134217728 ' Charge Not Balanced for Charge Entry
    mmTransErrPayExceedsUnappliedAmount = 268435456 'In Use
    ' Other names the callers use for a missing date, amount and code; and a required field left
    ' blank.
    mmTransErrMissingTransDate = mmTransErrMissingDate
    mmTransErrMissingTransAmount = mmTransErrMissingAmt
    mmTransErrMissingTransCode = mmTransErrMissingCode
    mmTransErrMissingRequiredData = 8192
End Enum
