Option Strict Off
Option Explicit On

''' <summary>
''' Common type of the items handed back by the collection's Item property.
''' </summary>
Public Interface _NGEPMICASSegment

    ReadOnly Property SegName() As String

End Interface
