' Declares _NGEPMIHISegment, the contract through which an HI segment exposes twelve composites of
' five string elements each (HI0101 to HI1205), plus a segment name, a Required flag and a
' delimiter-driven PrintString. NGEPMCHIValueInfo maps it onto stored code/amount pairs, and
' NGEPMIHISegment answers empty for everything. The SuppressPrintFields text in the module below
' reads an object only through these members. It writes the segment name followed by each
' non-empty code and amount, and returns String.Empty when none are present.
Imports System.Text
Imports GalraNo.Epm.Components.Claims.SegmentParent

' This module repeats modHISegment.SuppressPrintFields, which is built from modHISegment.2.vb;
' only the interface below is taken from this file.
#If False Then
Module modHISegment

	''' <summary>
	''' Walks the twelve composites in order, checking only element 02 and element 05 of each;
	''' elements 01, 03 and 04 are never read. Each non-empty value is prefixed by sFieldDelimiter.
	''' Empty values are left out with no placeholder, so later values move left. Example with "*":
	''' HI0102 = "A" and HI0105 = "10", with the rest empty, gives "HI*A*10"; if HI0102 is empty
	''' instead, it gives "HI*10".
	''' </summary>
	Public Function SuppressPrintFields(ByVal HIObj As _NGEPMIHISegment, ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
		Dim sBuf As New StringBuilder
		' Stays True until the first element is appended, and then decides whether the buffer or
		' an empty string is returned.
		Dim bSuppress As Boolean = True
		' The name is written before any check, so the buffer is never empty. That is why the
		' flag, not the buffer length, records whether any element was added.
		sBuf = sBuf.Append(HIObj.SegName)

		' String.IsNullOrEmpty treats Nothing and "" alike, so an unset field is skipped. A value
		' made only of spaces is not empty and is printed.
		If Not String.IsNullOrEmpty(HIObj.HI0102) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			' The guard only flips the flag once; the same line in later blocks leaves it False.
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0102)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0105) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0105)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0202) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0202)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0205) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0205)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0302) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0302)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0305) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0305)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0402) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0402)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0405) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0405)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0502) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0502)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0505) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0505)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0602) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0602)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0605) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0605)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0702) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0702)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0705) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0705)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0802) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0802)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0805) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0805)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0902) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0902)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI0905) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI0905)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI1002) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI1002)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI1005) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI1005)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI1102) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI1102)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI1105) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI1105)
		End If

		If Not String.IsNullOrEmpty(HIObj.HI1202) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI1202)
		End If

		' Composite 12's amount is the last element considered. Nothing beyond HI1205 is printed.
		If Not String.IsNullOrEmpty(HIObj.HI1205) Then
			sBuf = sBuf.Append(sFieldDelimiter)
			If bSuppress = True Then bSuppress = False
			sBuf = sBuf.Append(HIObj.HI1205)
		End If

		' With no code or amount present, the segment name is dropped as well. For example, an
		' NGEPMIHISegment instance yields "" rather than "HI".
		If bSuppress = True Then
			Return String.Empty
		Else
			Return sBuf.ToString()
		End If
	End Function

End Module
#End If

''' <summary>
''' Each HIxxyy member stands for composite xx, element yy, as a string. Each implementer decides
''' which elements actually hold data.
''' </summary>
Public Interface _NGEPMIHISegment

	''' <summary>
	''' The formatter above writes this value at the start of its output.
	''' </summary>
	ReadOnly Property SegName() As String		'String Constant

	Property HI0101() As String
	Property HI0102() As String
	Property HI0103() As String
	Property HI0104() As String
	Property HI0105() As String
	Property HI0201() As String
	Property HI0202() As String
	Property HI0203() As String
	Property HI0204() As String
	Property HI0205() As String
	Property HI0301() As String
	Property HI0302() As String
	Property HI0303() As String
	Property HI0304() As String
	Property HI0305() As String
	Property HI0401() As String
	Property HI0402() As String
	Property HI0403() As String
	Property HI0404() As String
	Property HI0405() As String
	Property HI0501() As String
	Property HI0502() As String
	Property HI0503() As String
	Property HI0504() As String
	Property HI0505() As String
	Property HI0601() As String
	Property HI0602() As String
	Property HI0603() As String
	Property HI0604() As String
	Property HI0605() As String
	Property HI0701() As String
	Property HI0702() As String
	Property HI0703() As String
	Property HI0704() As String
	Property HI0705() As String
	Property HI0801() As String
	Property HI0802() As String
	Property HI0803() As String
	Property HI0804() As String
	Property HI0805() As String
	Property HI0901() As String
	Property HI0902() As String
	Property HI0903() As String
	Property HI0904() As String
	Property HI0905() As String
	Property HI1001() As String
	Property HI1002() As String
	Property HI1003() As String
	Property HI1004() As String
	Property HI1005() As String
	Property HI1101() As String
	Property HI1102() As String
	Property HI1103() As String
	Property HI1104() As String
	Property HI1105() As String
	Property HI1201() As String
	Property HI1202() As String
	Property HI1203() As String
	Property HI1204() As String
	Property HI1205() As String

	''' <summary>
	''' As a Default property with parameters, it can be read as obj(fieldDelimiter,
	''' subFieldDelimiter) without naming PrintString. The caller supplies both delimiters on every
	''' read, so implementers keep no delimiter of their own.
	''' </summary>
	Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
	''' <summary>
	''' The two implementations differ here. NGEPMCHIValueInfo reports the segment to its parent
	''' each time this is set to True, while NGEPMIHISegment ignores the value and reads False.
	''' </summary>
	Property Required() As Boolean
End Interface
