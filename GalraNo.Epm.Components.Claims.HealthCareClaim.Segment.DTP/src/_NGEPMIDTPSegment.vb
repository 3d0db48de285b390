''' <summary>
''' Defines the contract each DTP segment class implements: a segment name, a required flag and
''' three string elements, with NGEPMIDTPSegment as an implementation whose members return empty or
''' default values and keep nothing written to them.
''' </summary>
Public Interface _NGEPMIDTPSegment
       ReadOnly Property SegName() As String

       Property Required() As Boolean

       Property DTP01() As String
       Property DTP02() As String
       Property DTP03() As String

   End Interface

Public Class NGEPMIDTPSegment
       Implements _NGEPMIDTPSegment

       Public ReadOnly Property SegName() As String Implements _NGEPMIDTPSegment.SegName
           Get
               SegName = String.Empty
           End Get
       End Property

       ''' <summary>
       ''' With no Get body, the getter returns False, the Boolean default, whatever was assigned.
       ''' </summary>
       Property Required() As Boolean Implements _NGEPMIDTPSegment.Required
           Get
           End Get
           Set(ByVal Value As Boolean)

           End Set
       End Property

       ''' <summary>
       ''' Element getters return String.Empty and setters discard the value, so reads never reflect
       ''' writes.
       ''' </summary>
       Public Property DTP01() As String Implements _NGEPMIDTPSegment.DTP01
           Get
               DTP01 = String.Empty
           End Get
           Set(ByVal Value As String)
           End Set
       End Property

       Public Property DTP02() As String Implements _NGEPMIDTPSegment.DTP02
           Get
               DTP02 = String.Empty
           End Get
           Set(ByVal Value As String)

           End Set
       End Property

       Public Property DTP03() As String Implements _NGEPMIDTPSegment.DTP03
           Get
               DTP03 = String.Empty
           End Get
           Set(ByVal Value As String)

           End Set
       End Property

   End Class
