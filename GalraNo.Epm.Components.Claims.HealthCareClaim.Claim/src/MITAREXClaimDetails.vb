Option Strict On
Option Explicit On

''' <summary>
''' Ordered collection of claim details. Positions start at 1, and an item can also be found by
''' an optional string key.
''' </summary>
Public Class MITAREXClaimDetails
    Implements System.Collections.IEnumerable

    Private mcolClaimDetails As New Collection

    ''' <summary>
    ''' Creates and adds a new detail and returns it so the caller can fill it in.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXClaimDetail
        'create a new object
        Dim objNewMember As New MITAREXClaimDetail

        ' Nothing and "" both add without a key. A key already in use throws, and nothing is
        ' added.
        If Len(sKey) = 0 Then
            mcolClaimDetails.Add(objNewMember)
        Else
            mcolClaimDetails.Add(objNewMember, sKey)
        End If


        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' An Integer selects by position from 1 and a String selects by key. A position or key
    ''' that is not present throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXClaimDetail

        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection,
            'this is why it is declared as a Variant
            'Syntax: Set foo = x.Item(xyz) or Set foo = x.Item(5)
            Item = CType(mcolClaimDetails.Item(vIndexKey), MITAREXClaimDetail)
        End Get

    End Property


    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count

            Count = mcolClaimDetails.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator _
           Implements System.Collections.IEnumerable.GetEnumerator

        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mcolClaimDetails.GetEnumerator

    End Function


    ''' <summary>
    ''' Removing by position shifts every later detail down by one, so indexes held from before
    ''' the call may now name a different detail.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)

        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)


        mcolClaimDetails.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)

        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)


        mcolClaimDetails.Remove(sKey)
    End Sub

End Class
