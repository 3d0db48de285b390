''' <summary>
''' Names the two scanning modes, stored as the values 0 and 1.
''' </summary>
Public Enum ScanningModes
    ngModeInsCard = 0
    ngModePatientPicture = 1
End Enum
