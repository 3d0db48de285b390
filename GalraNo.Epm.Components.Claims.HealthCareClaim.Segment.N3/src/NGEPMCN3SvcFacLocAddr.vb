''' <summary>
''' Stores two address strings and exposes them through the N3 segment interface, whose N301 and
''' N302 members read and write Address1 and Address2. Setting Required to True calls the parent's
''' IncrementSegmentCount, so SegmentParent must be assigned before that. The segment text is built
''' by SuppressPrintFields from this instance and a caller-supplied field delimiter.
''' </summary>
Public Class NGEPMCN3SvcFacLocAddr
    Implements _NGEPMIN3Segment

    Private msAddress1 As String
    Private msAddress2 As String
    Private mbRequired As Boolean
    ''' <summary>
    ''' Not created here; stays Nothing until a caller assigns SegmentParent.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    Public Property SegmentParent As SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required As Boolean Implements _NGEPMIN3Segment.Required
        Get
            Return mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Only a True assignment counts; each one increments again, and setting False never
            ' decrements.
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property


    Public Property Address1() As String
        Get
            Return msAddress1
        End Get
        Set(ByVal sValue As String)
            msAddress1 = sValue
        End Set
    End Property

    Public Property Address2() As String
        Get
            Return msAddress2
        End Get
        Set(ByVal sValue As String)
            msAddress2 = sValue
        End Set
    End Property

    ''' <summary>
    ''' Private explicit implementations route the interface fields to the public properties.
    ''' </summary>
    Private Property _N301() As String Implements _NGEPMIN3Segment.N301
        Get
            Return Address1
        End Get
        Set(ByVal Value As String)
            Address1 = Value
        End Set
    End Property

    Private Property _N302() As String Implements _NGEPMIN3Segment.N302
        Get
            Return Address2
        End Get
        Set(ByVal Value As String)
            Address2 = Value
        End Set
    End Property

    Private ReadOnly Property _Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMIN3Segment.Item
        Get
            _Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Private ReadOnly Property _SegName() As String Implements _NGEPMIN3Segment.SegName
        Get
            ' Fixed segment identifier, the same for every instance.
            _SegName = "N3"
        End Get
    End Property


End Class
