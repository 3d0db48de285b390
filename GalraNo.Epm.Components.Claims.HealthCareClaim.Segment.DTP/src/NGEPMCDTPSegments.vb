' Two classes supply the values of a DTP segment. Each has its own fixed qualifier code, a shared
' fixed format code and a date string set by the caller. Both expose descriptive public properties
' and implement _NGEPMIDTPSegment privately, so code using the interface reads DTP01 to DTP03 and
' Required, which forward to those public members. SegmentParent must be assigned before Required
' is set True, because that setter reports to the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCDTPWorked
               Implements _NGEPMIDTPSegment

       Dim msDateTime As String
       Dim mbRequired As Boolean
       ''' <summary>
       ''' Parent that is told each time this segment is marked required; it must be assigned before
       ''' Required is set True, or the call fails on Nothing.
       ''' </summary>
       Dim mobjSegParent As NGEPMISegmentParent

       Public Property SegmentParent() As NGEPMISegmentParent
           Get
               SegmentParent = mobjSegParent
           End Get
           Set(ByVal val As NGEPMISegmentParent)
               mobjSegParent = val
           End Set
       End Property

       Public Property Required() As Boolean
           Get
               Required = mbRequired
           End Get
           Set(ByVal Value As Boolean)
               mbRequired = Value
               ' Every True assignment increments the parent's count again, even if the flag was
               ' already True, and assigning False leaves the count unchanged, so set it once per
               ' segment.
               If mbRequired Then
                   mobjSegParent.IncrementSegmentCount()
               End If
           End Set
       End Property

       Public ReadOnly Property DateTimeQual() As String
           Get
               ' This fixed qualifier is what distinguishes this class from NGEPMCDTPXRay; every
               ' other member of the two classes matches.
               DateTimeQual = "297"
           End Get
       End Property

       Public ReadOnly Property DateTimePeriodFmt() As String
           Get
               DateTimePeriodFmt = "D8"
           End Get
       End Property

       ''' <summary>
       ''' Holds the date text exactly as given, with no check against the format code; it is
       ''' Nothing until assigned.
       ''' </summary>
       Public Property DateTimePeriod() As String
           Get
               DateTimePeriod = msDateTime
           End Get
           Set(ByVal Value As String)
               msDateTime = Value
           End Set
       End Property

       ''' <summary>
       ''' Interface element one always yields the fixed qualifier, and its setter discards the
       ''' value because the qualifier cannot change.
       ''' </summary>
       Private Property DTP01Prop() As String Implements _NGEPMIDTPSegment.DTP01
           Get
               DTP01Prop = DateTimeQual
           End Get
           Set(ByVal Value As String)
           End Set
       End Property

       Private Property DTP02Prop() As String Implements _NGEPMIDTPSegment.DTP02
           Get
               DTP02Prop = DateTimePeriodFmt
           End Get
           Set(ByVal Value As String)
           End Set
       End Property

       ''' <summary>
       ''' Only DTP03 writes through, and it goes via DateTimePeriod so interface callers and public
       ''' callers share msDateTime.
       ''' </summary>
       Private Property DTP03Prop() As String Implements _NGEPMIDTPSegment.DTP03
           Get
               DTP03Prop = DateTimePeriod
           End Get
           Set(ByVal Value As String)
               DateTimePeriod = Value
           End Set
       End Property

       ''' <summary>
       ''' Forwarding to the public Required keeps the parent-count side effect when the flag is set
       ''' through the interface.
       ''' </summary>
       Private Property RequiredProp() As Boolean Implements _NGEPMIDTPSegment.Required
           Get
               RequiredProp = Required
           End Get
           Set(ByVal Value As Boolean)
               Required = Value
           End Set
       End Property

       ''' <summary>
       ''' Segment identifier reported through the interface; it is the same for both classes.
       ''' </summary>
       Private ReadOnly Property SegName() As String Implements _NGEPMIDTPSegment.SegName
           Get
               SegName = "DTP"
           End Get
       End Property

   End Class

''' <summary>
''' Same shape as NGEPMCDTPWorked, differing only in the qualifier returned by DateTimeQual.
''' </summary>
Public Class NGEPMCDTPXRay
               Implements _NGEPMIDTPSegment

       Dim msDateTime As String
       Dim mbRequired As Boolean
       Dim mobjSegParent As NGEPMISegmentParent

       Public Property SegmentParent() As NGEPMISegmentParent
           Get
               SegmentParent = mobjSegParent
           End Get
           Set(ByVal val As NGEPMISegmentParent)
               mobjSegParent = val
           End Set
       End Property

       Public Property Required() As Boolean
           Get
               Required = mbRequired
           End Get
           Set(ByVal Value As Boolean)
               mbRequired = Value
               ' As in NGEPMCDTPWorked, a True assignment needs SegmentParent set and increments
               ' the parent's count each time.
               If mbRequired Then
                   mobjSegParent.IncrementSegmentCount()
               End If
           End Set
       End Property

       Public ReadOnly Property DateTimeQual() As String
           Get
               ' Qualifier that interface callers read as element one.
               DateTimeQual = "455"
           End Get
       End Property

       Public ReadOnly Property DateTimePeriodFmt() As String
           Get
               DateTimePeriodFmt = "D8"
           End Get
       End Property

       Public Property DateTimePeriod() As String
           Get
               DateTimePeriod = msDateTime
           End Get
           Set(ByVal Value As String)
               msDateTime = Value
           End Set
       End Property

       Private Property DTP01Prop() As String Implements _NGEPMIDTPSegment.DTP01
           Get
               DTP01Prop = DateTimeQual
           End Get
           Set(ByVal Value As String)
           End Set
       End Property

       Private Property DTP02Prop() As String Implements _NGEPMIDTPSegment.DTP02
           Get
               DTP02Prop = DateTimePeriodFmt
           End Get
           Set(ByVal Value As String)
           End Set
       End Property

       Private Property DTP03Prop() As String Implements _NGEPMIDTPSegment.DTP03
           Get
               DTP03Prop = DateTimePeriod
           End Get
           Set(ByVal Value As String)
               DateTimePeriod = Value
           End Set
       End Property

       Private Property RequiredProp() As Boolean Implements _NGEPMIDTPSegment.Required
           Get
               RequiredProp = Required
           End Get
           Set(ByVal Value As Boolean)
               Required = Value
           End Set
       End Property

       Private ReadOnly Property SegName() As String Implements _NGEPMIDTPSegment.SegName
           Get
               SegName = "DTP"
           End Get
       End Property

End Class
