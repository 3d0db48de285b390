''' <summary>
''' Provider roles, numbered 0 to 9 in declaration order, so reordering changes the numeric values;
''' None is 0, the default.
''' </summary>
Public Enum ProviderLookupMode
    None
    Rendering
    Referring
    Admitting
    FirstConsulting
    SecondConsulting
    PrimaryCarePhys
    Supervising
    MedicalDirector
    AnesthesiaProvider
End Enum
