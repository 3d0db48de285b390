' Numbers two source types, with charge as zero and scheduling as one.
Option Strict On
Option Explicit On
Public Enum eMCSourceType
    mmMCSourceCharge = 0
    mmMCSourceScheduling = 1
End Enum
