''' <summary>
''' Builds the printed text of an HI segment from any object that implements _NGEPMIHISegment,
''' reading the twelve composites through the interface's HI0101 to HI1205 elements. The five
''' elements of each composite are joined with the sub-field delimiter, and the composites with the
''' field delimiter. NGEPMCHIOtherProc reaches this code through its PrintString implementation.
''' </summary>
Friend Module modHISegment
	''' <summary>
	''' Reads the segment only through the interface, so it works for any implementation, and it
	''' uses the delimiters exactly as passed. Each composite takes its elements in the fixed order
	''' nn01 to nn05, and composites are taken in order 01 to 12. A getter that throws propagates
	''' out, since nothing here catches.
	''' </summary>
	Public Function SuppressPrintFields(ByVal theHISegment As _NGEPMIHISegment, _
	ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
		
		Dim sEmpty As String
		Dim sLineItem As String
		Dim sLineReturn As String
		Dim aryEmpty() As String
		Dim aryLines() As String
		
		sEmpty = New String(sFieldDelimiter, 20 + 1)
		sLineReturn = String.Empty
		' Worked example with * as the field and : as the sub-field delimiter: a HealthCare
		' qualifier with strings A, B and C gives BO:A:B:C:, the last colon coming from HI0105.
		' Elements that are Nothing, such as an unset string or an unmapped qualifier, concatenate
		' as empty under &, so an entry with nothing set gives ::::.
		sLineItem = theHISegment.HI0101
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0102
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0103
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0104
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0105
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			' The first composite starts the output; its field delimiter is added once the
			' composites are assembled. Each later composite is appended after its own
			' delimiter, so the composites stay in positional order.
			sLineReturn = sLineItem
		End If
		' From here on, each composite is added behind a field delimiter. Continuing the example,
		' the text becomes BO:A:B:C:* followed by entry 2's elements.
		sLineItem = theHISegment.HI0201
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0202
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0203
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0204
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0205
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0301
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0302
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0303
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0304
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0305
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0401
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0402
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0403
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0404
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0405
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0501
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0502
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0503
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0504
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0505
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0601
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0602
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0603
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0604
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0605
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0701
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0702
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0703
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0704
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0705
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0801
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0802
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0803
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0804
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0805
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI0901
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0902
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0903
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0904
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI0905
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI1001
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1002
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1003
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1004
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1005
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		sLineItem = theHISegment.HI1101
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1102
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1103
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1104
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1105
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		' Entry 12 is the last composite added. There is no loop, so each composite has its own
		' block and its own interface elements.
		sLineItem = theHISegment.HI1201
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1202
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1203
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1204
		sLineItem = sLineItem & sSubFieldDelimiter & theHISegment.HI1205
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineReturn = sLineReturn & sFieldDelimiter & sLineItem
		End If
		' The joined composites get one more field delimiter in front before being returned, so
		' the example text starts *BO:A:B:C:*. String.Empty is the only other exit.
		sLineItem = sLineReturn
		ReDim aryEmpty(20)
		aryLines = sLineItem.Split(sFieldDelimiter)
		If (Not aryLines.Equals(aryEmpty)) Then
			sLineItem = sFieldDelimiter & sLineItem
			Return (sLineItem)
		End If
		Return (String.Empty)
		
	End Function
End Module
