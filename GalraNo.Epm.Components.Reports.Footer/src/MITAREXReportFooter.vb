''' <summary>
''' Holds a group of footer settings: free-form text, a date-prepared format and a page-number
''' format, each paired with a Byte alignment, plus a print-every-page flag and a total text,
''' exposed as properties that store and return their backing fields unchanged.
''' </summary>
Public Class MITAREXReportFooter
   ''' <summary>
   ''' Each String field starts as String.Empty, so a getter returns an empty string rather than
   ''' Nothing until set, though the setters still accept Nothing.
   ''' </summary>
   Private msFreeForm As String = String.Empty
   ''' <summary>
   ''' Each Byte alignment defaults to 0 and takes any value from 0 to 255, since no setter checks
   ''' it.
   ''' </summary>
   Private myFreeFormAlign As Byte
   Private msDatePreparedFormat As String = String.Empty
   Private myDatePreparedAlign As Byte
   Private msPageNumFormat As String = String.Empty
   Private myPageNumAlign As Byte
   ''' <summary>
   ''' Starts False until PrintEveryPage is assigned.
   ''' </summary>
   Private mbPrintEveryPage As Boolean
   Private msTotalText As String = String.Empty

   Public Property FreeForm() As String
      Get
         Return msFreeForm
      End Get
      Set(value As String)
         msFreeForm = value
      End Set
   End Property
   Public Property FreeFormAlign() As Byte
      Get
         Return myFreeFormAlign
      End Get
      Set(value As Byte)
         myFreeFormAlign = value
      End Set
   End Property
   Public Property DatePreparedFormat() As String
      Get
         Return msDatePreparedFormat
      End Get
      Set(value As String)
         msDatePreparedFormat = value
      End Set
   End Property
   Public Property DatePreparedAlign() As Byte
      Get
         Return myDatePreparedAlign
      End Get
      Set(value As Byte)
         myDatePreparedAlign = value
      End Set
   End Property
   Public Property PageNumFormat() As String
      Get
         Return msPageNumFormat
      End Get
      Set(value As String)
         msPageNumFormat = value
      End Set
   End Property
   Public Property PageNumAlign() As Byte
      Get
         Return myPageNumAlign
      End Get
      Set(value As Byte)
         myPageNumAlign = value
      End Set
   End Property
   Public Property PrintEveryPage() As Boolean
      Get
         Return mbPrintEveryPage
      End Get
      Set(value As Boolean)
         mbPrintEveryPage = value
      End Set
   End Property
   Public Property TotalText() As String
      Get
         Return msTotalText
      End Get
      Set(value As String)
         msTotalText = value
      End Set
   End Property
End Class
