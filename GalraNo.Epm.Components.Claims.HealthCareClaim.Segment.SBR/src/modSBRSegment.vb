Option Strict Off
Option Explicit On

Module modSBRSegment

	''' <summary>
	''' Builds the SBR text from SBR01 to SBR09. SBR01 always prints; the fields after it print up to
	''' the last non-empty one, so empty fields in between keep their delimiters.
	''' </summary>
	Public Function SuppressPrintFields(ByVal objISBRSegment As _NGEPMISBRSegment, ByVal sFieldDelimiter As String) As String
		Dim sFields() As String
		Dim iLast As Integer

		With objISBRSegment
			sFields = New String() {.SBR01, .SBR02, .SBR03, .SBR04, .SBR05, .SBR06, .SBR07, .SBR08, .SBR09}
		End With
		iLast = UBound(sFields)
		While iLast > 0 AndAlso sFields(iLast) = vbNullString
			iLast = iLast - 1
		End While
		ReDim Preserve sFields(iLast)
		SuppressPrintFields = Join(sFields, sFieldDelimiter)
	End Function
End Module
