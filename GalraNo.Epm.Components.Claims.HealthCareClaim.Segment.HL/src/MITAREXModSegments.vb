Imports GalraNo.Epm.Components.Claims.SegmentParent

Module modHLSegment

    ' HL03
    Public Const mmHLLevelCodeProvider = "20"
    Public Const mmHLLevelCodeSubscriber = "22"
    Public Const mmHLLevelCodePatient = "23"

End Module
''' <summary>
''' The HL segment is used to identify dependent levels within a given hierarchical
''' structure and the association of dependents with parent data. Each occurrence of the
''' HL segment defines a dependent level. Errors in coding this segment may result in the
''' creation or deletion of levels. Utilization of the fields contained in this segment must
''' follow the direction contained in the ISA segment.
''' </summary>
Public Class NGEPMCHLSegments
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Defines the possible values for the Child Code of the HL segment level 
    '''     mmHLChildCodeNone                   no HL04 per 837 guide
    '''     mmHLChildCodeNoSubordinate          0 = No subordinate HL segment in hierarchical structure.
    '''     mmHLChildCodeAdditionalSubordinate  1 = Additional subordinate HL segment in hierarchical structure 
    ''' </summary>
    Public Enum HLSegmentChildCodeConstants
        ''' <summary>
        ''' These enum values are not the codes written to HL04. NoSubordinate (1) is emitted as "0"
        ''' and AdditionalSubordinate (2) as "1". None is 0, so it is also the value of a field that
        ''' was never set.
        ''' </summary>
        mmHLChildCodeNone = 0
        mmHLChildCodeNoSubordinate = 1
        mmHLChildCodeAdditionalSubordinate = 2
    End Enum

    ''' <summary>
    ''' Defines the possible values for the HL Segment types
    ''' </summary>
    Public Enum HLSegmentTypeConstants
        mmHLSegmentTypeProvider = 1
        mmHLSegmentTypeSubscriber = 2
        mmHLSegmentTypePatient = 3
        ''' <summary>
        ''' Equals the patient value so it can size the counter array. The array holds indexes 0 to
        ''' 3, and index 0 is never used.
        ''' </summary>
        mmHLSegmentTypeCount = 3
    End Enum

    ' Private fields.
    Private mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeCount) As Integer
    ''' <summary>
    ''' A VB Collection, so positions are 1-based and adding a duplicate key raises an error.
    ''' </summary>
    Private mcolHLSegments As New Collection

    ''' <summary>
    ''' Despite the name this is not an Add method.  Calling it creates and initializes an HL segment.  
    ''' </summary>
    ''' <param name="sKey"></param>
    ''' <returns>A new initialized HL Segment</returns>
    Private Function Add(Optional sKey As String = "") As _NGEPMIHLSegment
        ' Create a new _NGEPMIHLSegment object.
        Dim objHL As _NGEPMIHLSegment = New NGEPMIHLSegment
        ' Add the new  _NGEPMIHLSegment to the collection.
        AddHLSegment(objHL, sKey)

        ' The default segment gets no ID number and leaves the counters alone. Its HL03 is empty,
        ' so removing it later changes no count either.
        Add = objHL
        objHL = Nothing
    End Function
    Public Function AddProvider(Optional sKey As String = "") As NGEPMCHLProvider
        ' Create a new NGEPMCHLProvider object.
        Dim objHL As New NGEPMCHLProvider
        ' Set the ID number.
        With objHL
            ' Each level type is numbered on its own counter, so a provider, a subscriber and a
            ' patient can each get ID 1. After two providers have been added, the next provider
            ' gets 3.
            .IDNumber = mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeProvider) + 1
            mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeProvider) = .IDNumber
        End With
        ' Add the new NGEPMCHLProvider to the collection.
        AddHLSegment(objHL, sKey)

        AddProvider = objHL
        objHL = Nothing
    End Function

    Public Function AddSubscriber(Optional sKey As String = "") As NGEPMCHLSubscriber
        ' Create a new NGEPMCHLSubscriber object.
        Dim objHL As New NGEPMCHLSubscriber
        ' Set the ID number.
        With objHL
            .IDNumber = mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeSubscriber) + 1
            mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeSubscriber) = .IDNumber
        End With
        ' Add the new NGEPMCHLSubscriber to the collection.
        AddHLSegment(objHL, sKey)

        AddSubscriber = objHL
        objHL = Nothing
    End Function

    Public Function AddPatient(Optional sKey As String = "") As NGEPMCHLPatient
        ' Create a new NGEPMCHLPatient object.
        Dim objHL As New NGEPMCHLPatient
        ' Set the ID number.
        With objHL
            .IDNumber = mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypePatient) + 1
            mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypePatient) = .IDNumber
        End With
        ' Add the new NGEPMCHLPatient to the collection.
        AddHLSegment(objHL, sKey)

        AddPatient = objHL
        objHL = Nothing
    End Function

    ''' <summary>
    ''' Retrieves the HL Segment at the specified index in the collection
    ''' </summary>
    ''' <param name="vIndexKey">The index key of the HL Segment to be retrieved</param>
    ''' <returns>The retrieved HL Segment</returns>
    Default Public ReadOnly Property Item(vIndexKey As Object) As _NGEPMIHLSegment
        Get
            ' An Integer argument is a 1-based position and a String is a key. An unknown key or
            ' an out-of-range position raises an error.
            Item = mcolHLSegments(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Count = mcolHLSegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolHLSegments.GetEnumerator
    End Function

    Public Sub Remove(iIndex As Integer)
        ' The decrement must run before the removal, because DecrementCount looks the segment up
        ' in the collection to read its HL03.
        DecrementCount(iIndex)
        mcolHLSegments.Remove(iIndex)
    End Sub

    Public Sub Remove(sKey As String)
        DecrementCount(sKey)
        mcolHLSegments.Remove(sKey)
    End Sub

    Private Sub DecrementCount(vIndexKey As Object)
        Dim objHL As _NGEPMIHLSegment
        objHL = mcolHLSegments(vIndexKey)

        ' A segment whose HL03 matches none of the three level codes changes no count. The default
        ' segment, whose HL03 is empty, is one such case.
        ' A count goes down only when the segment holding the highest ID of its level is removed,
        ' so a later ID never repeats one still in use.
        Select Case objHL.HL03
            Case mmHLLevelCodeProvider
                Dim objProvider As NGEPMCHLProvider = TryCast(objHL, NGEPMCHLProvider)
                If objProvider IsNot Nothing AndAlso objProvider.IDNumber = mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeProvider) Then
                    mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeProvider) -= 1
                End If
            Case mmHLLevelCodeSubscriber
                Dim objSubscriber As NGEPMCHLSubscriber = TryCast(objHL, NGEPMCHLSubscriber)
                If objSubscriber IsNot Nothing AndAlso objSubscriber.IDNumber = mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeSubscriber) Then
                    mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypeSubscriber) -= 1
                End If
            Case mmHLLevelCodePatient
                Dim objPatient As NGEPMCHLPatient = TryCast(objHL, NGEPMCHLPatient)
                If objPatient IsNot Nothing AndAlso objPatient.IDNumber = mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypePatient) Then
                    mlHLSegmentCount(HLSegmentTypeConstants.mmHLSegmentTypePatient) -= 1
                End If
        End Select
        objHL = Nothing
    End Sub

    Public Sub KillSegments()
        mcolHLSegments.Clear()
        ' Resetting the counters makes the next provider, subscriber and patient IDs start again
        ' at 1.
        Array.Clear(mlHLSegmentCount, 0, mlHLSegmentCount.Length)
        Dim objHL As _NGEPMIHLSegment = Nothing
    End Sub

    Private Sub AddHLSegment(objSegment As _NGEPMIHLSegment,
                             Optional sKey As String = "")
        ' An empty key or Nothing adds the segment without a key, so it can then be reached only
        ' by position or by enumeration.
        If Len(sKey) = 0 Then
            mcolHLSegments.Add(objSegment)
        Else
            mcolHLSegments.Add(objSegment, sKey)
        End If
    End Sub

End Class
