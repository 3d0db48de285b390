Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports NGUILib = Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MITAREXMisc
	Inherits System.MarshalByRefObject
	
	''' <summary>
	''' Fills a late-bound list control with the fixed date-range choices, each tagged with its
	''' DateComboSelections value, then sets which choice is selected. Because Option Strict is Off,
	''' every member used below is resolved at run time. An object that lacks Clear, Visible,
	''' Sorted, ListItems or ListIndex raises a missing-member error only when that line runs, and
	''' any earlier steps, such as the Clear, stay applied.
	''' </summary>
	Sub MMLoadDateCombo(ByRef cboLoadDate As Object, ByRef iDefault As Short)
		With cboLoadDate
			' Clearing first means a repeat call on the same control rebuilds the list instead of
			' adding a second copy of every choice.
			.Clear()
			' The control is shown whatever its state before, so callers need not make it visible
			' themselves.
			.Visible = True
			' Sorting is turned off before any adds, so the entries keep the order they are added
			' in, which the fixed position below relies on. With sorting on, the entries would be
			' reordered by their text. Each entry pairs a display text with a DateComboSelections
			' value, so edit the two together when changing the list.
			.Sorted = False
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "<none>",  ,  ,  ,  ,  , DateComboSelections.mmDtNoFilter)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Today",  ,  ,  ,  ,  , DateComboSelections.mmDtToday)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Tomorrow",  ,  ,  ,  ,  , DateComboSelections.mmDtTomorrow)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Yesterday",  ,  ,  ,  ,  , DateComboSelections.mmDtYesterday)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Month to Date",  ,  ,  ,  ,  , DateComboSelections.mmDtMonthToDate)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "To End of Month",  ,  ,  ,  ,  , DateComboSelections.mmDtToEndOfMonth)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Current Week",  ,  ,  ,  ,  , DateComboSelections.mmDtCurrentWeek)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Current Month",  ,  ,  ,  ,  , DateComboSelections.mmDtCurrentMonth)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Current Year",  ,  ,  ,  ,  , DateComboSelections.mmDtCurrentYear)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Next Week",  ,  ,  ,  ,  , DateComboSelections.mmDtNextWeek)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Next Week Day",  ,  ,  ,  ,  , DateComboSelections.mmDtNextWeekDay)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Next Month",  ,  ,  ,  ,  , DateComboSelections.mmDtNextMonth)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last Week",  ,  ,  ,  ,  , DateComboSelections.mmDtLastWeek)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last Week Day",  ,  ,  ,  ,  , DateComboSelections.mmDtLastWeekDay)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last Month",  ,  ,  ,  ,  , DateComboSelections.mmDtLastMonth)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last Year",  ,  ,  ,  ,  , DateComboSelections.mmDtLastYear)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last 2 Years",  ,  ,  ,  ,  , DateComboSelections.mmDtLast2Years)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last 3 Years",  ,  ,  ,  ,  , DateComboSelections.mmDtLast3Years)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last 30 Days",  ,  ,  ,  ,  , DateComboSelections.mmDtLast30Days)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last 60 Days",  ,  ,  ,  ,  , DateComboSelections.mmDtLast60Days)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Last 90 Days",  ,  ,  ,  ,  , DateComboSelections.mmDtLast90Days)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Year to Date",  ,  ,  ,  ,  , DateComboSelections.mmDtYearToDate)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "First Quarter",  ,  ,  ,  ,  , DateComboSelections.mmDtFirstQuarter)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Second Quarter",  ,  ,  ,  ,  , DateComboSelections.mmDtSecondQuarter)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Third Quarter",  ,  ,  ,  ,  , DateComboSelections.mmDtThirdQuarter)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Fourth Quarter",  ,  ,  ,  ,  , DateComboSelections.mmDtFourthQuarter)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Fiscal Current Year",  ,  ,  ,  ,  , DateComboSelections.mmDtFiscalCurrentYear)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Fiscal Year To Date",  ,  ,  ,  ,  , DateComboSelections.mmDtFiscalYearToDate)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Fiscal Last Year",  ,  ,  ,  ,  , DateComboSelections.mmDtFiscalLastYear)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Fiscal Last 2 Years",  ,  ,  ,  ,  , DateComboSelections.mmDtFiscalLast2Years)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Fiscal Last 3 Years",  ,  ,  ,  ,  , DateComboSelections.mmDtFiscalLast3Years)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "All to Date",  ,  ,  ,  ,  , DateComboSelections.mmDtAllToDate)
			'UPGRADE_WARNING: Couldn't resolve default property of object .ListItems. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			.ListItems.Add( , , "Custom Date",  ,  ,  ,  ,  , DateComboSelections.mmDtCustomDate)
			' The fixed position 2 depends on the order of the adds above and on Sorted being
			' False, so inserting or removing an entry ahead of it changes which choice is
			' preselected. It is set before the search below, so if the search leaves the
			' selection alone, this position stays.
			.ListIndex = 2
			' CStr turns the numeric default into text, so a value of 5 is passed as "5" and -1 as
			' "-1". iDefault is passed ByRef but is never changed in this method.
			ComboFindString(cboLoadDate, CStr(iDefault), 1)
		End With
	End Sub
End Class
