' Numbers reason code types zero to three, zero being None.
Option Strict On
Option Explicit On
Public Enum ReasonCodeTypeConstants
    mmReasonCodeTypeNone = 0
    mmReasonCodeTypeTrans = 1
    mmReasonCodeTypeDetail = 2
    mmReasonCodeTypeAdjudication = 3
End Enum
