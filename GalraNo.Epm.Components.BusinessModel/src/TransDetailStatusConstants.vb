' Numbers line item status codes one to eleven. No member is zero, so an unset enum value, which
' defaults to zero, matches no named status. None and the null string have separate codes.
Option Strict On
Option Explicit On
Public Enum TransDetailStatusConstants
    mmTransDetailStatusSetToSelf = 1
    mmTransDetailStatusSetToSec = 2
    mmTransDetailStatusSetToTert = 3
    mmTransDetailStatusRebill = 4
    mmTransDetailStatusAppeal = 5
    mmTransDetailStatusDeny = 6
    mmTransDetailStatusNone = 7
    mmTransDetailStatusNullString = 8
    mmTransDetailStatusForToSec = 9
    mmTransDetailStatusForToTert = 10
    mmTransDetailStatusSetToPrim = 11
    ' Another name the callers use for a null status.
    mmTransDetailStatusNull = mmTransDetailStatusNullString
End Enum
