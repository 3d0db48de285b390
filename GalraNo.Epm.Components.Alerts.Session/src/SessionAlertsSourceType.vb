''' <summary>
''' Numbers the places a session alert can come from, giving each an explicit integer value that
''' code can store or compare.
''' </summary>
Public Enum SessionAlertsSourceType
    mmSourceChart = 1
    mmSourceAccount = 2
    mmSourceEncounter = 3
    mmSourceAppointment = 4
    mmSourceTask = 5
    mmSourceChargeEntry = 6
    mmSourcePaymentEntry = 7
    ' Person lookup (094): names its screens use.
    ApptSchedulingPerson = 9401
    Demographic = 9402
    PersonLookup = 9403
End Enum
