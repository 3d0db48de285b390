''' <summary>
''' Values start at 1, so a variable left at 0 matches no mode.
''' </summary>
Public Enum AppointmentMode
    mmNewAppt = 1
    mmOpenAppt = 2
End Enum

Public Enum ProductIDType
    ngICS = 11
End Enum

''' <summary>
''' Values start at 1, so 0 means no preference scope.
''' </summary>
Public Enum PreferenceMode
    ngPracticePreferences = 1
    ngUserPreferences = 2
    ngEnterprisePreferences = 3
    ngAppointmentPreferences = 4
    ngUserLocationPreferences = 5
End Enum
