' Builds one row of the user-defined filter area for a report column and restores that row from
' the column's saved settings in macColumns. It adds INT and CHAR columns to the selected-filter
' list, fills date labels from the entry filter and the negative time-period filter, and grows the
' row control arrays. It fills and selects the operator combo for the column's filter type, then
' loads the value editor for the data type and records its kind in masCustomFilter. Last, it
' labels the row and fills the AND/OR/NOT combo. Rows have to be built in order, because each new
' row is placed relative to the one before it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Data.Odbc
Imports System.Runtime.InteropServices
Imports GalraNo.Shared.CmnDlgs.NGEPMCmnDlg
Imports GalraNo.Shared.MISC
Imports GalraNo.Shared.PlayBook
Imports GalraNo.Shared.UserSecurity
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Reports.Groups
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Properties

Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

#Region "Utility Functions"
	'****************************************************************************************
	'*  Name: MMFormatCustomFilter
	'*  Description: Format the screen for User Defined Filter Parameter
	'*
	'*  Parameters: iFilterIndex    - Integer
	'*              iTypeIndex      - Integer
	'*              iNumFields      - Integer
	'*              yType           - Byte
	'*
	'*  Returns: None
	'****************************************************************************************
	Private Sub MMFormatCustomFilter(ByRef iFilterIndex As Short, ByRef iTypeIndex As Short, ByRef iNumFields As Short, ByRef yType As Byte)

		' bAppend picks between stacking the new row under the previous row and the SetBounds
		' layout further down. The three strings are reused by the entry-filter date parse and the
		' negative-filter date parse.
		Dim bAppend As Boolean
		Dim sFromDate As String = ""
		Dim sToDate As String = ""
		Dim sCurrentFilter As String = ""

		bAppend = True

		'Add the column name to the selected filter list
		Select Case yType
			' Only INT and CHAR columns get an entry in cboSelectedFilter(0). Other data types
			' skip this step but still build their filter row.
			Case MITAREXReportColumns.DataType.INT_Renamed, MITAREXReportColumns.DataType.CHAR_Renamed
				cboSelectedFilter(0).Items.Add(macColumns(iFilterIndex).ColumnName)
		End Select

		' SelectedEntry marks a column whose entry-count filter was set elsewhere. Its
		' number-of-entries index, entry filter index and From/To date labels are restored here.
		If macColumns(iFilterIndex).SelectedEntry Then
			'data was added from selected entry confirmation form
			cboSelectedFilter(0).SelectedIndex = cboSelectedFilter(0).Items.Count - 1

			'Set the entry filter components
			cboNmbrEntries(0).SelectedIndex = macColumns(iFilterIndex).NumberEntries
			cboEntryFilter(0).SelectedIndex = macColumns(iFilterIndex).EntryFilter
			' FISCAL and GREGORIAN columns hold a stored range string that ParseDate splits into
			' sFromDate and sToDate. RELATIVE columns hold YearAgo/MonthAgo/DayAgo counts instead.
			' Any other date type leaves both labels unchanged.
			Select Case macColumns(iFilterIndex).ColumnDateType
				Case MITAREXReportColumns.DateType.FISCAL, MITAREXReportColumns.DateType.GREGORIAN
					sCurrentFilter = macColumns(iFilterIndex).EntryFilterData
					'parse the dates
					mobjUtility.ParseDate(sCurrentFilter, sFromDate, sToDate)
					'set the text boxes
					lblEntryFromTo(0).Text = sFromDate
					lblEntryFromTo(1).Text = sToDate
				Case MITAREXReportColumns.DateType.RELATIVE
					'set the TO date to todays date
					lblEntryFromTo(1).Text = Date.Today.ToString("MM/dd/yyyy")
					'calculate the FROM date using the relative date
					lblEntryFromTo(0).Text = mobjUtility.ConvertDate(CShort(macColumns(iFilterIndex).YearAgo), CShort(macColumns(iFilterIndex).MonthAgo), CShort(macColumns(iFilterIndex).DayAgo))
			End Select

			'If a month value was entered then set the month label.
			If macColumns(iFilterIndex).MonthEntries > 0 Then
				' The text is appended, not assigned. A column with MonthEntries = 3 adds "Month :
				' 3" to whatever lblT(8) already shows, and each call appends again.
				lblT(8).Text = lblT(8).Text & "Month : " & macColumns(iFilterIndex).MonthEntries
			End If
		End If

		' An ANDOR of 2 selects "NOT" in the combo built at the end (index 1 on the first row,
		' index 2 on later rows). Only then is the negative time-period filter restored.
		If macColumns(iFilterIndex).ANDOR = 2 Then
			' These are cleared so values left over from the entry-filter parse above cannot leak
			' into the negative filter's labels and fields.
			sCurrentFilter = ""
			sFromDate = ""
			sToDate = ""

			cboFilterNegativeTimePeriod.SelectedIndex = macColumns(iFilterIndex).NegativeFilter
			Select Case macColumns(iFilterIndex).ColumnDateType
				Case MITAREXReportColumns.DateType.FISCAL, MITAREXReportColumns.DateType.GREGORIAN
					sCurrentFilter = macColumns(iFilterIndex).NegativeFilterData
					'parse the dates
					mobjUtility.ParseDate(sCurrentFilter, sFromDate, sToDate)
					'set the text boxes
					lblFilterNoValueFrom.Text = sFromDate
					lblFilterNoValueTo.Text = sToDate
					' The parsed negative range is kept in form-level fields as well as the
					' labels, so it outlives this call.
					msFilterNegativeFrom = sFromDate
					msFilterNegativeTo = sToDate
				Case MITAREXReportColumns.DateType.RELATIVE
					'set the TO date to todays date
					lblFilterNoValueTo.Text = Date.Today.ToString("MM/dd/yyyy")
					'calculate the FROM date using the relative date
					lblFilterNoValueFrom.Text = mobjUtility.ConvertDate(CShort(macColumns(iFilterIndex).YearAgo), CShort(macColumns(iFilterIndex).MonthAgo), CShort(macColumns(iFilterIndex).DayAgo))
					' For RELATIVE columns the negative filter keeps the raw year, month and day
					' offsets instead of dates. Each is converted with CShort.
					miFilterNegativeYear = CShort(macColumns(iFilterIndex).YearAgo)
					miFilterNegativeMonth = CShort(macColumns(iFilterIndex).MonthAgo)
					miFilterNegativeDay = CShort(macColumns(iFilterIndex).DayAgo)
			End Select
		End If

		'Adjust screen size for extra filters - Do this after the code above to prevent
		'a flashing line while loading.  This is a one time fix to adjust the form's size.
		If iTypeIndex > 0 Or iNumFields > 1 Then
			' The first row uses the design-time element 0. A later row (iNumFields > 1) loads
			' element iNumFields - 1 of the label, operator and AND/OR arrays. This needs element
			' iNumFields - 2 to exist already. For example, with iNumFields = 3 it loads element 2
			' and positions it from element 1.
			lblCustomField.Load(iNumFields - 1)
			cboCustomFilterExp.Load(iNumFields - 1)
			cboANDOR.Load(iNumFields - 1)
			If bAppend Then
				' The Top value goes pixels to twips, gains 405 twips, then goes back to pixels.
				' At the usual 15 twips per pixel that is 27 pixels below the previous row.
				lblCustomField(iNumFields - 1).Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(CDbl(lblCustomField(iNumFields - 2).Top)) + 405)
				cboCustomFilterExp(iNumFields - 1).Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(CDbl(cboCustomFilterExp(iNumFields - 2).Top)) + 405)
				cboANDOR(iNumFields - 1).Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(CDbl(cboANDOR(iNumFields - 2).Top)) + 405)

			Else
				lblCustomField(iNumFields - 1).SetBounds(3750, lblCustomField(iNumFields - 8).Top, 7500, 7)
				With cboCustomFilterExp(iNumFields - 1)
					.Top = cboCustomFilterExp(iNumFields - 8).Top
					.Left = 4500 'Units in Pixels
				End With
			End If
		End If

		'Adjust the scrollbar to fit the screen
		picFilter2.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(CDbl(lblCustomField(iNumFields - 1).Top))) + VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(CDbl(lblCustomField(iNumFields - 1).Height))) + 200
		' picFilter2 was just resized to the bottom of the newest label plus 200. The twips round
		' trip cancels, so the figure stays in pixels. SetScrollBar runs only after that new
		' height is in place.
		SetScrollBar()

		'format the filter combo box
		With cboCustomFilterExp(iNumFields - 1)
			' The operator list is rebuilt on every call. Each item's display position matches its
			' first argument, and its ReportFilter value travels as item data. The lists have 7
			' items for alphanumeric, 9 for numeric and currency, 8 for timestamp and date, and 5
			' for any other type.
			.Clear()
			.Visible = True
			Select Case macColumns(iFilterIndex).FilterType
				Case MITAREXReportColumns.FilterTypes.ALPHANUMERIC
					.ListItems.Add(0, Nothing, "<none>", Nothing, Nothing, 0, False, True, CType(0, ReportFilter), Nothing)
					.ListItems.Add(1, Nothing, "Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportEqual, Nothing)
					.ListItems.Add(2, Nothing, "Not Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportNotEqual, Nothing)
					.ListItems.Add(3, Nothing, "Like", Nothing, Nothing, 0, False, True, ReportFilter.mmReportLike, Nothing)
					.ListItems.Add(4, Nothing, "Contains", Nothing, Nothing, 0, False, True, ReportFilter.mmReportContains, Nothing)
					.ListItems.Add(5, Nothing, "IN", Nothing, Nothing, 0, False, True, ReportFilter.mmReportIN, Nothing)
					.ListItems.Add(6, Nothing, "Not IN", Nothing, Nothing, 0, False, True, ReportFilter.mmReportNotIN, Nothing)
				Case MITAREXReportColumns.FilterTypes.NUMERIC, MITAREXReportColumns.FilterTypes.CURRENCY
					Dim bAllowIN As Byte = 8 'default value
					.ListItems.Add(0, Nothing, "<none>", Nothing, Nothing, 0, False, True, CType(0, ReportFilter), Nothing)
					.ListItems.Add(1, Nothing, "Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportEqual, Nothing)
					.ListItems.Add(2, Nothing, "Not Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportNotEqual, Nothing)
					.ListItems.Add(3, Nothing, "Greater Than", Nothing, Nothing, 0, False, True, ReportFilter.mmReportGreater, Nothing)
					.ListItems.Add(4, Nothing, "Less Than", Nothing, Nothing, 0, False, True, ReportFilter.mmReportLess, Nothing)
					.ListItems.Add(5, Nothing, "Greater Or Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportGreaterAndEqual, Nothing)
					.ListItems.Add(6, Nothing, "Less Or Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportLessAndEqual, Nothing)
					.ListItems.Add(7, Nothing, "IN", Nothing, Nothing, 0, False, True, ReportFilter.mmReportIN, Nothing)
					.ListItems.Add(8, Nothing, "Not IN", Nothing, Nothing, 0, False, True, ReportFilter.mmReportNotIN, Nothing)
				Case MITAREXReportColumns.FilterTypes.TIMESTAMP, MITAREXReportColumns.FilterTypes.DATE_Renamed
					.ListItems.Add(0, Nothing, "<none>", Nothing, Nothing, 0, False, True, CType(0, ReportFilter), Nothing)
					.ListItems.Add(1, Nothing, "On", Nothing, Nothing, 0, False, True, ReportFilter.mmReportEqual, Nothing)
					.ListItems.Add(2, Nothing, "Not On", Nothing, Nothing, 0, False, True, ReportFilter.mmReportNotEqual, Nothing)
					.ListItems.Add(3, Nothing, "Before", Nothing, Nothing, 0, False, True, ReportFilter.mmReportLess, Nothing)
					.ListItems.Add(4, Nothing, "After", Nothing, Nothing, 0, False, True, ReportFilter.mmReportGreater, Nothing)
					.ListItems.Add(5, Nothing, "On or Before", Nothing, Nothing, 0, False, True, ReportFilter.mmReportLessAndEqual, Nothing)
					.ListItems.Add(6, Nothing, "On or After", Nothing, Nothing, 0, False, True, ReportFilter.mmReportGreaterAndEqual, Nothing)
					' Between is the only date operator with no single-value counterpart. It sits
					' at list position 7.
					.ListItems.Add(7, Nothing, "Between", Nothing, Nothing, 0, False, True, Nothing, ReportFilter.mmReportBetween)
				Case Else
					.ListItems.Add(0, Nothing, "<none>", Nothing, Nothing, 0, False, True, CType(0, ReportFilter), Nothing)
					.ListItems.Add(1, Nothing, "Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportEqual, Nothing)
					.ListItems.Add(2, Nothing, "Not Equal", Nothing, Nothing, 0, False, True, ReportFilter.mmReportNotEqual, Nothing)
					.ListItems.Add(3, Nothing, "Greater than", Nothing, Nothing, 0, False, True, ReportFilter.mmReportGreater, Nothing)
					.ListItems.Add(4, Nothing, "Less than", Nothing, Nothing, 0, False, True, ReportFilter.mmReportLess, Nothing)
			End Select

			.ListIndex = 0
			'Select the correct current filter expression to show in the combobox
			'that matches the filter 'macColumns(iFilterIndex).FilterType'
			If macColumns(iFilterIndex).FilterExp <= 7 Then
				'If the filter exp is <= 7 then the filter index is the same as the combo box index
				Call gobjMisc.ComboFindString(cboCustomFilterExp(iNumFields - 1), CStr(macColumns(iFilterIndex).FilterExp), 1)
			Else
				' For alphanumeric columns the 7-item list gives ListCount - 1 = 6, so the offset
				' is 10 - 6 = 4. A saved FilterExp of 10 becomes ListIndex 6 ("Not IN"), and 9
				' becomes 5 ("IN").
				If macColumns(iFilterIndex).FilterType = MITAREXReportColumns.FilterTypes.ALPHANUMERIC And macColumns(iFilterIndex).FilterExp <> 11 Then
					'for string values use the correct index offset which is calculated by using
					'10 (The Filter Value of where the switch happens, character filters start at 10)
					'minus the diference between the last filter types list count.
					cboCustomFilterExp(iNumFields - 1).ListIndex = macColumns(iFilterIndex).FilterExp - (10 - (cboCustomFilterExp(iNumFields - 1).ListCount - 1))
				Else
					' Other filter types map FilterExp straight to FilterExp - 1. For example, 8
					' becomes index 7, which is "IN" in the numeric list and "Between" in the date
					' list.
					If macColumns(iFilterIndex).FilterExp <> 11 Then
						'here we can use the regular offset we calculated in the initial lines just subtract the current value (from where the switch happens) which is included in the FilterExp be 1.
						cboCustomFilterExp(iNumFields - 1).ListIndex = macColumns(iFilterIndex).FilterExp - 1
					Else
						' A saved value of 11 is pinned to list index 4 for every filter type. In
						' the alphanumeric list that index is "Contains".
						If macColumns(iFilterIndex).FilterExp = 11 Then
							'special business for Like filters saved in report query tables
							cboCustomFilterExp(iNumFields - 1).ListIndex = 4
						End If
					End If
				End If
			End If
			'Tag the filter exp. box with the underlying type this will allow
			' to keep the info without going to the temp table.
			.Tag = yType
		End With

		'Generate next filter box
		ReDim Preserve masCustomFilter(2, iNumFields - 1)

		'Format the filter text bo
		Select Case yType
			' Each data type has its own control arrays, indexed by iTypeIndex. Rows are indexed
			' by iNumFields - 1. An element is loaded only when the array does not yet hold it, so
			' a repeated index reuses the existing control. Column 1 of the masCustomFilter row
			' records the type index and column 2 records the type tag, so later code can find the
			' editor for each row.
			Case MITAREXReportColumns.DataType.DATE_Renamed, MITAREXReportColumns.DataType.TIMESTAMP
				If iTypeIndex > 0 Then
					If txtCustomDate.Count <= iTypeIndex Then
						txtCustomDate.Load(iTypeIndex)
					End If
					If txtCustomDateFrom.Count <= iTypeIndex Then
						txtCustomDateFrom.Load(iTypeIndex)
					End If
					If txtCustomDateTo.Count <= iTypeIndex Then
						txtCustomDateTo.Load(iTypeIndex)
					End If
				End If
				' All three date boxes are positioned on the row whether or not they end up
				' visible. This lets switching between a single date and a range only toggle
				' visibility.
				MMPositionCustomFilter(txtCustomDate.Item(iTypeIndex), iNumFields, bAppend)
				MMPositionCustomFilter(txtCustomDateFrom.Item(iTypeIndex), iNumFields, bAppend)
				MMPositionCustomFilter(txtCustomDateTo.Item(iTypeIndex), iNumFields, bAppend)
				masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
				masCustomFilter(2, iNumFields - 1) = "DATE"
				With txtCustomDate.Item(iTypeIndex)
					If macColumns(iFilterIndex).FilterExp = 0 Then
						If iTypeIndex = 0 Then
							mbZeroCustomIndexEnabled = False
							MMFormatTextBox(txtCustomDate.Item(iTypeIndex), True)
							MMFormatTextBox(txtCustomDateFrom.Item(iTypeIndex), False)
							MMFormatTextBox(txtCustomDateTo.Item(iTypeIndex), False)
							MMClearTextBox(txtCustomDate.Item(iTypeIndex), "DATE")
							MMClearTextBox(txtCustomDateFrom.Item(iTypeIndex), "DATE")
							MMClearTextBox(txtCustomDateTo.Item(iTypeIndex), "DATE")
						Else
							MMFormatTextBox(txtCustomDate.Item(iTypeIndex), False)
							MMFormatTextBox(txtCustomDateFrom.Item(iTypeIndex), False)
							MMFormatTextBox(txtCustomDateTo.Item(iTypeIndex), False)
							MMClearTextBox(txtCustomDate.Item(iTypeIndex), "DATE")
							MMClearTextBox(txtCustomDateFrom.Item(iTypeIndex), "DATE")
							MMClearTextBox(txtCustomDateTo.Item(iTypeIndex), "DATE")
						End If
						txtCustomDateFrom.Item(iTypeIndex).Visible = False
						txtCustomDateTo.Item(iTypeIndex).Visible = False
					Else
						MMFormatTextBox(txtCustomDate.Item(iTypeIndex), True)
						MMFormatTextBox(txtCustomDateFrom.Item(iTypeIndex), False)
						MMFormatTextBox(txtCustomDateTo.Item(iTypeIndex), False)
						' Saved expressions below 8 are single-date operators, shown through
						' DBFormat in the one box. Expressions of 8 and above map to the Between
						' position (index 7 via FilterExp - 1). They hide the single box and fill
						' the From and To boxes instead.
						If macColumns(iFilterIndex).FilterExp < 8 Then
							.Visible = True
							txtCustomDateFrom.Item(iTypeIndex).Visible = False
							txtCustomDateTo.Item(iTypeIndex).Visible = False
							.CtlText = gobjODBC.DBFormat(macColumns(iFilterIndex).FilterData, TransTypeFormat.mmFormatDate, True)
						Else
							Select Case macColumns(iFilterIndex).ColumnDateType
								Case MITAREXReportColumns.DateType.FISCAL, MITAREXReportColumns.DateType.GREGORIAN
									sCurrentFilter = macColumns(iFilterIndex).FilterData
									'parse the dates
									mobjUtility.ParseDate(sCurrentFilter, sFromDate, sToDate)
									'set the text boxes
									If Len(sFromDate) = 8 Then
										txtCustomDateFrom.Item(iTypeIndex).Text = mobjUtility.ConvertStringToDate(sFromDate)
									Else
										txtCustomDateFrom.Item(iTypeIndex).Text = sFromDate
									End If
									If Len(sToDate) = 8 Then
										txtCustomDateTo.Item(iTypeIndex).Text = mobjUtility.ConvertStringToDate(sToDate)
									Else
										txtCustomDateTo.Item(iTypeIndex).Text = sToDate
									End If
								Case MITAREXReportColumns.DateType.RELATIVE
									'set the TO date to todays date
									txtCustomDateTo.Item(iTypeIndex).Text = Date.Today.ToString("MM/dd/yyyy")
									'calculate the FROM date using the relative date
									txtCustomDateFrom.Item(iTypeIndex).Text = mobjUtility.ConvertDate(CShort(macColumns(iFilterIndex).YearAgo), CShort(macColumns(iFilterIndex).MonthAgo), CShort(macColumns(iFilterIndex).DayAgo))
							End Select
							.Visible = False
						End If
					End If
					' When the operator list reaches at least 7 entries, as the 8-item date list
					' does, ListItems(7) carries iFilterIndex as its ItemData. This ties that
					' operator back to the macColumns entry.
					If cboCustomFilterExp(iNumFields - 1).ListCount > 6 Then
						cboCustomFilterExp(iNumFields - 1).ListItems(7).ItemData = iFilterIndex
					End If
				End With
			Case MITAREXReportColumns.DataType.INT_Renamed
				If iTypeIndex > 0 Then
					If txtCustomInt.Count <= iTypeIndex Then
						txtCustomInt.Load(iTypeIndex)
					End If
					If cmdAddSqlInItemN.Count <= iTypeIndex Then
						cmdAddSqlInItemN.Load(iTypeIndex)
					End If
					' Newly loaded IN-list buttons start disabled. They are enabled only further
					' down, when the saved operator is IN, Not IN or the raw value 8.
					cmdAddSqlInItemN(iTypeIndex).Enabled = False
				End If
				MMPositionCustomFilter(txtCustomInt.Item(iTypeIndex), iNumFields, bAppend)
				MMPositionCustomFilter(cmdAddSqlInItemN.Item(iTypeIndex), iNumFields, bAppend)
				masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
				masCustomFilter(2, iNumFields - 1) = "NUMERIC"
				With txtCustomInt.Item(iTypeIndex)
					If macColumns(iFilterIndex).FilterExp = 0 Then
						.Text = String.Empty
						MMFormatTextBox(txtCustomInt.Item(iTypeIndex), False)
						cmdAddSqlInItemN(iTypeIndex).Enabled = False
					Else
						MMFormatTextBox(txtCustomInt.Item(iTypeIndex), True)
						.Text = macColumns(iFilterIndex).FilterData
						' The raw value 8 enables the list button here, as it does for the decimal
						' editor. For the numeric list, 8 - 1 = 7 is the "IN" position.
						If macColumns(iFilterIndex).FilterExp = ReportFilter.mmReportIN Or macColumns(iFilterIndex).FilterExp = ReportFilter.mmReportNotIN Or macColumns(iFilterIndex).FilterExp = 8 Then
							cmdAddSqlInItemN(iTypeIndex).Enabled = True
						Else
							cmdAddSqlInItemN(iTypeIndex).Enabled = False
						End If
					End If
				End With
			Case MITAREXReportColumns.DataType.CHAR_Renamed
				If iTypeIndex > 0 Then
					If txtCustomChar.Count <= iTypeIndex Then
						txtCustomChar.Load(iTypeIndex)
					End If
					If cmdAddSqlInItem.Count <= iTypeIndex Then
						cmdAddSqlInItem.Load(iTypeIndex)
					End If
					cmdAddSqlInItem(iTypeIndex).Enabled = False
				End If
				MMPositionCustomFilter(txtCustomChar.Item(iTypeIndex), iNumFields, bAppend)
				MMPositionCustomFilter(cmdAddSqlInItem.Item(iTypeIndex), iNumFields, bAppend)
				masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
				masCustomFilter(2, iNumFields - 1) = "CHAR"
				With txtCustomChar.Item(iTypeIndex)
					If macColumns(iFilterIndex).FilterExp = 0 Then
						.Text = String.Empty
						MMFormatTextBox(txtCustomChar.Item(iTypeIndex), False)
						cmdAddSqlInItem(iTypeIndex).Enabled = False
					Else
						MMFormatTextBox(txtCustomChar.Item(iTypeIndex), True)
						' The Tag always holds the full saved value after
						' ChangeDelimeterInOldInClauseString. For IN and Not IN the visible text
						' is only the ParseIN summary, and the box is disabled so the list is
						' edited through cmdAddSqlInItem. For other operators the raw value is
						' shown and stays editable.
						.Tag = mobjUtility.ChangeDelimeterInOldInClauseString(macColumns(iFilterIndex).FilterData)
						If macColumns(iFilterIndex).FilterExp = ReportFilter.mmReportIN Or macColumns(iFilterIndex).FilterExp = ReportFilter.mmReportNotIN Then
							txtCustomChar.Item(iTypeIndex).Text = mobjUtility.ParseIN(mobjUtility.ChangeDelimeterInOldInClauseString(macColumns(iFilterIndex).FilterData), 6)
							cmdAddSqlInItem(iTypeIndex).Enabled = True
							txtCustomChar.Item(iTypeIndex).Enabled = False
						Else
							.Text = macColumns(iFilterIndex).FilterData
							cmdAddSqlInItem(iTypeIndex).Enabled = False
							txtCustomChar.Item(iTypeIndex).Enabled = True
						End If
					End If
				End With
			' Money columns have no IN-list button. The box is either cleared and formatted off,
			' or filled with the saved value.
			Case MITAREXReportColumns.DataType.MONEY
				If iTypeIndex > 0 Then
					If txtCustomMoney.Count <= iTypeIndex Then
						txtCustomMoney.Load(iTypeIndex)
					End If
				End If
				MMPositionCustomFilter(txtCustomMoney.Item(iTypeIndex), iNumFields, bAppend)
				masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
				masCustomFilter(2, iNumFields - 1) = "MONEY"
				With txtCustomMoney.Item(iTypeIndex)
					If macColumns(iFilterIndex).FilterExp = 0 Then
						MMFormatTextBox(txtCustomMoney.Item(iTypeIndex), False)
						.Text = String.Empty
					Else
						MMFormatTextBox(txtCustomMoney.Item(iTypeIndex), True)
						.Text = macColumns(iFilterIndex).FilterData
					End If
				End With
			Case MITAREXReportColumns.DataType.DECIMAL_Renamed
				If iTypeIndex > 0 Then
					If txtCustomDecimal.Count <= iTypeIndex Then
						txtCustomDecimal.Load(iTypeIndex)
					End If
					If cmdAddSqlInItemD.Count <= iTypeIndex Then
						cmdAddSqlInItemD.Load(iTypeIndex)
					End If
					cmdAddSqlInItemD(iTypeIndex).Enabled = False
				End If
				' Decimal rows follow the same pattern as integer rows, using their own button
				' array cmdAddSqlInItemD and the same IN, Not IN or 8 rule for enabling it.
				MMPositionCustomFilter(txtCustomDecimal.Item(iTypeIndex), iNumFields, bAppend)
				MMPositionCustomFilter(cmdAddSqlInItemD.Item(iTypeIndex), iNumFields, bAppend)
				masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
				masCustomFilter(2, iNumFields - 1) = "DECIMAL"
				With txtCustomDecimal.Item(iTypeIndex)
					If macColumns(iFilterIndex).FilterExp = 0 Then
						MMFormatTextBox(txtCustomDecimal.Item(iTypeIndex), False)
						.Text = String.Empty
						cmdAddSqlInItemD(iTypeIndex).Enabled = False
					Else
						MMFormatTextBox(txtCustomDecimal.Item(iTypeIndex), True)
						.Text = macColumns(iFilterIndex).FilterData
						If macColumns(iFilterIndex).FilterExp = ReportFilter.mmReportIN Or macColumns(iFilterIndex).FilterExp = ReportFilter.mmReportNotIN Or macColumns(iFilterIndex).FilterExp = 8 Then
							cmdAddSqlInItemD(iTypeIndex).Enabled = True
						Else
							cmdAddSqlInItemD(iTypeIndex).Enabled = False
						End If
					End If
				End With
			' Boolean rows take the saved value as plain text, and there is no list button.
			Case MITAREXReportColumns.DataType.BOOL
				If iTypeIndex > 0 Then
					If txtCustomBool.Count <= iTypeIndex Then
						txtCustomBool.Load(iTypeIndex)
					End If
				End If
				MMPositionCustomFilter(txtCustomBool.Item(iTypeIndex), iNumFields, bAppend)
				masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
				masCustomFilter(2, iNumFields - 1) = "BOOL"
				With txtCustomBool.Item(iTypeIndex)
					If macColumns(iFilterIndex).FilterExp = 0 Then
						MMFormatTextBox(txtCustomBool.Item(iTypeIndex), False)
						.Text = String.Empty
					Else
						MMFormatTextBox(txtCustomBool.Item(iTypeIndex), True)
						.Text = macColumns(iFilterIndex).FilterData
					End If
				End With
			' An unrecognized data type leaves before the row label and the AND/OR combo are set
			' up. Its masCustomFilter row also stays unfilled.
			Case Else
				Exit Sub
		End Select

		'Copy the Column Name into the Label and the tooltip so the user can see the full title.
		ToolTip1.SetToolTip(lblCustomField(iNumFields - 1), macColumns(iFilterIndex).ColumnName.ToString())
		' The label may be cut off with an ellipsis, so the full column name is also placed in the
		' tooltip set just above.
		With lblCustomField(iNumFields - 1)
			.Visible = True
			.Text = macColumns(iFilterIndex).ColumnName.ToString()
			.AutoEllipsis = True
		End With

		' The first row offers only blank and "NOT", and a saved ANDOR of 2 selects "NOT". Later
		' rows offer AND, OR and NOT and use ANDOR directly as the index, so 1 selects "OR". A
		' value of 3 falls back to "AND" on later rows and to blank on the first row.
		With cboANDOR(iNumFields - 1)
			.Items.Clear()
			.Visible = (iNumFields - 0 > 0)
			If iNumFields = 1 Then
				.Items.Insert(0, " ")
				.Items.Insert(1, "NOT")
				Select Case macColumns(iFilterIndex).ANDOR
					Case 2
						.SelectedIndex = 1
					Case 3
						.SelectedIndex = 0
					Case Else
						.SelectedIndex = 0
				End Select
			End If
			If iNumFields > 1 Then
				.Items.Insert(0, "AND")
				.Items.Insert(1, "OR")
				.Items.Insert(2, "NOT")
				If macColumns(iFilterIndex).ANDOR = 3 Then
					.SelectedIndex = 0
				Else
					.SelectedIndex = macColumns(iFilterIndex).ANDOR
				End If
			End If
		End With
	End Sub

#End Region

End Class
