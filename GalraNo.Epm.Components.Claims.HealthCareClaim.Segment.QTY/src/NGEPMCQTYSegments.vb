''' <summary>
''' Keeps an ordered, optionally keyed list of QTY segment objects in a Visual Basic Collection, and
''' defines the two qualifier enums the segment classes use. Callers create segments through
''' AddAnesthesia or AddClaim, which store the new object and hand back its concrete type for
''' filling in. Item, enumeration and Remove then work on the stored objects.
''' </summary>
Public Class NGEPMCQTYSegments
    Implements System.Collections.IEnumerable

#Region "Local Variables to Hold Property Values"
    Private mcolQTYSegments As New Collection
#End Region

#Region "Public Private & Protected Methods "

    ''' <summary>
    ''' Stores a new NGEPMIQTYSegment, whose string getters return empty values, under the key when
    ''' one is given.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIQTYSegment
        Dim objNewSegment As New NGEPMIQTYSegment

        If Len(sKey) = 0 Then
            mcolQTYSegments.Add(objNewSegment)
        Else
            mcolQTYSegments.Add(objNewSegment, sKey)
        End If

        Add = objNewSegment
        objNewSegment = Nothing
    End Function

    ''' <summary>
    ''' Passed an Integer, the Collection looks up by 1-based position; passed a String, it looks up
    ''' by key. Either way the result is cast to the interface.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIQTYSegment
        Get
            Item = CType(mcolQTYSegments(vIndexKey), _NGEPMIQTYSegment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolQTYSegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolQTYSegments.GetEnumerator
    End Function

    ''' <summary>
    ''' Position is 1-based, as in the Collection itself.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolQTYSegments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolQTYSegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Empties the collection; the parent counts raised through Required are left as they are.
    ''' </summary>
    Public Sub KillSegments()
        mcolQTYSegments.Clear()
        Dim objSegmentHL7 As _NGEPMIQTYSegment = Nothing
    End Sub

    Private Sub AddQTYSegment(ByVal objSegment As _NGEPMIQTYSegment, Optional ByVal sKey As String = "")

        ' An empty key adds the segment unkeyed. A key already in use makes Collection.Add throw
        ' an ArgumentException.
        If Len(sKey) = 0 Then
            mcolQTYSegments.Add(objSegment)
        Else
            mcolQTYSegments.Add(objSegment, sKey)
        End If

    End Sub

    Public Function AddAnesthesia(Optional ByVal sKey As String = "") As NGEPMCQTYAnesthesia
        Dim objNewSegment As New NGEPMCQTYAnesthesia

        AddQTYSegment(objNewSegment, sKey)

        AddAnesthesia = objNewSegment
        objNewSegment = Nothing

    End Function

    Public Function AddClaim(Optional ByVal sKey As String = "") As NGEPMCQTYClaim
        Dim objNewSegment As New NGEPMCQTYClaim

        AddQTYSegment(objNewSegment, sKey)

        AddClaim = objNewSegment
        objNewSegment = Nothing

    End Function


    ''' <summary>
    ''' Members take values from 0 upward in order, so AgeModUnits is 0 and is the default of an
    ''' unset field, and None comes last.
    ''' </summary>
    Public Enum QTYQuantityQualifier
        mmQTYQuantityQualifierAgeModUnits
        mmQTYQuantityQualifierUseOfExtracorporeal
        mmQTYQuantityQualifierEmergencyModUnits
        mmQTYQuantityQualifierUseOfHypothermia
        mmQTYQuantityQualifierUseOfHypoTension
        mmQTYQuantityQualifierUseOfHyperbaricPressure
        mmQTYQuantityQualifierPhysStatusIII
        mmQTYQuantityQualifierPhysStatusIV
        mmQTYQuantityQualifierPhysStatusV
        mmQTYQuantityQualifierSwanGanz
        mmQTYQuantityQualifierNone
    End Enum

    Public Enum QTYQuantityQualifier2
        mmQTYQuantityQualifier2Covered
        mmQTYQuantityQualifier2CoInsured
        mmQTYQuantityQualifier2LifeTime
        mmQTYQuantityQualifier2NonCovered
        mmQTYQuantityQualifier2None
    End Enum

#End Region

#Region " ACA Object Creation & Destruction Events "


#End Region

End Class
