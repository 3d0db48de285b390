' Turns any _NGEPMINM1Segment into one delimited line: NM101 and NM102 are always written, then
' NM103 onward up to the last non-empty field, so trailing empty elements are dropped.
Option Strict Off
Option Explicit On


Module modNM1Segment
	
	''' <summary>
	''' Both arguments are ByRef, but neither is assigned here. Each branch tests whether everything
	''' from one position onward is empty, and the first match decides how far to write. Empty
	''' fields before the last filled one still get their delimiter, which keeps later fields in
	''' position. A Nothing field counts as empty.
	''' </summary>
	Public Function SuppressPrintFields(ByRef objINM1Segment As _NGEPMINM1Segment, ByRef sFieldDelimiter As String) As String
		
		With objINM1Segment
			SuppressPrintFields = .NM101 & sFieldDelimiter & .NM102
			
			' When NM103 to NM109 are all empty, the result stays just NM101, the delimiter and
			' NM102.
			If .NM103 & .NM104 & .NM105 & .NM106 & .NM107 & .NM108 & .NM109 = vbNullString Then
				
			ElseIf (.NM104 & .NM105 & .NM106 & .NM107 & .NM108 & .NM109) = vbNullString Then 
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103
				
			ElseIf (.NM105 & .NM106 & .NM107 & .NM108 & .NM109) = vbNullString Then 
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103 & sFieldDelimiter & .NM104
			ElseIf .NM106 & .NM107 & .NM108 & .NM109 = vbNullString Then 
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103 & sFieldDelimiter & .NM104 & sFieldDelimiter & .NM105
				
			ElseIf (.NM107 & .NM108 & .NM109) = vbNullString Then 
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103 & sFieldDelimiter & .NM104 & sFieldDelimiter & .NM105 & sFieldDelimiter & .NM106
				
			ElseIf (.NM108 & .NM109) = vbNullString Then 
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103 & sFieldDelimiter & .NM104 & sFieldDelimiter & .NM105 & sFieldDelimiter & _
				.NM106 & sFieldDelimiter & .NM107
			ElseIf (.NM109 = vbNullString) Then 
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103 & sFieldDelimiter & .NM104 & sFieldDelimiter & .NM105 & sFieldDelimiter & _
				.NM106 & sFieldDelimiter & .NM107 & sFieldDelimiter & .NM108
				
			Else
				SuppressPrintFields = SuppressPrintFields & sFieldDelimiter & .NM103 & sFieldDelimiter & .NM104 & sFieldDelimiter & .NM105 & sFieldDelimiter & _
				.NM106 & sFieldDelimiter & .NM107 & sFieldDelimiter & .NM108 & sFieldDelimiter & .NM109
				
			End If
		End With 'objINM1Segment
		
	End Function
End Module
