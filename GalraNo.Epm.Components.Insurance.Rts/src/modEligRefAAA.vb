''' <summary>
''' AAA (request validation) segment read into the next free AAA slot of an entity: AAA01 valid
''' request indicator, AAA03 reject reason code, AAA04 follow-up action code. AAA_Count is the
''' number of slots filled.
''' </summary>
Module modEligRefAAA
    Friend Sub AddAAAEntry(ByVal oSegment As MITAREXEntitySegments, ByVal asSplit() As String)
        Dim i As Short = oSegment.AAA_Count
        If UBound(asSplit) >= 1 Then oSegment.ValidRequestIndicator(i) = asSplit(1)
        If UBound(asSplit) >= 2 Then oSegment.AgencyQualifierCode(i) = asSplit(2)
        If UBound(asSplit) >= 3 Then oSegment.RejectReasonCode(i) = asSplit(3)
        If UBound(asSplit) >= 4 Then oSegment.SuggestedFollowUpActionCode(i) = asSplit(4)
        oSegment.AAA_Count = i + 1
    End Sub

    ''' <summary>
    ''' The entry of mcolRequestErrors for the level sLevelName: the last one when it is of that
    ''' level, else a new one added at the end.
    ''' </summary>
    Friend Function RequestErrorEntry(ByRef colRequestErrors As Collection, ByVal sLevelName As String, ByVal iLevel As Short) As MITAREXEntitySegments
        Dim oSegment As MITAREXEntitySegments
        If colRequestErrors Is Nothing Then colRequestErrors = New Collection
        If colRequestErrors.Count > 0 Then
            oSegment = CType(colRequestErrors.Item(colRequestErrors.Count), MITAREXEntitySegments)
            If oSegment.LevelName = sLevelName Then Return oSegment
        End If
        oSegment = New MITAREXEntitySegments
        oSegment.LevelName = sLevelName
        oSegment.HierarchicalLevel = CStr(iLevel)
        colRequestErrors.Add(oSegment)
        Return oSegment
    End Function
End Module
