Imports System.Drawing

#Region " "

''' <summary>
''' Holds the row-colouring rule for the task grid and the three-way mapping between
''' TaskSourceType, two-letter codes and display text.
''' </summary>
Public Class MITAREXTaskMisc

#Region "CheckTaskRowColor"
	'Paint the entire screen row with the selected fore color
	Public Sub CheckTaskRowColor(ByVal lUserColor As Integer, ByVal sAssignedTo As String, ByVal sUser As String, ByVal sRole As String, ByVal iRow As Short, ByVal oList As Object)
           'Uses the iRow passed in
           Dim i As Short
		Dim bRet As Boolean

		'Color the row back to black (in case this is being reversed, which happens when filtering)
           With oList
               ' oList is late bound, so it must expose Columns() and CellForeColor(row, col) at
               ' run time. A missing member fails only when this line runs. Every column is reset
               ' even if no match follows, so a row that no longer matches ends up black.
               For i = 0 To .Columns() - 1
                   .CellForeColor(iRow, i) = Color.Black
               Next
           End With
           ' Nothing and an empty string both equal vbNullString, so either one skips all the
           ' tests and leaves the row black.
           bRet = False

           'Check the various user values that might match to the assigned to field
           'NOTE: Need to check for blank since Instr will find a match on an empty string
           If sAssignedTo <> vbNullString Then
               ' Each test only sets bRet, so the order of the ElseIf chain decides only which
               ' test ends the search, not the result.
               If InStr(sAssignedTo, sUser & ";") > 0 Then ' the entire name is in the field and followed by a semicolon
                   bRet = True
               ElseIf sAssignedTo = Left(sUser, Len(sUser) - 2) Then ' the entire id is there
                   bRet = True
               ElseIf sAssignedTo = sRole Then
                   bRet = True
               ElseIf InStr(sAssignedTo, Left(sUser, Len(sUser) - 2)) > 0 Then ' the id is part of other combination like role;
                   bRet = True
               ElseIf sRole <> vbNullString AndAlso InStr(sAssignedTo, sRole & ";") > 0 Then 'the role and a semicolon are inthe assigned field
                   bRet = True
               ElseIf sRole <> vbNullString AndAlso InStr(sAssignedTo, "; " & sRole) > 0 Then ' the role is not the first in the sAssignedTo field
                   bRet = True
               ElseIf InStr(sAssignedTo, "; " & sUser) > 0 Then 'the user name is not the first in the sAssignedTo field
                   bRet = True
               End If
           End If


		If bRet Then
               'Color the row with the designated color (only if a match was found)
               With oList
                   For i = 0 To .Columns() - 1
                       ' FromArgb(Integer) takes alpha from the top byte. A plain RGB value such
                       ' as &HFF0000 has alpha 0 and paints fully transparent text.
                       .CellForeColor(iRow, i) = System.Drawing.Color.FromArgb(lUserColor)
                   Next
               End With

           End If
	End Sub
#End Region

	''' <summary>
	''' These origin codes are the same strings as the source codes, so "AA" is both the system
	''' origin and ngTaskSourceAccount. The string alone does not tell them apart.
	''' </summary>
	Public ReadOnly Property TaskOriginReport() As String
		Get
			TaskOriginReport = "CC"
		End Get
       End Property

       Public ReadOnly Property TaskOriginManual() As String
           Get
               TaskOriginManual = "BB"
           End Get
       End Property

       Public ReadOnly Property TaskOriginSystem() As String
           Get
               TaskOriginSystem = "AA"
           End Get
       End Property


       ''' <summary>
       ''' Codes run from AA to JJ in enum order, 1 to 10. A new TaskSourceType needs a case here,
       ''' in TranslateSourceEnumToLiteral and in TranslateSourceTypeToEnum. Unlisted values,
       ''' including 0, give String.Empty.
       ''' </summary>
       Public Function TranslateSourceEnumToCodeTbl(ByRef eValue As TaskSourceType) As String
		Select Case eValue
			Case TaskSourceType.ngTaskSourceAccount
				TranslateSourceEnumToCodeTbl = "AA"
			Case TaskSourceType.ngTaskSourceChart
				TranslateSourceEnumToCodeTbl = "BB"
			Case TaskSourceType.ngTaskSourceAppt
				TranslateSourceEnumToCodeTbl = "CC"
			Case TaskSourceType.ngTaskSourceEncounter
				TranslateSourceEnumToCodeTbl = "DD"
			Case TaskSourceType.ngTaskSourceInvoice
				TranslateSourceEnumToCodeTbl = "EE"
			Case TaskSourceType.ngTaskSourceClaim
				TranslateSourceEnumToCodeTbl = "FF"
			Case TaskSourceType.ngTaskSourceWaitlist
				TranslateSourceEnumToCodeTbl = "GG"
			Case TaskSourceType.ngTaskSourceUser
				TranslateSourceEnumToCodeTbl = "HH"
			Case TaskSourceType.ngTaskSourceApptRequest
				TranslateSourceEnumToCodeTbl = "II"
               Case TaskSourceType.ngTaskSourceTranAppr
                   TranslateSourceEnumToCodeTbl = "JJ"
               Case Else
				TranslateSourceEnumToCodeTbl = String.Empty
		End Select
	End Function

	Public Function TranslateSourceEnumToLiteral(ByRef eValue As TaskSourceType) As String
		Select Case eValue
			Case TaskSourceType.ngTaskSourceAccount
				TranslateSourceEnumToLiteral = "Account"
			Case TaskSourceType.ngTaskSourceChart
				TranslateSourceEnumToLiteral = "Chart"
			Case TaskSourceType.ngTaskSourceAppt
				TranslateSourceEnumToLiteral = "Appointment"
			Case TaskSourceType.ngTaskSourceEncounter
				TranslateSourceEnumToLiteral = "Encounter"
			Case TaskSourceType.ngTaskSourceInvoice
				TranslateSourceEnumToLiteral = "Invoice"
			Case TaskSourceType.ngTaskSourceClaim
				TranslateSourceEnumToLiteral = "Claim"
			Case TaskSourceType.ngTaskSourceWaitlist
				TranslateSourceEnumToLiteral = "Appointment Waitlist"
			Case TaskSourceType.ngTaskSourceUser
				TranslateSourceEnumToLiteral = "User"
               Case TaskSourceType.ngTaskSourceApptRequest
                   TranslateSourceEnumToLiteral = "Appointment Request"
               Case TaskSourceType.ngTaskSourceTranAppr
                   TranslateSourceEnumToLiteral = "Transaction Approval"
               Case Else
				TranslateSourceEnumToLiteral = String.Empty
		End Select
	End Function

	''' <summary>
	''' Anything unlisted, including String.Empty, returns ngTaskSourceWaitlist. An unknown enum
	''' passed through TranslateSourceEnumToCodeTbl therefore comes back as Waitlist, not as
	''' itself.
	''' </summary>
	Public Function TranslateSourceTypeToEnum(ByRef sValue As String) As TaskSourceType
		Select Case sValue
			Case "AA"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceAccount
			Case "BB"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceChart
			Case "CC"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceAppt
			Case "DD"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceEncounter
			Case "EE"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceInvoice
			Case "FF"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceClaim
			Case "GG"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceWaitlist
			Case "HH"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceUser
			Case "II"
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceApptRequest
               Case "JJ"
                   TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceTranAppr
               Case Else
				TranslateSourceTypeToEnum = TaskSourceType.ngTaskSourceWaitlist
		End Select
	End Function
End Class
#End Region
