Option Strict Off
Option Explicit On

Public Class NGEPMCCASSegments
    Implements System.Collections.IEnumerable
    '+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
    'This class will add selected Segment
    'based on whether it was added from
    'otherUC or UB04UC
    '//Variable Declarations We are defining variables

    Dim mcolCASSegments As Collection 'local copy to hold our collection

    Public Sub New()
        mcolCASSegments = New Collection
    End Sub

    ''' <summary>
    ''' The instance returned is the one stored, so settings made through it are seen by the
    ''' collection. Key rules are those of AddCASSegment.
    ''' </summary>
    Public Function AddHeader(Optional ByVal sKey As String = "") As NGEPMCCASHeader

        'create a new object
        Dim objNewMember As NGEPMCCASHeader
        objNewMember = New NGEPMCCASHeader

        AddCASSegment(objNewMember, sKey)

        'return the object created
        AddHeader = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' Builds an NGEPMICASSegment and returns it as the interface type, the same type Item returns.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMICASSegment

        'create a new object
        Dim objNewMember As _NGEPMICASSegment
        objNewMember = New NGEPMICASSegment

        AddCASSegment(objNewMember, sKey)

        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' vIndexKey is untyped: an Integer is read as a 1-based position and a String as a key. An
    ''' unknown key or out-of-range index throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey) As _NGEPMICASSegment
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection,
            'this is why it is declared as a Variant
            'Syntax: Set foo = x.Item(xyz) or Set foo = x.Item(5)
            Item = mcolCASSegments(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mcolCASSegments.Count
        End Get
    End Property

    ''' <summary>
    ''' Items come back in the order they were added.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolCASSegments.GetEnumerator
    End Function

    ''' <summary>
    ''' Positions are 1-based. Later items move down by one, so stored indexes go stale after a
    ''' removal.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        'used when removing an element from the collection by its Index
        'Syntax: x.Remove(5)


        mcolCASSegments.Remove(iIndex)
    End Sub
    ''' <summary>
    ''' Key matching ignores case.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)
        'used when removing an element from the collection by its Key
        'Syntax: x.Remove(xyz)


        mcolCASSegments.Remove(sKey)
    End Sub

    Public Sub KillSegments()

        ' Afterwards Count is 0 and indexes start again at 1.
        mcolCASSegments.Clear()
        Dim mobjEachSegment As _NGEPMICASSegment
        mobjEachSegment = Nothing

    End Sub


    ''' <summary>
    ''' Takes Object so headers and segments share one collection. An empty or Nothing key adds the
    ''' item without a key, so it can only be reached by index. A key already in use throws
    ''' ArgumentException and nothing is added.
    ''' </summary>
    Public Sub AddCASSegment(ByVal objSegment As Object, Optional ByVal sKey As String = "")

        'As we are doubling up this collection we are checking

        'adding loops, headers or segments
        If Len(sKey) = 0 Then
            mcolCASSegments.Add(objSegment)
        Else
            mcolCASSegments.Add(objSegment, sKey)
        End If

    End Sub

End Class
