' Plain field record tying a named property to its SQL column, format, target class, indexes and
' values.
Option Strict On
Option Explicit On

Public Class MITAREXProperty

#Region "Public Member Variables"
    Public Name As String
    Public SQLColumn As String
    Public SQLColFormat As Short
    Public TargetClass As String
    Public Index As Short
    Public ResultSetIndex As Short
    Public Value As Object
    Public DBValue As String
#End Region

End Class
