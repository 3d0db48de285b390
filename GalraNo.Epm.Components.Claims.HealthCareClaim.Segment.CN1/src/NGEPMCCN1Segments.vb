' Keeps an ordered collection of CN1 segments, both claim-level and service-level, behind the
' _NGEPMICN1Segment interface, and defines the contract type enums that both segment classes use.
' AddClaim and AddService create the object, store it in the VB Collection, optionally under a
' key, and return it typed so the caller can fill it. Lookup, count, removal and enumeration all
' go straight to that same collection.
Option Strict On
Option Explicit On

Public Class NGEPMCCN1Segments
    Implements System.Collections.IEnumerable

    Private mcolCN1Segments As Collection

    ''' <summary>
    ''' The values equal the numbers that the claim CN101 getter writes as two-digit codes.
    ''' </summary>
    Public Enum CN1ClaimContractTypeCode
        mmCN1ClaimContractTypeCodePerDiem = 2
        mmCN1ClaimContractTypeCodeVariablePerDem = 3
        mmCN1ClaimContractTypeCodeFat = 4
        mmCN1ClaimContractTypeCodeCapitaed = 5
        mmCN1ClaimContractTypeCodePercnt = 6
        mmCN1ClaimContractTypeCodeOter = 9

    End Enum

    Public Enum CN1ServiceContractTypeCode
        mmCN1ServiceContractTypeCodeDiagnois = 1
        mmCN1ServiceContractTypeCodePerDem = 2
        mmCN1ServiceContractTypeCodeVariablePerDem = 3
        mmCN1ServiceContractTypeCodeFat = 4
        mmCN1ServiceContractTypeCodeCapitaed = 5
        mmCN1ServiceContractTypeCodePercnt = 6
        mmCN1ServiceContractTypeCodeOther = 9

    End Enum

    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMICN1Segment
        Dim objICN1Segment As New NGEPMICN1Segment

        If Len(sKey) = 0 Then
            mcolCN1Segments.Add(objICN1Segment)
        Else
            mcolCN1Segments.Add(objICN1Segment, sKey)
        End If

        Add = objICN1Segment
        objICN1Segment = Nothing
    End Function

    ''' <summary>
    ''' The returned segment has no SegmentParent yet, so assign one before setting Required to
    ''' True. A key already in use makes Collection.Add throw, and an empty key stores the segment
    ''' so that it can be reached only by position.
    ''' </summary>
    Public Function AddClaim(Optional ByVal sKey As String = "") As NGEPMCCN1Claim
        Dim objCN1Claim As New NGEPMCCN1Claim

        AddCN1Segment(objCN1Claim, sKey)

        AddClaim = objCN1Claim
        objCN1Claim = Nothing
    End Function

    Public Function AddService(Optional ByVal sKey As String = "") As NGEPMCCN1Service
        Dim objCN1Service As New NGEPMCCN1Service

        AddCN1Segment(objCN1Service, sKey)

        AddService = objCN1Service
        objCN1Service = Nothing
    End Function


    ''' <summary>
    ''' An Integer argument is a 1-based position and a String argument is a key, as with the VB
    ''' Collection; the stored object is cast back to the interface.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMICN1Segment
        Get
            Item = CType(mcolCN1Segments.Item(vIndexKey), _NGEPMICN1Segment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolCN1Segments.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolCN1Segments.GetEnumerator()
    End Function

    Public Sub Remove(ByVal iIndex As Integer)
        mcolCN1Segments.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolCN1Segments.Remove(sKey)
    End Sub

    Public Sub KillSegments()
        mcolCN1Segments.Clear()

        Dim obj As _NGEPMICN1Segment
        obj = Nothing
    End Sub

    Private Sub AddCN1Segment(ByVal objSegment As _NGEPMICN1Segment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolCN1Segments.Add(objSegment)
        Else
            mcolCN1Segments.Add(objSegment, sKey)
        End If
    End Sub

    Public Sub New()
        mcolCN1Segments = New Collection
    End Sub
End Class
