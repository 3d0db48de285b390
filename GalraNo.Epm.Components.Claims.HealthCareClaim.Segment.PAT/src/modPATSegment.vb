''' <summary>
''' Builds a PAT segment string from any _NGEPMIPATSegment. It starts with PAT01 and appends
''' delimiter-led fields only up to the last non-empty one. The If chain tests ever-shorter
''' concatenations of the trailing fields, and the first empty one decides how many fields follow
''' PAT01; the Else branch emits all nine. Comparing with Nothing through = treats Nothing and
''' String.Empty alike. Empty fields that come before a non-empty one stay as empty positions. PAT01
''' is written without a leading delimiter, and no segment name is added, so a segment holding only
''' PAT01 returns just that code.
''' </summary>
Module modPATSegment
    Public Function SuppressPrintFields(ByVal objIPATSegment As _NGEPMIPATSegment, ByVal sFieldDelimiter As String) As String
        Dim retString As String = String.Empty

        With objIPATSegment
            retString = .PAT01
            If String.Concat(.PAT02, .PAT03, .PAT04, .PAT05, .PAT06, .PAT07, .PAT08, .PAT09) = Nothing Then
            ElseIf String.Concat(.PAT03, .PAT04, .PAT05, .PAT06, .PAT07, .PAT08, .PAT09) = Nothing Then
                retString = retString & sFieldDelimiter & .PAT02
            ElseIf String.Concat(.PAT04, .PAT05, .PAT06, .PAT07, .PAT08, .PAT09) = Nothing Then
                retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03
            ElseIf String.Concat(.PAT05, .PAT06, .PAT07, .PAT08, .PAT09) = Nothing Then
                retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03 & sFieldDelimiter & .PAT04
			ElseIf String.Concat(.PAT06, .PAT07, .PAT08, .PAT09) = Nothing Then
				retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03 & sFieldDelimiter & .PAT04 & sFieldDelimiter & .PAT05
			ElseIf String.Concat(.PAT07, .PAT08, .PAT09) = Nothing Then
				retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03 & sFieldDelimiter & .PAT04 & sFieldDelimiter & .PAT05 & sFieldDelimiter & .PAT06
			ElseIf String.Concat(.PAT08, .PAT09) = Nothing Then
				retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03 & sFieldDelimiter & .PAT04 & sFieldDelimiter & .PAT05 & sFieldDelimiter & .PAT06 & sFieldDelimiter & .PAT07
			ElseIf .PAT09 = Nothing Then
				retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03 & sFieldDelimiter & .PAT04 & sFieldDelimiter & .PAT05 & sFieldDelimiter & .PAT06 & sFieldDelimiter & .PAT07 & sFieldDelimiter & .PAT08
			Else
				retString = retString & sFieldDelimiter & .PAT02 & sFieldDelimiter & .PAT03 & sFieldDelimiter & .PAT04 & sFieldDelimiter & .PAT05 & sFieldDelimiter & .PAT06 & sFieldDelimiter & .PAT07 & sFieldDelimiter & .PAT08 & sFieldDelimiter & .PAT09
			End If
		End With
		Return retString
    End Function
End Module
