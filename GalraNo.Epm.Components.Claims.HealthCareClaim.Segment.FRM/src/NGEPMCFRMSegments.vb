' Holds FRM segments in a Visual Basic Collection, optionally under string keys, and defines the
' condition codes the supporting-document segment uses. Callers add finished segments through
' AddFRMSegment, read them by position or key through the default Item property, enumerate them,
' and remove them one at a time or all at once.
Option Strict On
Option Explicit On

Public Class NGEPMCFRMSegments
    Implements System.Collections.IEnumerable

    Private mcolFRMSegments As New Collection

#Region "Segment Constants"

    ''' <summary>
    ''' Values run 0 to 3 in declared order; Blank has no letter, so a segment holding it prints an
    ''' empty FRM02.
    ''' </summary>
    Public Enum FRMYesNoConditionsConstants
        mmFRMYesNoConditionsNo = 0
        mmFRMYesNoConditionsNotApplicable
        mmFRMYesNoConditionsYes
        mmFRMYesNoConditionsBlank
    End Enum

#End Region

    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIFRMSegment

        ' Create a new FRM Segment Object.

        Dim objNewMember As New NGEPMIFRMSegment

        AddFRMSegment(objNewMember, sKey)

        ' Return the object created.
        Add = objNewMember
        objNewMember = Nothing
    End Function

    ''' <summary>
    ''' Integer positions start at 1; a position or key that is not present makes the Collection
    ''' throw.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIFRMSegment
        Get
            Item = CType(mcolFRMSegments.Item(vIndexKey), _NGEPMIFRMSegment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolFRMSegments.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator _
        Implements System.Collections.IEnumerable.GetEnumerator

        GetEnumerator = mcolFRMSegments.GetEnumerator

    End Function

    Public Sub Remove(ByVal iIndex As Integer)

        mcolFRMSegments.Remove(iIndex)

    End Sub

    Public Sub Remove(ByVal sKey As String)

        mcolFRMSegments.Remove(sKey)

    End Sub

    Public Sub KillSegments()

        mcolFRMSegments.Clear()

        Dim objSegment As _NGEPMIFRMSegment = Nothing

    End Sub

    Public Sub AddFRMSegment(ByVal objSegment As _NGEPMIFRMSegment, Optional ByVal sKey As String = "")

        ' An empty key adds the segment with no key; a key that is already present makes
        ' Collection.Add throw.
        If Len(sKey) = 0 Then
            mcolFRMSegments.Add(objSegment)
        Else
            mcolFRMSegments.Add(objSegment, sKey)
        End If

    End Sub

End Class
