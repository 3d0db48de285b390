''' <summary>
''' Trims a run of trailing one-character delimiters, so A*B** with * becomes A*B.
''' </summary>
Module mod837SegmentFunctions

	Function StripTrailingDelimiter(sPrint As String, sDelimiter As String) As String
		Dim iLen As Integer
		iLen = Len(sPrint)
		Do While iLen >= 1
			If Mid(sPrint, iLen, 1) <> sDelimiter Then
				Exit Do
			End If
			iLen = iLen - 1
		Loop
		StripTrailingDelimiter = Left(sPrint, iLen)
	End Function

End Module
