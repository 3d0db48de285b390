' Numbers payment entry modes zero to four, zero being None.
Option Strict On
Option Explicit On
Public Enum PaymentEntryModeConstants
    mmPayEntryModeNone = 0
    mmPayEntryModeNew = 1
    mmPayEntryModeEdit = 2
    mmPayEntryModeView = 3
    mmPayEntryModeBatch = 4
End Enum
