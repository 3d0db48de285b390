' Declares what every CAS segment object exposes: a read-only segment name, a Required flag,
' nineteen string positions CAS01 to CAS19, and a default Item that renders text from two
' delimiters.
Option Strict Off
Option Explicit On

Public Interface _NGEPMICASSegment

    ReadOnly Property SegName() As String
    Property Required() As Boolean
    Property CAS01() As String
    Property CAS02() As String
    Property CAS03() As String
    Property CAS04() As String
    Property CAS05() As String
    Property CAS06() As String
    Property CAS07() As String
    Property CAS08() As String
    Property CAS09() As String
    Property CAS10() As String
    Property CAS11() As String
    Property CAS12() As String
    Property CAS13() As String
    Property CAS14() As String
    Property CAS15() As String
    Property CAS16() As String
    Property CAS17() As String
    Property CAS18() As String
    Property CAS19() As String
    ''' <summary>
    ''' Because Item is Default, callers write seg(fieldDelim, subFieldDelim); an implementer may
    ''' bind it under another public name.
    ''' </summary>
    Default ReadOnly Property Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String

End Interface
