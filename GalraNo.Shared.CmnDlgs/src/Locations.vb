' Stores NGLocation objects in a Visual Basic Collection, keyed by ID when one is set, and exposes
' them by position, key or enumeration. ExistingKey lets callers check an ID before Add, which
' throws on a duplicate key.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

<ProgId("Locations_NET.Locations")> Public Class Locations
    Implements System.Collections.IEnumerable

    Private mCol As Collection

    Public Sub Add(ByRef oLoc As NGLocation)

        If oLoc Is Nothing Then
            Exit Sub
        End If

        'don't add items without a key
        If IsDBNull(oLoc.ID) OrElse oLoc.ID = "" Then
            mCol.Add(oLoc)
        Else
            ' A duplicate ID, compared without regard to case, makes Collection.Add throw.
            mCol.Add(oLoc, oLoc.ID)
        End If

    End Sub

    ''' <summary>
    ''' Numbers select a 1-based position and strings select an ID key; a missing one throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As NGLocation
        Get
            Item = CType(mCol.Item(vntIndexKey), NGLocation)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mCol.GetEnumerator
    End Function

    Public Sub Remove(ByRef vntIndexKey As Object)
        mCol.Remove(vntIndexKey)
    End Sub

    Public Sub New()
        MyBase.New()
        mCol = New Collection
    End Sub

    Public Sub RemoveAll()

        'we need to remove in bottom-up order
        Dim i As Short
        ' With three items this removes positions 3, 2, 1, and each is still valid when removed.
        For i = mCol.Count To 1 Step -1
            mCol.Remove(i)
        Next i

    End Sub

    Friend Function ExistingKey(ByRef sKey As String) As Boolean

        'returns true if the key is already present in the collection
        Dim i As Short
        For i = 1 To mCol.Count
            ' Ignores case and outer spaces, so " ab" matches "AB"; with no match the result stays
            ' False.
            If Not IsDBNull(Item(i).ID) AndAlso Trim(LCase(sKey)) = Trim(LCase(Item(i).ID)) Then
                ExistingKey = True
                Exit For
            End If
        Next i

    End Function

    Protected Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub

End Class
