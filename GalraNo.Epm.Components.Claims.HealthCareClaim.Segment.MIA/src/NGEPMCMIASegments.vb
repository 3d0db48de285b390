''' <summary>
''' Keeps MIA segments in a Visual Basic Collection, optionally under string keys, and offers
''' lookup, count, enumeration and removal over it. AddHeader creates an NGEPMCMIAHeader and Add
''' creates an NGEPMIMIASegment placeholder; both store the new object through AddMIASegment.
''' </summary>
Public Class NGEPMCMIASegments
    Implements IEnumerable

    Private mcolMIASegments As Collection


    ''' <summary>
    ''' The returned header has no SegmentParent, so the caller must assign one before setting
    ''' Required to True.
    ''' </summary>
    Public Function AddHeader(Optional ByVal sKey As String = "") As NGEPMCMIAHeader
        'create a new object
        Dim objNewMember As NGEPMCMIAHeader
        objNewMember = New NGEPMCMIAHeader

        'set the properties passed into the method
        AddMIASegment(objNewMember, sKey)

        'return the object created
        AddHeader = objNewMember
        objNewMember = Nothing

    End Function

    Default Public ReadOnly _
        Property Item(ByVal vIndexKey As Object) _
        As _NGEPMIMIASegment
        Get

            ' Accepts a 1-based position or a string key; an unknown key or an out-of-range
            ' position throws.
            Return mcolMIASegments.Item(vIndexKey)
        End Get
    End Property

    Public ReadOnly _
        Property Count() _
        As Integer
        Get

            Count = mcolMIASegments.Count()
        End Get
    End Property

    Public Function GetEnumerator() _
        As IEnumerator Implements IEnumerable.GetEnumerator
        Return mcolMIASegments.GetEnumerator()
    End Function


    Public Sub Remove(ByVal iIndex As Integer)

        mcolMIASegments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)

        mcolMIASegments.Remove(sKey)
    End Sub

    Private Function Add(Optional ByVal sKey As String = "") _
        As _NGEPMIMIASegment
        'create a new object
        Dim objNewMember As _NGEPMIMIASegment
        objNewMember = New NGEPMIMIASegment

        'set the properties passed into the method
        AddMIASegment(objNewMember, sKey)

        'return the object created
        Add = objNewMember
        objNewMember = Nothing
    End Function

    Public Sub KillSegments()

        ' Empties the collection; the segment objects themselves are not changed.
        mcolMIASegments.Clear()
        Dim objMIA As _NGEPMIMIASegment
        objMIA = Nothing
    End Sub


    Public Sub AddMIASegment(ByVal objSegment As _NGEPMIMIASegment, Optional ByVal sKey As String = "")


        ' An empty key stores the segment without a key; a key already in the collection makes Add
        ' throw.
        If Len(sKey) = 0 Then
            mcolMIASegments.Add(objSegment)
        Else
            mcolMIASegments.Add(objSegment, sKey)
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        'creates the collection when this class is created
        mcolMIASegments = New Collection
    End Sub

End Class
