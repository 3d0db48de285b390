' Lets the user pick how dates, times and page numbers appear in a report's header and footer.
' MMLoadCombos fills six combo boxes. Each date or time entry shows mmDefaultDate or mmDefaultTime
' rendered through a VB6 format pattern, and the same pattern string is passed again as a later
' argument to Add. The footer combos' Change handlers only set the shared mbDirty flag. Their
' Click handlers hand the combo to mcEventSettings unless mcODBC.ReportServer is set. Go shows the
' form modally, so the caller resumes only after the dialog closes.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.EventSettings
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmReportHeadFoot
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Clears and rebuilds every combo, so calling it again gives the same lists rather than
	''' duplicates. Each list ends with ListIndex = 0, which selects its first entry. Item positions
	''' follow the order of the Add calls, so reordering or inserting lines changes which pattern a
	''' given index means. The patterns use VB6 tokens. m and mm are the month without and with a
	''' leading zero, mmm and mmmm are the short and full month name, dd is the two-digit day, and
	''' nn is minutes. Minutes need nn because m already means month.
	''' </summary>
	Private Sub MMLoadCombos()
		
		' The header date list holds sixteen entries: eight date patterns applied to
		' mmDefaultDate, then eight time patterns applied to mmDefaultTime. None of the patterns
		' uses a week or weekday token, so the Sunday and Jan1 arguments do not change any of the
		' rendered samples.
		With cboHeaderDate
			.Clear()
			' The display text is the sample value run through the pattern, and the pattern itself
			' is passed again further along. So what the user sees and the pattern behind it
			' travel together in one item. For example, a month of 3 shows as 3 under m/dd/yy and
			' as 03 under mm/dd/yy.
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yyyy", Nothing)
			' Time samples come from mmDefaultTime, not mmDefaultDate. A time of 14:05:09 would
			' show as 2:05 PM here, 02:05 PM under hh:nn AM/PM, and 2:05 P under h:nn A/P.
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn A/P", Nothing)
			' Adding :ss includes seconds. The same 14:05:09 would show as 2:05:09 PM here and as
			' 02:05:09 P under hh:nn:ss A/P.
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss A/P", Nothing)
			.ListIndex = 0
		End With
		
		With cboHeaderDateTime
			.Clear()
			.ListItems.Add((-1), vbNullString, "<none>", vbNullString, Nothing, 0, False, True, "<none>", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss A/P", Nothing)
			.ListIndex = 0
		End With
		
		With cboFooterDate
			.Clear()
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss A/P", Nothing)
			.ListIndex = 0
		End With
		
		With cboFooterDateTime
			.Clear()
			.ListItems.Add((-1), vbNullString, "<none>", vbNullString, Nothing, 0, False, True, "<none>", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "m/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "m/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mm/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mm/dd/yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultDate, "mmmm dd, yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "mmmm dd, yyyy", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss AM/PM", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss AM/PM", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "h:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "h:nn:ss A/P", Nothing)
			.ListItems.Add((-1), vbNullString, VB6.Format(mmDefaultTime, "hh:nn:ss A/P", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1), vbNullString, Nothing, 0, False, True, "hh:nn:ss A/P", Nothing)
			.ListIndex = 0
		End With
		
		' Page entries are fixed sample strings, not format patterns. The numbers 1 and 5 in them
		' are only illustrations of each layout, and nothing is passed through VB6.Format here.
		With cboHeaderPage
			.Clear()
			.ListItems.Add((-1), vbNullString, "Page 1 of 5", vbNullString, Nothing, 0, False, True, "Page 1 of 5", Nothing)
			.ListItems.Add((-1), vbNullString, "Page 1", vbNullString, Nothing, 0, False, True, "Page 1", Nothing)
			.ListItems.Add((-1), vbNullString, "pg 1", vbNullString, Nothing, 0, False, True, "pg 1", Nothing)
			.ListItems.Add((-1), vbNullString, "p1", vbNullString, Nothing, 0, False, True, "p1", Nothing)
			.ListItems.Add((-1), vbNullString, "<1>", vbNullString, Nothing, 0, False, True, "<1>", Nothing)
			.ListIndex = 0
		End With
		
		' Same five page styles in the same order as cboHeaderPage, so a given index means the
		' same style in the header and the footer.
		With cboFooterPage
			.Clear()
			.ListItems.Add((-1), vbNullString, "Page 1 of 5", vbNullString, Nothing, 0, False, True, "Page 1 of 5", Nothing)
			.ListItems.Add((-1), vbNullString, "Page 1", vbNullString, Nothing, 0, False, True, "Page 1", Nothing)
			.ListItems.Add((-1), vbNullString, "pg 1", vbNullString, Nothing, 0, False, True, "pg 1", Nothing)
			.ListItems.Add((-1), vbNullString, "p1", vbNullString, Nothing, 0, False, True, "p1", Nothing)
			.ListItems.Add((-1), vbNullString, "<1>", vbNullString, Nothing, 0, False, True, "<1>", Nothing)
			.ListIndex = 0
		End With
		
	End Sub
	
	''' <summary>
	''' ShowDialog blocks the caller until the form closes. Anything set while it is open, such as
	''' mbDirty, is already in place when Go returns.
	''' </summary>
	Public Sub Go()
		Me.ShowDialog()
	End Sub
	
	''' <summary>
	''' The Change handlers only set mbDirty. They neither read the new text nor check whether it
	''' differs from the old text, so any Change event marks the form as modified.
	''' </summary>
	Private Sub cboFooterPage_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterPage.Change
		mbDirty = True
	End Sub
	
	''' <summary>
	''' Like the page combo, this only sets mbDirty on any Change of the footer date combo.
	''' </summary>
	Private Sub cboFooterDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDate.Change
		mbDirty = True
	End Sub
	
	Private Sub cboFooterDateTime_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDateTime.Change
		mbDirty = True
	End Sub
	
	''' <summary>
	''' Clicks are forwarded only when mcODBC.ReportServer is False. When it is True, the click goes
	''' nowhere else and the handler does nothing. The combo itself is passed along with
	''' ngEAClickCombo, so mcEventSettings receives the control, not just its value.
	''' </summary>
	Private Sub cboFooterPage_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterPage.ClickEvent
		If Not mcODBC.ReportServer Then
			mcEventSettings.UseObject(cboFooterPage, EventAction.ngEAClickCombo)
		End If
	End Sub
	
	''' <summary>
	''' Same ReportServer guard and ngEAClickCombo action as the page combo, applied to the footer
	''' date combo.
	''' </summary>
	Private Sub cboFooterDate_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDate.ClickEvent
		If Not mcODBC.ReportServer Then
			mcEventSettings.UseObject(cboFooterDate, EventAction.ngEAClickCombo)
		End If
	End Sub
	
	''' <summary>
	''' Same guard and action for the footer date-time combo. A click here does not set mbDirty;
	''' only its Change event does.
	''' </summary>
	Private Sub cboFooterDateTime_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFooterDateTime.ClickEvent
		If Not mcODBC.ReportServer Then
			mcEventSettings.UseObject(cboFooterDateTime, EventAction.ngEAClickCombo)
		End If
	End Sub
	
End Class
