Option Explicit On
''' <summary>
''' Chooses between data rows and headers.
''' </summary>
Public Enum Modes
    mmData
    mmHeader
End Enum
