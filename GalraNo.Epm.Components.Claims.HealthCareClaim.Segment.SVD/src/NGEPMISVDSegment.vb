''' -----------------------------------------------------------------------------
''' Project	 : Claims.UB04
''' 
''' ----------------------------------------------------------------------------- 
''' <summary>
''' SVD - data layout for the institutional service
'''           segment (loop 2410).  SVD - Line Adj (Pg 391)
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Interface _NGEPMISVDSegment
    ''' <summary>
    ''' Implementations may tie this flag to other state; the service class raises its parent's
    ''' segment count when it is set to True.
    ''' </summary>
    Property Required As Boolean
    ''' <summary>
    ''' As the default member, an object read through this interface can be indexed with the field
    ''' and sub-field delimiters to get its formatted text.
    ''' </summary>
    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
    ReadOnly Property SegName As String

    ''' <summary>
    ''' SVD01 through SVD06 carry element values as strings. SVD0301 to SVD0307 are components of
    ''' one composite element, joined by the sub-field delimiter when printed.
    ''' </summary>
    Property SVD01 As String
    Property SVD02 As String
    Property SVD0301 As String
    Property SVD0302 As String
    Property SVD0303 As String
    Property SVD0304 As String
    Property SVD0305 As String
    Property SVD0306 As String
    Property SVD0307 As String
    Property SVD04 As String
    Property SVD05 As String
    Property SVD06 As String
End Interface

''' <summary>
''' Each member here returns an empty string or False, and each setter discards its value, so
''' nothing written to an instance is kept.
''' </summary>
Public Class NGEPMISVDSegment
    Implements _NGEPMISVDSegment

    Public ReadOnly Property SegName() As String Implements _NGEPMISVDSegment.SegName
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string instead of formatting fields. Passing the same object to
    ''' NGEPMCSVDService.SuppressPrintFields with "*" and ":" yields "**:**" instead, because that
    ''' routine always writes the delimiters of the leading and SVD04/SVD05 elements.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMISVDSegment.PrintString
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Always False, and setting it has no effect, so nothing reports to a segment count.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMISVDSegment.Required
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property SVD01() As String Implements _NGEPMISVDSegment.SVD01
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD02() As String Implements _NGEPMISVDSegment.SVD02
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0301() As String Implements _NGEPMISVDSegment.SVD0301
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0302() As String Implements _NGEPMISVDSegment.SVD0302
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0303() As String Implements _NGEPMISVDSegment.SVD0303
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0304() As String Implements _NGEPMISVDSegment.SVD0304
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0305() As String Implements _NGEPMISVDSegment.SVD0305
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0306() As String Implements _NGEPMISVDSegment.SVD0306
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD0307() As String Implements _NGEPMISVDSegment.SVD0307
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD04() As String Implements _NGEPMISVDSegment.SVD04
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD05() As String Implements _NGEPMISVDSegment.SVD05
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property SVD06() As String Implements _NGEPMISVDSegment.SVD06
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
End Class
