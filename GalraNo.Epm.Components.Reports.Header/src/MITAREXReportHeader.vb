''' <summary>
''' Holds the layout settings for a report header as plain values and applies none of them itself.
''' Two flags choose whether the practice name and logo appear. Three title lines (main, report and
''' sub) each carry text, an alignment byte and a filter string. Format strings and alignments cover
''' the date prepared and the page number, and a last flag covers printing on every page. Each
''' property reads or writes its own private field directly, with no validation or side effects, so
''' properties can be set in any order.
''' </summary>
Public Class MITAREXReportHeader


#Region "Properties..."

    ''' <summary>
    ''' Boolean fields start as False, so the practice name and logo are off until a caller sets
    ''' them.
    ''' </summary>
    Private mbPracticeName As Boolean
    ''' <summary>
    ''' Alignment bytes start at 0, and any value from 0 to 255 is stored unchanged; nothing in this
    ''' class maps a value to a position.
    ''' </summary>
    Private myPracticeNameAlign As Byte

    Private mbPracticeLogo As Boolean
    Private myPracticeLogoAlign As Byte

    ''' <summary>
    ''' Title strings start as String.Empty rather than Nothing, but the setters store Nothing if
    ''' they are given it, so readers of these properties cannot assume a non-null value.
    ''' </summary>
    Private msMainTitle As String = String.Empty
    Private myMainTitleAlign As Byte
    Private msMainTitleFilter As String = String.Empty

    Private msReportTitle As String = String.Empty
    Private myReportTitleAlign As Byte
    Private msReportTitleFilter As String = String.Empty

    Private msSubTitle As String = String.Empty
    Private mySubTitleAlign As Byte
    Private msSubTitleFilter As String = String.Empty


    ''' <summary>
    ''' Date and page-number formats are kept as plain strings with no check that they are valid
    ''' format patterns; the default is an empty string.
    ''' </summary>
    Private msDatePreparedFormat As String = String.Empty
    Private myDatePreparedAlign As Byte

    Private msPageNumFormat As String = String.Empty
    Private myPageNumAlign As Byte

    ''' <summary>
    ''' Defaults to False; this class only stores the flag and does not act on it.
    ''' </summary>
    Private mbPrintEveryPage As Boolean

#End Region

    ''' <summary>
    ''' Leaves every field at its declared initializer, so a new instance has empty strings, False
    ''' flags and zero alignments.
    ''' </summary>
    Public Sub New()

    End Sub

#Region "Report Section Properties..."

    Public Property PracticeName() As Boolean
        Get
            Return mbPracticeName
        End Get
        Set(value As Boolean)
            mbPracticeName = value
        End Set
    End Property

    Public Property PracticeNameAlign() As Byte
        Get
            Return myPracticeNameAlign
        End Get
        Set(value As Byte)
            myPracticeNameAlign = value
        End Set
    End Property

    ''' <summary>
    ''' A Set with no parameter list uses Visual Basic's implicit value parameter of the property's
    ''' type, so it behaves the same as the explicit form used elsewhere.
    ''' </summary>
    Public Property PracticeLogo() As Boolean
        Get
            Return mbPracticeLogo
        End Get
        Set
            mbPracticeLogo = value
        End Set
    End Property

    Public Property PracticeLogoAlign() As Byte
        Get
            Return myPracticeLogoAlign
        End Get
        Set(value As Byte)
            myPracticeLogoAlign = value
        End Set
    End Property

    Public Property MainTitle() As String
        Get
            Return msMainTitle
        End Get
        Set(value As String)
            msMainTitle = value
        End Set
    End Property

    Public Property MainTitleAlign() As Byte
        Get
            Return myMainTitleAlign
        End Get
        Set(value As Byte)
            myMainTitleAlign = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same implicit value parameter as PracticeLogo, here typed String.
    ''' </summary>
    Public Property MainTitleFilter() As String
        Get
            Return msMainTitleFilter
        End Get
        Set
            msMainTitleFilter = value
        End Set
    End Property

    Public Property ReportTitle() As String
        Get
            Return msReportTitle
        End Get
        Set(value As String)
            msReportTitle = value
        End Set
    End Property

    Public Property ReportTitleAlign() As Byte
        Get
            Return myReportTitleAlign
        End Get
        Set(value As Byte)
            myReportTitleAlign = value
        End Set
    End Property

    Public Property SubTitle() As String
        Get
            Return msSubTitle
        End Get
        Set(value As String)
            msSubTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Declared after SubTitle, but it backs the report title line through msReportTitleFilter, not
    ''' the subtitle.
    ''' </summary>
    Public Property ReportTitleFilter() As String
        Get
            Return msReportTitleFilter
        End Get
        Set(value As String)
            msReportTitleFilter = value
        End Set
    End Property

    Public Property SubTitleAlign() As Byte
        Get
            Return mySubTitleAlign
        End Get
        Set(value As Byte)
            mySubTitleAlign = value
        End Set
    End Property

    Public Property SubTitleFilter() As String
        Get
            Return msSubTitleFilter
        End Get
        Set(value As String)
            msSubTitleFilter = value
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

#End Region

End Class
