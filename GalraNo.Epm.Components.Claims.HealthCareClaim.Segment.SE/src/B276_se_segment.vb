' Models SE trailer segments and a keyed collection of them. The trailer's SE01 and SE02 interface
' members forward to NumberOfSegments and ControlNumber, so both routes read and write the same
' fields. NGEPMCSESegments creates trailers through AddTrailer and stores them in a Visual Basic
' Collection, where they can be read by position or key, enumerated, removed or cleared.
' NGEPMISESegment returns empty or False from its getters and discards values passed to its
' setters.
Option Strict Off
Option Explicit On
Public Interface _NGEPMISESegment
	ReadOnly Property SegName() As String
	Property SE01 As String
	Property SE02 As String
	Property Required() As Boolean
End Interface
Public Class NGEPMCSETrailer
    Implements _NGEPMISESegment
    Private msNumberOfSegments As String
    Private msControlNumber As String

    Private mbRequired As Boolean
    Private mlSTCount As Integer

    Public Property Required As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            ' Every assignment of True increments the counter, even when Required is already True.
            ' Starting at 0, assigning True, True, False leaves STCount at 2, because False never
            ' decrements.
            If mbRequired Then
                mlSTCount = mlSTCount + 1
            End If

        End Set
    End Property

    ''' <summary>
    ''' This exposes the counter raised by Required. A caller can overwrite it directly, for example
    ''' setting it to 0 before reusing the trailer.
    ''' </summary>
    Public Property STCount() As Integer
        Get
            STCount = mlSTCount
        End Get
        Set(ByVal Value As Integer)
            mlSTCount = Value
        End Set
    End Property

    Public Property NumberOfSegments As String
        Get
            NumberOfSegments = msNumberOfSegments
        End Get
        Set(value As String)
            msNumberOfSegments = Value
        End Set
    End Property

    Public Property ControlNumber As String
        Get
            ControlNumber = msControlNumber
        End Get
        Set(value As String)
            msControlNumber = value
        End Set
    End Property

    ''' <summary>
    ''' A value set through SE01 or through NumberOfSegments lands in the same stored string.
    ''' </summary>
    Private Property _NGEPMISESegment_SE01 As String Implements _NGEPMISESegment.SE01
        Get
            _NGEPMISESegment_SE01 = NumberOfSegments
        End Get
        Set(value As String)
            NumberOfSegments = value
        End Set
    End Property

    Private Property _NGEPMISESegment_SE02 As String Implements _NGEPMISESegment.SE02
        Get
            _NGEPMISESegment_SE02 = ControlNumber
        End Get
        Set(value As String)
            ControlNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Going through the public Required property keeps the STCount increment when the flag is set
    ''' through the interface.
    ''' </summary>
    Private Property _NGEPMISESegment_Required As Boolean Implements _NGEPMISESegment.Required
        Get
            _NGEPMISESegment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property

    Private ReadOnly Property _NGEPMISESegment_SegName As String Implements Segment.SE._NGEPMISESegment.SegName
        Get
            ' This identifier is fixed, whereas NGEPMISESegment reports an empty name.
            Return "SE"
        End Get
    End Property
End Class

''' <summary>
''' SegName, SE01 and SE02 return String.Empty and Required returns False, whatever was assigned.
''' </summary>
Public Class NGEPMISESegment
    Implements _NGEPMISESegment

    Public ReadOnly Property SegName As String Implements _NGEPMISESegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property
    Public Property Required() As Boolean Implements _NGEPMISESegment.Required
        Get
            Required = False
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public Property SE01 As String Implements _NGEPMISESegment.SE01
        Get
            SE01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property SE02 As String Implements _NGEPMISESegment.SE02
        Get
            SE02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class
Public Class NGEPMCSESegments
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' A zero-length key stores the segment without a key, so it can be reached only by position. A
    ''' non-empty key must be unique, because the Collection raises an error on a duplicate.
    ''' </summary>
    Private Sub AddSESegment(ByVal objSegment As _NGEPMISESegment, Optional ByVal sKey As String = "")
        'add to the collection
        If Len(sKey) = 0 Then
            mcolSESegments.Add(objSegment)
        Else
            mcolSESegments.Add(objSegment, sKey)
        End If
    End Sub
    ''' <summary>
    ''' The caller gets back the same instance that was stored, so edits to it show up through Item
    ''' and enumeration.
    ''' </summary>
    Public Function AddTrailer(Optional ByVal sKey As String = "") As NGEPMCSETrailer
        'create a new object
        Dim objNewMember As NGEPMCSETrailer = New NGEPMCSETrailer
        AddSESegment(objNewMember, sKey)

        'return the object created
        AddTrailer = objNewMember
        objNewMember = Nothing
    End Function

    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMISESegment
        'create a new object
        Dim objNewMember As _NGEPMISESegment = New NGEPMISESegment
        AddSESegment(objNewMember, sKey)

        'return the object created
        Add = objNewMember
        objNewMember = Nothing
    End Function
    ''' <summary>
    ''' Collection positions start at 1. A missing position or key raises an error instead of
    ''' returning Nothing.
    ''' </summary>
    Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMISESegment
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection,
            'this is why it is declared as an Object
            Item = mcolSESegments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mcolSESegments.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolSESegments.GetEnumerator
    End Function
    ''' <summary>
    ''' Removing by position shifts later items down by one, so indexes captured earlier may then
    ''' point at different segments.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        'used to remove an element from the collection
        'Syntax: x.Remove(xyz)

        mcolSESegments.Remove(iIndex)
    End Sub
    Public Sub Remove(ByVal sKey As String)
        'used to remove an element from the collection
        'Syntax: x.Remove(xyz)

        mcolSESegments.Remove(sKey)
    End Sub
    Public Sub KillSegments()
        Dim objSegment As _NGEPMISESegment

        mcolSESegments.Clear()
        objSegment = Nothing
    End Sub
    'holds the SE segments
    Private mcolSESegments As Collection
    ''' <summary>
    ''' The collection is built here because every Add, Item, Count and Remove call dereferences it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mcolSESegments = New Collection
    End Sub
End Class
