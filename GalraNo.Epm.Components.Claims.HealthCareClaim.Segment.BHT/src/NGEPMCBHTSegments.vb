' Keeps an ordered list of BHT segments in a VB Collection, with an optional string key for each
' entry. AddHeader creates a header and stores it through AddBHTSegment, which callers can also
' use directly for segments they already hold. Item, Count, Remove and enumeration all read that
' same collection. AddHeader never sets SegmentParent, so the caller must set it before setting
' Required on the returned header.
Option Strict Off
Option Explicit On
Public Class NGEPMCBHTSegments
    Implements System.Collections.IEnumerable
    Enum BHTPurposeCode
        ''' <summary>
        ''' Original takes the value 0, which is the default for an unassigned field.
        ''' </summary>
        mmBHTPurposeCodeOriginal
        mmBHTPurposeCodeReissue
    End Enum
    Enum BHTTypeCode
        ''' <summary>
        ''' Numbering starts at 1, so a zero field corresponds to no member.
        ''' </summary>
        mmBHTTypeCodeChargeAble = 1
        mmBHTTypeCodeReporting = 2
    End Enum
    Private mcolBHTSegments As New Collection
    Public Function AddHeader(Optional ByVal sKey As String = "") As NGEPMCBHTHeader


        'create a new object
        Dim objNewMember As NGEPMCBHTHeader
        objNewMember = New NGEPMCBHTHeader


        'add the object as a _NGEPMIBHTSegment type
        Call Me.AddBHTSegment(objNewMember, sKey)
        AddHeader = objNewMember
        objNewMember = Nothing


    End Function
    ''' <summary>
    ''' Builds a blank NGEPMIBHTSegment, whose properties return empty strings.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIBHTSegment


        'create a new object
        Dim objNewMember As _NGEPMIBHTSegment
        objNewMember = New NGEPMIBHTSegment


        'add the object as a _NGEPMIBHTSegment type
        Call Me.AddBHTSegment(objNewMember, sKey)
        Add = objNewMember
        objNewMember = Nothing


    End Function

    Public Default ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIBHTSegment
        Get
            ' vIndexKey may be a 1-based position or a string key, because VB Collection indexing
            ' starts at 1.
            Item = CType(mcolBHTSegments.Item(vIndexKey), _NGEPMIBHTSegment)
        End Get
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolBHTSegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolBHTSegments.GetEnumerator
    End Function


    ''' <summary>
    ''' Positions are 1-based; the String overload removes by key instead.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        Call mcolBHTSegments.Remove(iIndex)
    End Sub
    Public Sub Remove(ByVal sKey As String)
        Call mcolBHTSegments.Remove(sKey)
    End Sub


    Public Sub KillSegments()

        Dim Item As _NGEPMIBHTSegment
        Call mcolBHTSegments.Clear()
        Item = Nothing

    End Sub

    Public Sub AddBHTSegment(ByVal objSegment As _NGEPMIBHTSegment, Optional ByVal sKey As String = "")

        'add the object to the collection
        If Len(sKey) = 0 Then
            mcolBHTSegments.Add(objSegment)
        Else
            mcolBHTSegments.Add(objSegment, sKey)
        End If

    End Sub

End Class
