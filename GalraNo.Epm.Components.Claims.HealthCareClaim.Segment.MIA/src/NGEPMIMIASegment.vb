''' <summary>
''' Stands in for an MIA segment that holds no data: every getter returns an empty string or False,
''' and every setter discards its value. NGEPMCMIASegments.Add creates these, so an entry in that
''' collection may be one of these rather than a header. Because Required ignores assignment, adding
''' one never touches a segment count. Code that writes fields through the interface and reads them
''' back gets empty strings.
''' </summary>
Public Class NGEPMIMIASegment : Implements _NGEPMIMIASegment

    ''' <summary>
    ''' Empty rather than "MIA", so a caller can tell this apart from NGEPMCMIAHeader by SegName
    ''' alone.
    ''' </summary>
    Public ReadOnly Property SegName As String Implements _NGEPMIMIASegment.SegName
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Always False, and the setter is empty, so assigning True has no effect and increments no
    ''' parent count, unlike the header's Required.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIMIASegment.Required
        Get
            Return False
        End Get
        Set(Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Reads as empty whatever was written; the same holds for every MIA field below.
    ''' </summary>
    Public Property MIA01 As String Implements _NGEPMIMIASegment.MIA01
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA02 As String Implements _NGEPMIMIASegment.MIA02
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA03 As String Implements _NGEPMIMIASegment.MIA03
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Since MIA04 through MIA19 all read empty, NGEPMCMIAHeader.SuppressPrintFields given this
    ''' object takes its first branch and returns two delimiters only, for example '**' with '*' as
    ''' the field delimiter.
    ''' </summary>
    Public Property MIA04 As String Implements _NGEPMIMIASegment.MIA04
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA05 As String Implements _NGEPMIMIASegment.MIA05
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA06 As String Implements _NGEPMIMIASegment.MIA06
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA07 As String Implements _NGEPMIMIASegment.MIA07
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA08 As String Implements _NGEPMIMIASegment.MIA08
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA09 As String Implements _NGEPMIMIASegment.MIA09
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA10 As String Implements _NGEPMIMIASegment.MIA10
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA11 As String Implements _NGEPMIMIASegment.MIA11
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA12 As String Implements _NGEPMIMIASegment.MIA12
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA13 As String Implements _NGEPMIMIASegment.MIA13
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA14 As String Implements _NGEPMIMIASegment.MIA14
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Assignments are accepted without error, so callers filling fields by number see no failure,
    ''' only no stored value.
    ''' </summary>
    Public Property MIA15 As String Implements _NGEPMIMIASegment.MIA15
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA16 As String Implements _NGEPMIMIASegment.MIA16
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA17 As String Implements _NGEPMIMIASegment.MIA17
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA18 As String Implements _NGEPMIMIASegment.MIA18
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA19 As String Implements _NGEPMIMIASegment.MIA19
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA20 As String Implements _NGEPMIMIASegment.MIA20
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA21 As String Implements _NGEPMIMIASegment.MIA21
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA22 As String Implements _NGEPMIMIASegment.MIA22
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    Public Property MIA23 As String Implements _NGEPMIMIASegment.MIA23
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Last of the twenty-four fields the interface requires; like the rest, it keeps nothing.
    ''' </summary>
    Public Property MIA24 As String Implements _NGEPMIMIASegment.MIA24
        Get
            Return String.Empty
        End Get
        Set(Value As String)
        End Set
    End Property

    ''' <summary>
    '''     I do not believe this property is still used.
    ''' </summary>
    Public ReadOnly Property PrintString(sFieldDelimiter As String, sSubFieldDelimiter As String) As String _
        Implements _NGEPMIMIASegment.PrintString
        Get
            ' Ignores both delimiters and returns an empty string rather than formatting through
            ' SuppressPrintFields. That differs from the '**' that method would produce for this
            ' object.
            Return String.Empty
        End Get
    End Property

End Class
