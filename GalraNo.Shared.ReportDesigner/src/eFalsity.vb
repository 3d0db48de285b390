''' <summary>
''' The falsity values that SetReportColumn's optional flags take as their defaults (declared by no part):
''' eFalse is False (0).
''' </summary>
Public Enum eFalsity
    eFalse = 0
End Enum
