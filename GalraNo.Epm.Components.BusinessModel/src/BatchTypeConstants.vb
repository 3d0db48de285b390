' Gives five batch types the codes one to five, none of them zero.
Option Strict On
Option Explicit On
Public Enum BatchTypeConstants
    mmBatchTypePostBatch = 1
    mmBatchTypeTransDetail = 2
    mmBatchTypeBatchHeader = 3
    mmBatchTypeDeleteParent = 4
    mmBatchTypeDeleteSingle = 5
End Enum
