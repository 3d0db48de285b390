''' <summary>
''' One addendum line of a report: its text and its alignment (0 left, 1 center, 2 right, as the
''' header/footer editor sets it). Stored in report_addendum_lines (addendum_text, column_align).
''' Serializable because the saved report definition (184 ZALRONIXReport) holds its addendum lines.
''' </summary>
<Serializable()> _
Public Class MITAREXRptAddendum
   Private msTextInfo As String = String.Empty
   Private myPosition As Byte

   Public Property TextInfo() As String
      Get
         Return msTextInfo
      End Get
      Set(value As String)
         msTextInfo = value
      End Set
   End Property
   Public Property Position() As Byte
      Get
         Return myPosition
      End Get
      Set(value As Byte)
         myPosition = value
      End Set
   End Property
End Class
