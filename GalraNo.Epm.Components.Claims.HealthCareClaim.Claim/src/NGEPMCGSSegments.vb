Option Strict On
Option Explicit On

''' <summary>
''' Ordered collection of functional group (GS) segments under one interchange. Positions start
''' at 1, and an item can also be found by an optional string key.
''' </summary>
Public Class NGEPMCGSSegments
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' A VB Collection: indexes are 1-based and lookup keys are strings.
    ''' </summary>
    Private mcolGSSegments As New Collection

    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIGSSegment

        Dim objNewMember As _NGEPMIGSSegment = New NGEPMIGSSegment

        AddGSSegment(objNewMember, sKey)


        'return the object created
        Add = objNewMember
        objNewMember = Nothing

    End Function

    ''' <summary>
    ''' An Integer argument selects by position from 1 and a String selects by key. A position
    ''' or key that is not present throws rather than returning Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIGSSegment
        Get
            'used when referencing an element in the collection
            'vIndexKey contains either the Index or Key to the collection,
            'this is why it is declared as a Variant
            'Syntax: Set foo = x.Item(xyz) or Set foo = x.Item(5)
            Item = CType(mcolGSSegments.Item(vIndexKey), _NGEPMIGSSegment)
        End Get
    End Property


    Public Function GetEnumerator() As System.Collections.IEnumerator _
           Implements System.Collections.IEnumerable.GetEnumerator

        'this property allows you to enumerate
        'this collection with the For...Each syntax
        GetEnumerator = mcolGSSegments.GetEnumerator

    End Function

    Public ReadOnly Property Count() As Integer
        Get
            'used when retrieving the number of elements in the
            'collection. Syntax: Debug.Print x.Count
            Count = mcolGSSegments.Count()
        End Get
    End Property

    ''' <summary>
    ''' Removing by position shifts every later item down by one, so indexes held from before
    ''' the call may point at a different group.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)

        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)


        mcolGSSegments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)

        'used when removing an element from the collection
        'Syntax: x.Remove(xyz)


        mcolGSSegments.Remove(sKey)
    End Sub
    ''' <summary>
    ''' Only empties this collection. A count already copied into the interchange trailer keeps
    ''' its old value until the header's SetCount runs again.
    ''' </summary>
    Public Sub KillSegments()
        mcolGSSegments.Clear()

    End Sub
    ''' <summary>
    ''' Adds a group header and numbers it from the collection size right after the add.
    ''' </summary>
    Public Function AddGroupHeader(Optional ByVal sKey As String = "") As MITAREXGroupHeader
        'create a new object
        Dim objNewMember As New MITAREXGroupHeader

        AddGSSegment(objNewMember, sKey)

        With objNewMember
            ' Count already includes the new item, so the first header gets "1" and the third
            ' gets "3". Numbers stay unique only while no group has been removed before
            ' adding.
            .ControlNbr = CStr(Count)
            ' GE02 has to match GS06. This copy is made once, so a later change to the
            ' header's ControlNbr must also be made on the trailer.
            .GroupTrailer.ControlNbr = .ControlNbr
        End With


        'return the object created
        AddGroupHeader = objNewMember
        ' Clears only the local variable. The collection and the caller still hold the object.
        objNewMember = Nothing

    End Function

    Private Sub AddGSSegment(ByVal objSegment As _NGEPMIGSSegment, Optional ByVal sKey As String = "")

        ' Len of Nothing is 0, so both Nothing and "" add the item without a key.
        If Len(sKey) = 0 Then
            mcolGSSegments.Add(objSegment)
        Else
            ' Adding a key that is already in the collection throws, and nothing is added.
            mcolGSSegments.Add(objSegment, sKey)
        End If

    End Sub
End Class
