' Holds one property's name, SQL column and format, target class, two indexes, current value and
' database text.
Option Strict Off
Option Explicit On
Public Class MITAREXProperty
  Public Name As String
  Public SQLColumn As String
  Public SQLColFormat As Short
  Public TargetClass As String
  Public Index As Short
  Public ResultSetIndex As Short
  Public Value As Object
  Public DBValue As String

End Class
