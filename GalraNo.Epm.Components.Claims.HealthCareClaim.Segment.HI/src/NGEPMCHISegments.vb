''' <summary>
''' Keeps an ordered set of HI segment objects in a Visual Basic Collection, with an optional key
''' for each. Each segment kind has its own AddX factory method, which builds the new segment,
''' stores it through AddHISegment and returns it for the caller to fill in. Item, Count,
''' GetEnumerator, the two Remove overloads and KillSegments all read or change that same
''' collection. Positions are 1-based, as in Collection. A key that is already in use makes the add
''' throw.
''' </summary>
Public Class NGEPMCHISegments
    Implements IEnumerable

    ''' <summary>
    ''' The one store behind every add, lookup, removal and enumeration; New creates it and nothing
    ''' else assigns it, so it is never Nothing after construction.
    ''' </summary>
    Private mcolHISegments As Collection

    Public Enum HIDiagTypeQualCode As Integer
        mmHIQualCodeDiagnosisICD10 = 0
        mmHIQualCodeDiagnosisICD9 = 1
    End Enum

    Public Enum HIPrincipalProcQualCode As Integer
        mmHIPrincipalProcQualCodeHealthCare = 0
        mmHIPrincipalProcQualCodeInternational = 1
        mmHIPrincipalProcQualCodeHeathCareICD10 = 2
    End Enum

    Public Enum HIQualCode1 As Integer
        mmHIQualCode1Admitting = 0
        mmHIQualCode1Mutual = 1
        mmHIQualCode1RsnForVisit = 2
        mmHIQualCodePrincipal = 3
        mmHIQualCode1None = 4
        mmHIQualCodeRsnForVisitICD10 = 5
    End Enum

    Public Enum HIQualCode2 As Integer
        mmHIQualCode2Admitting = 0
        mmHIQualCode2Mutual = 1
        ''' <summary>
        ''' None is 3 here, so the value 2 has no name in this enum; in HIQualCode1, None is 4.
        ''' </summary>
        mmHIQualCode2None = 3
    End Enum

    Public Sub New()
        mcolHISegments = New Collection
    End Sub

    ''' <summary>
    ''' Builds a generic NGEPMIHISegment and stores it, with a key only when sKey has length; an
    ''' omitted key, an empty key and Nothing all add without a key.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIHISegment
        Dim objNewMember As _NGEPMIHISegment
        objNewMember = New NGEPMIHISegment
        If Len(sKey) = 0 Then
            mcolHISegments.Add(objNewMember)
        Else
            mcolHISegments.Add(objNewMember, sKey)
        End If
        Add = objNewMember
        objNewMember = Nothing
    End Function

    ''' <summary>
    ''' vIndexKey can be a 1-based Integer position or a String key, since Collection accepts both;
    ''' with three segments stored, Item(1) is the first one added. The CType cast holds because
    ''' both add paths store an _NGEPMIHISegment.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIHISegment
        Get
            Item = CType(mcolHISegments(vIndexKey), _NGEPMIHISegment)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolHISegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolHISegments.GetEnumerator()
    End Function

    ''' <summary>
    ''' Removes by 1-based position, and the later items move down one place: after Remove(2) on
    ''' three segments, the old third segment becomes Item(2).
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolHISegments.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' Removes by the key given at add time; a key that is not present throws rather than being
    ''' ignored.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)
        mcolHISegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Empties the existing collection in place, so Count becomes 0 and later adds reuse the same
    ''' store.
    ''' </summary>
    Public Sub KillSegments()
        mcolHISegments.Clear()
    End Sub

    ''' <summary>
    ''' Shared by every typed AddX method; an empty or omitted sKey appends without a key, and any
    ''' other key must not already be in the collection.
    ''' </summary>
    Private Sub AddHISegment(ByVal objSegment As _NGEPMIHISegment, Optional ByVal sKey As String = "")
        If Len(sKey) = 0 Then
            mcolHISegments.Add(objSegment)
        Else
            mcolHISegments.Add(objSegment, sKey)
        End If
    End Sub

    ''' <summary>
    ''' Every AddX method below follows this pattern: create the member, store it, then return it so
    ''' the caller can set its fields. Two calls without a key leave Count at 2.
    ''' </summary>
    Public Function AddDiagnosis(Optional ByVal sKey As String = "") As NGEPMCHIDiagnosis
        Dim objNewMember As NGEPMCHIDiagnosis
        objNewMember = New NGEPMCHIDiagnosis
        AddHISegment(objNewMember, sKey)
        AddDiagnosis = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddCondition(Optional ByVal sKey As String = "") As NGEPMCHICondition
        Dim objNewMember As NGEPMCHICondition
        objNewMember = New NGEPMCHICondition
        AddHISegment(objNewMember, sKey)
        AddCondition = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddDiagReason(Optional ByVal sKey As String = "") As NGEPMCHIDiagReason
        Dim objNewMember As NGEPMCHIDiagReason
        objNewMember = New NGEPMCHIDiagReason
        AddHISegment(objNewMember, sKey)
        AddDiagReason = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddDRG(Optional ByVal sKey As String = "") As NGEPMCHIDRG
        Dim objNewMember As NGEPMCHIDRG
        objNewMember = New NGEPMCHIDRG
        AddHISegment(objNewMember, sKey)
        AddDRG = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddOccurInfo(Optional ByVal sKey As String = "") As NGEPMCHIOccurInfo
        Dim objNewMember As NGEPMCHIOccurInfo
        objNewMember = New NGEPMCHIOccurInfo
        AddHISegment(objNewMember, sKey)
        AddOccurInfo = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddOccurProc(Optional ByVal sKey As String = "") As NGEPMCHIOccurProc
        Dim objNewMember As NGEPMCHIOccurProc
        objNewMember = New NGEPMCHIOccurProc
        AddHISegment(objNewMember, sKey)
        AddOccurProc = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddOtherDiag(Optional ByVal sKey As String = "") As NGEPMCHIOtherDiag
        Dim objNewMember As NGEPMCHIOtherDiag
        objNewMember = New NGEPMCHIOtherDiag
        AddHISegment(objNewMember, sKey)
        AddOtherDiag = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddOtherProc(Optional ByVal sKey As String = "") As NGEPMCHIOtherProc
        Dim objNewMember As NGEPMCHIOtherProc
        objNewMember = New NGEPMCHIOtherProc
        AddHISegment(objNewMember, sKey)
        AddOtherProc = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddPrincipalProc(Optional ByVal sKey As String = "") As NGEPMCHIPrincipalProcedure
        Dim objNewMember As NGEPMCHIPrincipalProcedure
        objNewMember = New NGEPMCHIPrincipalProcedure
        AddHISegment(objNewMember, sKey)
        AddPrincipalProc = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddTreatment(Optional ByVal sKey As String = "") As NGEPMCHITreatment
        Dim objNewMember As NGEPMCHITreatment
        objNewMember = New NGEPMCHITreatment
        AddHISegment(objNewMember, sKey)
        AddTreatment = objNewMember
        objNewMember = Nothing
    End Function

    Public Function AddValueInfo(Optional ByVal sKey As String = "") As NGEPMCHIValueInfo
        Dim objNewMember As NGEPMCHIValueInfo
        objNewMember = New NGEPMCHIValueInfo
        AddHISegment(objNewMember, sKey)
        AddValueInfo = objNewMember
        objNewMember = Nothing
    End Function
End Class
