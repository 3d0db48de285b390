' Converts dates to year-and-week codes and back, and sets up two kinds of late-bound controls.
' GetWeekofYear turns a date into a yyyyww code for the date itself, the first of its month or the
' first of the next month. It can also turn such a code back into the Sunday that starts that
' week, and all modes count Sunday-started weeks from one shared year anchor. The two Sub helpers
' configure controls passed as Object, which relies on Option Strict Off for late binding.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MITAREXMisc
	Inherits System.MarshalByRefObject
	
	''' <summary>
	''' Mode i: 1 is the week holding the first of dateIn's month, 2 the first of the next month, 3
	''' dateIn itself, and 4 reads dateIn as yyyyww and returns that week's Sunday as mm/dd/yyyy.
	''' Other modes give "-1". Example: i=3 with "03/15/2023" gives "202312", and i=4 with "202312"
	''' gives "03/12/2023".
	''' </summary>
	Function GetWeekofYear(ByVal i As Short, ByVal dateIn As String) As String
		Dim ivar1 As Integer
		Dim ivar2 As Integer
		Dim nwDate As Date
		
		Dim newBeginDate As String
		
		Dim newyear As String
		Dim BeginYear As String
		Dim BeginMonth As String
		Dim EndYear As String
		Dim NewMonth As String
		Dim LongFirstDayOfYear As String
		Dim SetYear As String
		
		SetYear = String.Empty
		EndYear = String.Empty
		BeginMonth = String.Empty
		NewMonth = String.Empty
		BeginYear = String.Empty
		newyear = String.Empty
		LongFirstDayOfYear = String.Empty
		
		' Empty input returns "-1" before any date parsing.
		If (dateIn = String.Empty) Then
			GetWeekofYear = "-1"
			Exit Function
		End If
		
		'0. Get the year of the DateIn
		If (i <> 4) Then
			
			'Get the Year
			dateIn = VB6.Format(dateIn, "mm/dd/yyyy")
			SetYear = Trim(VB6.Format(dateIn, "yyyy"))
			BeginMonth = Trim(VB6.Format(dateIn, "mm"))
			NewMonth = Trim(Str(Val(BeginMonth) + 1))
			
			
		Else
			
			' In mode 4 only the leading four characters are the year, and BeginMonth stays empty,
			' so the month-based branches below never match.
			SetYear = Left(dateIn, 4)
			
		End If
		
		
		EndYear = Trim(Str(Val(SetYear) + 1))
		BeginYear = Trim(Str(Val(SetYear) - 1))
		
		' When January 1 is a Sunday the anchor moves to December 31, so DateDiff counts that
		' Sunday as a boundary and week 1 starts on it. For 2023 the anchor is 12/31/2022.
		If (Weekday(CDate("01/01/" & SetYear)) = Microsoft.VisualBasic.FirstDayOfWeek.Sunday) Then
			LongFirstDayOfYear = "12/31/" & BeginYear
		Else
			LongFirstDayOfYear = "01/01/" & SetYear
		End If
		
		'1. Get the day of the week that the year begins
		If (BeginMonth = "12") Then
			' Weekday uses Sunday=1 numbering here, so 5 is Thursday and 6 is Friday.
			ivar1 = Weekday(CDate("01/01/" & SetYear))
		Else
			ivar1 = Weekday(CDate("01/01/" & Trim(CStr(Val(SetYear) - 1))))
		End If
		
		
		
		'2. Get the number of weeks in the year
		If (BeginMonth = "01" And ivar1 = 5) Then
			newBeginDate = "01"
		Else
			If (ivar1 < Microsoft.VisualBasic.FirstDayOfWeek.Friday) Then
				newBeginDate = "52"
			Else
				If (ivar1 = Microsoft.VisualBasic.FirstDayOfWeek.Friday) Then
					newBeginDate = "53"
				Else
					If (Val(IIf(BeginMonth = "12", SetYear, BeginYear)) Mod 4) = 0 Then
						newBeginDate = "53"
					Else
						newBeginDate = "52"
					End If
				End If
			End If
		End If
		
		
		Select Case i
			Case 1
				If (BeginMonth <> "01") Then
					' DateDiff by WeekOfYear counts the Sundays after the anchor, so adding 1
					' gives a 1-based week. Single digits are padded to keep a yyyy plus two-digit
					' code.
					newyear = CStr(DateDiff(DateInterval.WeekOfYear, CDate(LongFirstDayOfYear), CDate(BeginMonth & "/01/" & SetYear)) + 1)
					If Len(newyear) < 2 Then
						newyear = "0" & newyear
					End If
					GetWeekofYear = SetYear & newyear
				Else
					If (newBeginDate = "01") Then
						GetWeekofYear = SetYear & newBeginDate
					Else
						GetWeekofYear = Trim(Str(Val(SetYear) - 1)) & newBeginDate
					End If
				End If
				
			Case 2
				
				If (BeginMonth <> "12") Then
					' NewMonth is the month plus one, so December takes the other branch because
					' month 13 would not parse.
					newyear = CStr(DateDiff(DateInterval.WeekOfYear, CDate(LongFirstDayOfYear), CDate(NewMonth & "/01/" & SetYear)) + 1)
					If Len(newyear) < 2 Then
						newyear = "0" & newyear
					End If
					GetWeekofYear = SetYear & newyear
				Else
					GetWeekofYear = SetYear & newBeginDate
				End If
				
			Case 3
				If (BeginMonth <> "01") Then
					newyear = CStr(DateDiff(DateInterval.WeekOfYear, CDate(LongFirstDayOfYear), CDate(dateIn)) + 1)
					If Len(newyear) < 2 Then
						newyear = "0" & newyear
					End If
					GetWeekofYear = SetYear & newyear
				Else
					If (newBeginDate = "01") Then
						newyear = CStr(DateDiff(DateInterval.WeekOfYear, CDate(LongFirstDayOfYear), CDate(dateIn)) + 1)
						If Len(newyear) < 2 Then
							newyear = "0" & newyear
						End If
						GetWeekofYear = SetYear & newyear
					Else
						' Zero Sundays crossed means the date comes before week 1, so it is
						' reported as the previous year's final week.
						If (DateDiff(DateInterval.WeekOfYear, CDate(LongFirstDayOfYear), CDate(dateIn)) = 0) Then
							GetWeekofYear = Trim(Str(Val(SetYear) - 1)) & CInt(newBeginDate)
						Else
							newyear = CStr(DateDiff(DateInterval.WeekOfYear, CDate(LongFirstDayOfYear), CDate(dateIn)) + 1)
							If Len(newyear) < 2 Then
								newyear = "0" & newyear
							End If
							GetWeekofYear = SetYear & newyear
						End If
					End If
				End If
				
				
			Case 4 'This case returns the beginning Sunday date of a input week of year
				
				' Tracing "202312": 11 weeks after 12/31/2022 is 03/18/2023, a Saturday. Weekday 7
				' gives ivar2 6, and stepping 6 days back yields Sunday 03/12/2023.
				nwDate = DateAdd(DateInterval.WeekOfYear, CDbl(Microsoft.VisualBasic.Right(dateIn, 2)) - 1, CDate(LongFirstDayOfYear))
				
				ivar2 = DatePart(DateInterval.Weekday, CDate(VB6.Format(nwDate, "mm/dd/yyyy"))) - 1
				
				Dim ToDate As Date
				
				ToDate = CDate(VB6.Format(nwDate, "mm/dd/yyyy"))
				GetWeekofYear = VB6.Format(DateAdd(DateInterval.Day, -ivar2, ToDate), "mm/dd/yyyy")
				
			Case Else
				GetWeekofYear = "-1"
				
		End Select
		
	End Function
	
	
	''' <summary>
	''' Copies the form's BackColor onto the spread's shadow and gray areas and sets a white
	''' background plus fixed style codes, all through late binding.
	''' </summary>
	Sub MMInitializeSpread(ByRef frmForm As Object, ByRef ctrSpread As Object)
		Dim wrkObject As Object
		wrkObject = ctrSpread
		With wrkObject
			.ShadowColor = frmForm.BackColor
			.ShadowDark = frmForm.BackColor
			.GrayAreaBackColor = frmForm.BackColor
			.BackColor = System.Drawing.Color.White
			.BackColorStyle = 1
			.CursorType = 0
			.CursorStyle = 2
			.SelectBlockOptions = 0
			.FontBold = False
		End With
		wrkObject = Nothing
	End Sub
	
	
	''' <summary>
	''' Rebuilds the combo with eight comparison choices. Each item's last argument holds its
	''' numeric code, a tab and the operator text, so both can be split back out.
	''' </summary>
	Sub NGLoadNumericFilters(ByRef cboNumeric As Object, ByRef iDefault As Short)
		Dim wrkObjectCBO As Object
		
		wrkObjectCBO = cboNumeric
		With wrkObjectCBO
			.Clear()
			.Visible = True
			.Sorted = True
			
			.ListItems.Add( , , "<none>", , , , , , , CStr(0) & vbTab & "") ' NONE
			.ListItems.Add( , , "Greater Than or Equal To", , , , , , , CStr(1) & vbTab & " >= ") '">="
			.ListItems.Add( , , "Greater Than", , , , , , , CStr(2) & vbTab & " > ") '">"
			.ListItems.Add( , , "Less Than or Equal To", , , , , , , CStr(3) & vbTab & " <= ") '"<="
			.ListItems.Add( , , "Less Than", , , , , , , CStr(4) & vbTab & " < ") '"<"
			.ListItems.Add( , , "Equal To", , , , , , , CStr(5) & vbTab & " = ") '"="
			.ListItems.Add( , , "Not Equal To", , , , , , , CStr(6) & vbTab & " <> ") '"<>"
			.ListItems.Add( , , "Between", , , , , , , CStr(7) & vbTab & "Between")
			.ListIndex = 0
		End With
		ComboFindString(cboNumeric, CStr(CInt(iDefault)), 1)
		wrkObjectCBO = Nothing
	End Sub
	
End Class
