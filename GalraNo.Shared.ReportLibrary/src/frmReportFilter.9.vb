' Handles selection and key events for the diagnosis and laboratory filter controls of the report
' filter form, switching each field between a typed value and a from/to date range. For a date
' field, picking the range item (7 in the filter combos, 3 in the before/after combo) calls
' SetMinMaxValue, reads the from/to strings back afterwards and shows them in paired labels. If
' both come back empty, the combo is set back to item 0. Handlers share module fields holding the
' chosen ranges and "ago" parts, and they check two flags. IsInitializing skips a handler
' entirely, and mbLoading skips the range prompt so restored settings are kept as they are. The
' Clear methods reset one field's stored values and labels and set visibility from the combo's
' current item.
#Region "Imports"

Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.BbpSupport
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Security

Imports GalraNo.Epm.Components.UI
#End Region

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Combo box(Diagnosis) handle events"

#Region "Diagnosis cboCustomFilterExp"
	
	''' <summary>
	''' A Down key on a custom filter expression combo passes that combo to
	''' gobjEventsSettings.UseObject with eaComboEx, but only when gobjODBC.ReportServer is False.
	''' </summary>
	Private Sub cboCustomFilterExp_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboCustomFilterExp.KeyDownEvent
		' These controls are control arrays, so GetIndex finds which element raised the shared
		' event, and Index is then used to reach that row's sibling controls.
		Dim Index As Short = cboCustomFilterExp.GetIndex(eventSender)
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
			If gobjODBC.ReportServer = False Then
				gobjEventsSettings.UseObject((cboCustomFilterExp.Item(Index)), EventAction.eaComboEx, Nothing)
			End If
		End If
	End Sub

#End Region

#Region "Diagnosis cboDBeforeAfter"
	''' <summary>
	''' Sets up one diagnosis date row from its before/after choice. Item 0 resets day/month/year to
	''' their first entries and disables them. Items 1 and 2 enable the pickers. Item 3 hides the
	''' pickers and shows the from/to range labels instead.
	''' </summary>
	Private Sub cboDBeforeAfter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDBeforeAfter.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		
		Dim i As Short
		Dim Index As Short
		Index = cboDBeforeAfter.GetIndex(eventSender)
		
		i = cboDBeforeAfter.Item(Index).SelectedIndex
		Select Case i
			Case 0
				cboDDay(Index).SelectedIndex = 0
				cboDMonth(Index).SelectedIndex = 0
				cboDYear(Index).SelectedIndex = 0
				cboDYear(Index).Enabled = False
				cboDMonth(Index).Enabled = False
				cboDDay(Index).Enabled = False
				lblDYearMonthDay(Index).Enabled = False
				cboDYear(Index).Visible = True
				cboDMonth(Index).Visible = True
				cboDDay(Index).Visible = True
				lblDYearMonthDay(Index).Visible = True
				lblDDateFrom(Index).Visible = False
				lblDDateTo(Index).Visible = False
				' The range label text is cleared whenever the row leaves range mode, so a later
				' switch to item 3 starts with no previous range.
				lblDDateFrom(Index).Text = ""
				lblDDateTo(Index).Text = ""
				
			Case 1, 2
				cboDYear(Index).Enabled = True
				cboDMonth(Index).Enabled = True
				cboDDay(Index).Enabled = True
				lblDYearMonthDay(Index).Enabled = True
				cboDYear(Index).Visible = True
				cboDMonth(Index).Visible = True
				cboDDay(Index).Visible = True
				lblDYearMonthDay(Index).Visible = True
				lblDDateFrom(Index).Visible = False
				lblDDateTo(Index).Visible = False
				lblDDateFrom(Index).Text = ""
				lblDDateTo(Index).Text = ""
				
				
			Case 3
				cboDDay(Index).SelectedIndex = 0
				cboDMonth(Index).SelectedIndex = 0
				cboDYear(Index).SelectedIndex = 0
				cboDYear(Index).Enabled = False
				cboDMonth(Index).Enabled = False
				cboDDay(Index).Enabled = False
				lblDYearMonthDay(Index).Enabled = False
				cboDYear(Index).Visible = False
				cboDMonth(Index).Visible = False
				cboDDay(Index).Visible = False
				lblDYearMonthDay(Index).Visible = False
				lblDDateFrom(Index).Visible = True
				lblDDateTo(Index).Visible = True
				' While settings are being loaded, the range labels keep the text they were
				' restored with, and no range prompt is shown.
				If mbLoading = False Then
					' The current label text is passed in as the starting range, so reopening the
					' prompt starts from the previous choice; the possibly changed strings are
					' then written back to the labels.
					Dim sDMinDate As String = lblDDateFrom(Index).Text.ToString
					Dim sDMaxDate As String = lblDDateTo(Index).Text.ToString
					SetMinMaxValue(cboDBeforeAfter(Index), ValueDataType.MinMaxDate, sDMinDate, sDMaxDate, False, 0, 0, 0, MITAREXReportColumns.DateType.dtAgo, 0, 0, False, True)
					lblDDateFrom(Index).Text = sDMinDate
					lblDDateTo(Index).Text = sDMaxDate
					' If no range was chosen, the row reverts to item 0, which raises this event
					' again and runs Case 0, hiding the labels and resetting the pickers.
					If sDMinDate = "" And sDMaxDate = "" And mbLoading = False Then cboDBeforeAfter.Item(Index).SelectedIndex = 0
				End If
				
		End Select
		' Only row 0 has the "have not had" check box in play. It is enabled only for item 2, and
		' items 0 and 1 also untick it. Item 3 disables it but leaves its check state as it was.
		If Index <= 0 Then
			chkDHaveNotHad(Index).Enabled = (cboDBeforeAfter(Index).SelectedIndex = 2)
			If cboDBeforeAfter(Index).SelectedIndex < 2 Then chkDHaveNotHad(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		
	End Sub
#End Region

#Region "Diagnosis cboD Filter"
	''' <summary>
	''' The array index names the diagnosis field: 0 description, 1 onset date, 2 diagnosed date, 3
	''' resolved date, 4 note. Item 0 in any of them clears the typed value, and item 7 in a date
	''' field asks for a from/to range.
	''' </summary>
	Private Sub cboDFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDFilter.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		Dim Index As Short = cboDFilter.GetIndex(eventSender)
		Select Case Index
			Case 0
				If cboDFilter(0).SelectedIndex = 0 Then txtDDescription.Text = vbNullString
			Case 1
				If cboDFilter(1).SelectedIndex = 7 And mbLoading = False Then
					' The module from/to strings and year/month/day fields for onset are handed to
					' SetMinMaxValue, and the strings are then shown in the onset labels.
					SetMinMaxValue(cboDFilter(1), ValueDataType.MinMaxDate, msDDateOnsetFrom, msDDateOnsetTo, False, miDDateOnsetYear, miDDateOnsetMonth, miDDateOnsetDay)
					lblDDateOnsetFrom.Text = msDDateOnsetFrom
					lblDDateOnsetTo.Text = msDDateOnsetTo
					If msDDateOnsetFrom = "" And msDDateOnsetTo = "" And mbLoading = False Then cboDFilter(1).SelectedIndex = 0
				End If
				
				' Item 7 swaps the typed date box for the range labels; any other item shows the
				' box and hides the labels.
				txtDDateOnset.Visible = Not (cboDFilter(1).SelectedIndex = 7)
				lblDDateOnsetFrom.Visible = (cboDFilter(1).SelectedIndex = 7)
				lblDDateOnsetTo.Visible = (cboDFilter(1).SelectedIndex = 7)
				If cboDFilter(1).SelectedIndex = 0 Then txtDDateOnset.CtlText = vbNullString
			Case 2
				If cboDFilter(2).SelectedIndex = 7 And mbLoading = False Then
					SetMinMaxValue(cboDFilter(2), ValueDataType.MinMaxDate, msDDateDiagnosedFrom, msDDateDiagnosedTo, False, miDDateDiagnosedYear, miDDateDiagnosedMonth, miDDateDiagnosedDay)
					lblDDateDiagnosedFrom.Text = msDDateDiagnosedFrom
					lblDDateDiagnosedTo.Text = msDDateDiagnosedTo
					If msDDateDiagnosedFrom = "" And msDDateDiagnosedTo = "" And mbLoading = False Then cboDFilter(2).SelectedIndex = 0
				End If
				txtDDateDiagnosed.Visible = Not (cboDFilter(2).SelectedIndex = 7)
				lblDDateDiagnosedFrom.Visible = (cboDFilter(2).SelectedIndex = 7)
				lblDDateDiagnosedTo.Visible = (cboDFilter(2).SelectedIndex = 7)
				If cboDFilter(2).SelectedIndex = 0 Then txtDDateDiagnosed.CtlText = vbNullString
			Case 3
				If cboDFilter(3).SelectedIndex = 7 And mbLoading = False Then
					SetMinMaxValue(cboDFilter(3), ValueDataType.MinMaxDate, msDDateResolvedFrom, msDDateResolvedTo, False, miDDateResolvedYear, miDDateResolvedMonth, miDDateResolvedDay)
					lblDDateResolvedFrom.Text = msDDateResolvedFrom
					lblDDateResolvedTo.Text = msDDateResolvedTo
					If msDDateResolvedFrom = "" And msDDateResolvedTo = "" And mbLoading = False Then cboDFilter(3).SelectedIndex = 0
				End If
				txtDDateResolved.Visible = Not (cboDFilter(3).SelectedIndex = 7)
				lblDDateResolvedFrom.Visible = (cboDFilter(3).SelectedIndex = 7)
				lblDDateResolvedTo.Visible = (cboDFilter(3).SelectedIndex = 7)
				If cboDFilter(3).SelectedIndex = 0 Then txtDDateResolved.CtlText = vbNullString
			Case 4
				If cboDFilter(4).SelectedIndex = 0 Then txtDNote.Text = vbNullString
			Case Else
		End Select
	End Sub

	''' <summary>
	''' Clears one diagnosis field, keyed by the same index as cboDFilter. The combo selection is
	''' not changed, so visibility is recomputed from whatever item is still selected. Date fields
	''' lose their stored from/to strings and typed text.
	''' </summary>
	Private Sub ClearDiagnosisFilter(ByVal ControlIndex As Short)
		Select Case ControlIndex
			Case 0 'DDescription
				txtDDescription.Text = vbNullString
			Case 1 'DDateOnset
				msDDateOnsetFrom = String.Empty
				msDDateOnsetTo = String.Empty
				lblDDateOnsetFrom.Text = msDDateOnsetFrom
				lblDDateOnsetTo.Text = msDDateOnsetTo
				txtDDateOnset.Visible = Not (cboDFilter(1).SelectedIndex = 7)
				lblDDateOnsetFrom.Visible = (cboDFilter(1).SelectedIndex = 7)
				lblDDateOnsetTo.Visible = (cboDFilter(1).SelectedIndex = 7)
				txtDDateOnset.CtlText = vbNullString
			Case 2 'DDateDiagnosed
				msDDateDiagnosedFrom = String.Empty
				msDDateDiagnosedTo = String.Empty
				lblDDateDiagnosedFrom.Text = msDDateDiagnosedFrom
				lblDDateDiagnosedTo.Text = msDDateDiagnosedTo
				txtDDateDiagnosed.Visible = Not (cboDFilter(2).SelectedIndex = 7)
				lblDDateDiagnosedFrom.Visible = (cboDFilter(2).SelectedIndex = 7)
				lblDDateDiagnosedTo.Visible = (cboDFilter(2).SelectedIndex = 7)
				txtDDateDiagnosed.CtlText = vbNullString
			Case 3 'DDateResolved
				msDDateResolvedFrom = String.Empty
				msDDateResolvedTo = String.Empty
				lblDDateResolvedFrom.Text = msDDateResolvedFrom
				lblDDateResolvedTo.Text = msDDateResolvedTo
				txtDDateResolved.Visible = Not (cboDFilter(3).SelectedIndex = 7)
				lblDDateResolvedFrom.Visible = (cboDFilter(3).SelectedIndex = 7)
				lblDDateResolvedTo.Visible = (cboDFilter(3).SelectedIndex = 7)
				txtDDateResolved.CtlText = vbNullString
			Case 4 'DNote
				txtDNote.Text = vbNullString
			Case Else
		End Select
	End Sub
#End Region

#Region "Diagnosis cboDiagnosisSeverity"
	''' <summary>
	''' Runs the column search for the diagnosis tab's severity_description column first, so the
	''' module severity SQL is current, then fills cboDSeverity from that SQL.
	''' </summary>
	Private Sub cboDiagnSeverity_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiagnSeverity.Click
		SearchColumnXML(gcReport.Tabs("Diagnosis").Columns("severity_description"), msDSeverityXML, msDSeveritySql, msDSeverityRestoreSQL, ColumnSearch.DiagSeverity)
		LoadSearchCombo(True, cboDSeverity, msDSeveritySql, DATA, True)
	End Sub
#End Region

#End Region

#Region "ComboBox(LaboratoryInfo) handle events"

	''' <summary>
	''' Works out the entry date range for row 0 (vitals) or row 1 (lab). It reads that row's stored
	''' settings, prompts for a range only when the row is complete, then writes the result back to
	''' the same store. Selecting item 0 clears both the labels and the stored values.
	''' </summary>
	Private Sub cboEntryFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboEntryFilter.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		Dim Index As Short = cboEntryFilter.GetIndex(eventSender)
		Dim colount As Short
		Dim vDay As Short
		Dim vMonth As Short
		Dim vYear As Short
		Dim DateValue1 As String = ""
		Dim DateValue2 As String = ""
		Dim MonthEntries As Short
		Dim vEntries As Short

		' Nothing runs while loading, so restoring saved settings neither prompts nor overwrites
		' the stored column or lab values.
		If mbLoading = False Then
			Dim LastLab As Short
			Select Case Index
				Case ValVitals 'Vitals
					LastLab = mobjUtility.GetUpper(macColumns)
					' macColumns is walked from 1 to its upper bound and matched by trimmed name
					' against the vitals row's selected item; if several columns match, the last
					' one's values are used.
					For colount = 1 To LastLab
						If Trim(macColumns(colount).ColumnName) = Trim(cboSelectedFilter(0).SelectedItem) Then
							With macColumns(colount)
								vYear = .YearAgo
								vMonth = .MonthAgo
								vDay = .DayAgo
								MonthEntries = .MonthEntries
								' EntryFilterData holds the range as "from,to", matching the join
								' written back later. For example, "A,B" is split into DateValue1
								' = A and DateValue2 = B.
								mobjUtility.ParseDate(.EntryFilterData, DateValue1, DateValue2)
							End With
						End If
					Next colount
				Case ValLab
					' The lab date type is reset to 0 before prompting; it is set again from
					' meDateType after the prompt.
					miLabEntryDateType = 0
					vDay = miLabDay
					vMonth = miLabMonth
					vYear = miLabYear
					mobjUtility.ParseDate(msLabEntryFilterData, DateValue1, DateValue2)
				Case 2
				Case 3
			End Select

			Dim madCTimeType As ValueDataType = ValueDataType.MinMaxDate
			' A range is asked for only when a filter item past the blank first entry is chosen,
			' an entry count is selected, and the entry filter is past item 0. Otherwise the entry
			' filter drops back to 0.
			If cboSelectedFilter(Index).SelectedIndex > 0 And cboNmbrEntries(Index).SelectedIndex >= 0 And cboEntryFilter(Index).SelectedIndex > 0 Then
				' The Index = ValVitals arguments tell SetMinMaxValue whether this is the vitals
				' row. vEntries is never assigned in this handler, so it is always passed as 0.
				SetMinMaxValue(cboEntryFilter(Index), madCTimeType, DateValue1, DateValue2, Index = ValVitals, vYear, vMonth, vDay, , vEntries, MonthEntries, Index = ValVitals, False)
				' Range labels are stored in pairs per row: element 2*Index holds the from value
				' and 2*Index+1 holds the to value. For example, row 1 uses labels 2 and 3.
				lblEntryFromTo(0 + Index * 2).Text = DateValue1
				lblEntryFromTo(1 + Index * 2).Text = DateValue2
				' The month count is appended to lblT(8) after any existing text; it is cleared
				' only when the entry filter returns to item 0.
				If MonthEntries > 0 Then
					lblT(8).Text = lblT(8).Text & "Month : " & MonthEntries
				End If
			Else
				' If the combo was not already at 0, this raises the event again and that pass
				' runs the reset path.
				cboEntryFilter(Index).SelectedIndex = 0
			End If
			' Writes the results back to where they were read from. The date type comes from
			' meDateType, which this handler does not set itself. A column's SelectedEntry flag is
			' always cleared here.
			Select Case Index
				Case 0
					LastLab = mobjUtility.GetUpper(macColumns)
					For colount = 1 To LastLab
						If Trim(macColumns(colount).ColumnName) = Trim(cboSelectedFilter(0).SelectedItem) Then
							With macColumns(colount)
								.YearAgo = vYear
								.MonthAgo = vMonth
								.DayAgo = vDay
								.MonthEntries = MonthEntries
								' The range is stored joined by a comma, so two empty values
								' become ",".
								.EntryFilterData = DateValue1 & "," & DateValue2
								.ColumnDateType = meDateType
								.SelectedEntry = False ' no selection
							End With
						End If
					Next colount
				Case 1 'Lab
					miLabEntryDateType = meDateType
					miLabDay = vDay
					miLabMonth = vMonth
					miLabYear = vYear
					msLabEntryFilterData = DateValue1 & "," & DateValue2
				Case 2
				Case 3
			End Select

			' Item 0 clears the row's range labels and the month text, and resets the stored "ago"
			' parts and range data for that row.
			If cboEntryFilter(Index).SelectedIndex = 0 Then
				lblEntryFromTo(0 + Index * 2).Text = ""
				lblEntryFromTo(1 + Index * 2).Text = ""
				lblT(8).Text = ""
				Select Case Index
					Case 3

					Case 0
						LastLab = mobjUtility.GetUpper(macColumns)
						For colount = 1 To LastLab
							If Trim(macColumns(colount).ColumnName) = Trim(cboSelectedFilter(0).SelectedItem) Then
								With macColumns(colount)
									.YearAgo = 0
									.MonthAgo = 0
									.DayAgo = 0
									.MonthEntries = MonthEntries
									.EntryFilterData = ""
									.ColumnDateType = meDateType
									.SelectedEntry = False ' no selection
								End With
							End If
						Next colount
					Case 1 'Lab
						miLabEntryDateType = 0
						miLabDay = 0
						miLabMonth = 0
						miLabYear = 0
						msLabEntryFilterData = ""
					Case 2
				End Select
			End If
		End If
	End Sub
#End Region

	
#Region "Lab test results combo"
	''' <summary>
	''' Rebuilds the lab row's filter list after any test result combo changes. A blank first item
	''' is followed by each cboLabTestResult element's current text in array order, so item k+1
	''' stands for element k. Entry count and entry filter are set to -1 so earlier choices don't
	''' carry over to the new list.
	''' </summary>
	Private Sub cboLabTestResult_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLabTestResult.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		Dim Index As Short = cboLabTestResult.GetIndex(eventSender)
		Dim colount As Short
		Dim vSelectedFilter As String = ""
		cboSelectedFilter(1).Items.Clear()
		cboSelectedFilter(1).Items.Add((vSelectedFilter))
		' reset new selections
		cboNmbrEntries(1).SelectedIndex = -1
		cboEntryFilter(1).SelectedIndex = -1
		For colount = 0 To cboLabTestResult.Count() - 1
			cboSelectedFilter(1).Items.Add((Support.GetItemString(cboLabTestResult(colount), cboLabTestResult(colount).SelectedIndex)))
		Next colount
	End Sub
	
#End Region

#Region "Laboratory (cboL Filter)"
	''' <summary>
	''' The array index names the lab field: 0 collection date, 1 result date, and 2 to 5 the four
	''' observation value columns. Unlike the diagnosis handler, any item other than 7 clears the
	''' stored from/to strings for a date field.
	''' </summary>
	Private Sub cboLFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLFilter.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		Dim Index As Short = cboLFilter.GetIndex(eventSender)
		Select Case Index
			Case 0
				If cboLFilter(0).SelectedIndex = 7 And mbLoading = False Then
					SetMinMaxValue(cboLFilter(0), ValueDataType.MinMaxDate, msLCollectDateFrom, msLCollectDateTo, False, miLCollectDateYearAgo, miLCollectDateMonthAgo, miLCollectDateDayAgo)
					lblLCollectDateFrom.Text = msLCollectDateFrom
					lblLCollectDateTo.Text = msLCollectDateTo
					If msLCollectDateFrom = "" And msLCollectDateTo = "" And mbLoading = False Then cboLFilter(0).SelectedIndex = 0
				Else
					msLCollectDateFrom = vbNullString
					msLCollectDateTo = vbNullString
				End If
				txtLCollDate.Visible = Not (cboLFilter(0).SelectedIndex = 7)
				lblLCollectDateFrom.Visible = (cboLFilter(0).SelectedIndex = 7)
				lblLCollectDateTo.Visible = (cboLFilter(0).SelectedIndex = 7)
				If cboLFilter(0).SelectedIndex = 0 Then txtLCollDate.CtlText = vbNullString
			Case 1 'LTestResultDate
				If cboLFilter(1).SelectedIndex = 7 And mbLoading = False Then
					SetMinMaxValue(cboLFilter(1), ValueDataType.MinMaxDate, msLTestResultDateFrom, msLTestResultDateTo, False, miLTestResultDateYearAgo, miLTestResultDateMonthAgo, miLTestResultDateDayAgo)
					lblLResultDateFrom.Text = msLTestResultDateFrom
					lblLResultDateTo.Text = msLTestResultDateTo
					If msLTestResultDateFrom = "" And msLTestResultDateTo = "" And mbLoading = False Then cboLFilter(1).SelectedIndex = 0
				Else
					msLTestResultDateFrom = vbNullString
					msLTestResultDateTo = vbNullString
				End If
				txtLResultDate.Visible = Not (cboLFilter(1).SelectedIndex = 7)
				lblLResultDateFrom.Visible = (cboLFilter(1).SelectedIndex = 7)
				lblLResultDateTo.Visible = (cboLFilter(1).SelectedIndex = 7)
				If cboLFilter(1).SelectedIndex = 0 Then txtLResultDate.CtlText = vbNullString

			Case 2 'LObservValue
				If cboLFilter(2).SelectedIndex = 0 Then txtObservValue(0).Text = vbNullString
				' Item 7 on an observation value hands the combo and its text box to
				' LabFilterIndexChanged and empties that column's FieldValue. Any other item makes
				' the text box editable again.
				If cboLFilter(2).SelectedIndex = 7 And mbLoading = False Then
					LabFilterIndexChanged(cboLFilter(2), txtObservValue(0))
					gcReport.Tabs("Laboratory").Columns("observ_value").FieldValue = ""
				Else
					txtObservValue(0).ReadOnly = False
				End If
			Case 3 'LObservValue1

				If cboLFilter(3).SelectedIndex = 0 Then txtObservValue(1).Text = vbNullString
				If cboLFilter(3).SelectedIndex = 7 And mbLoading = False Then
					LabFilterIndexChanged(cboLFilter(3), txtObservValue(1))
					gcReport.Tabs("Laboratory").Columns("observ_value1").FieldValue = ""
				Else
					txtObservValue(1).ReadOnly = False
				End If
			Case 4 'LObservValue2
				If cboLFilter(4).SelectedIndex = 0 Then txtObservValue(2).Text = vbNullString
				If cboLFilter(4).SelectedIndex = 7 And mbLoading = False Then
					' Here FieldValue is emptied before LabFilterIndexChanged runs, the reverse of
					' the order used for the other observation values.
					gcReport.Tabs("Laboratory").Columns("observ_value2").FieldValue = ""
					LabFilterIndexChanged(cboLFilter(4), txtObservValue(2))
				Else
					txtObservValue(2).ReadOnly = False
				End If
			Case 5 'LObservValue3
				If cboLFilter(5).SelectedIndex = 0 Then txtObservValue(3).Text = vbNullString
				If cboLFilter(5).SelectedIndex = 7 And mbLoading = False Then
					LabFilterIndexChanged(cboLFilter(5), txtObservValue(3))
					gcReport.Tabs("Laboratory").Columns("observ_value3").FieldValue = ""
				Else
					txtObservValue(3).ReadOnly = False
				End If
			Case Else
		End Select
	End Sub

	''' <summary>
	''' Clears one lab field by the same index as cboLFilter. Collection date also resets its
	''' day/month/year "ago" parts. Observation values clear the text, empty the column's FieldValue
	''' and make the box editable again.
	''' </summary>
	Private Sub ClearLabFilter(ByVal ControlIndex As Short)
		Select Case ControlIndex
			Case 0 ' collection date
				msLCollectDateFrom = String.Empty
				msLCollectDateTo = String.Empty
				lblLCollectDateFrom.Text = msLCollectDateFrom
				lblLCollectDateTo.Text = msLCollectDateTo
				miLCollectDateDayAgo = 0
				miLCollectDateMonthAgo = 0
				miLCollectDateYearAgo = 0
				txtLCollDate.Visible = Not (cboLFilter(0).SelectedIndex = 7)
				lblLCollectDateFrom.Visible = (cboLFilter(0).SelectedIndex = 7)
				lblLCollectDateTo.Visible = (cboLFilter(0).SelectedIndex = 7)
				txtLCollDate.CtlText = vbNullString
			Case 1 'LTestResultDate
				msLTestResultDateFrom = String.Empty
				msLTestResultDateTo = String.Empty
				lblLResultDateFrom.Text = msLTestResultDateFrom
				lblLResultDateTo.Text = msLTestResultDateTo
				txtLResultDate.Visible = Not (cboLFilter(1).SelectedIndex = 7)
				lblLResultDateFrom.Visible = (cboLFilter(1).SelectedIndex = 7)
				lblLResultDateTo.Visible = (cboLFilter(1).SelectedIndex = 7)
				txtLResultDate.CtlText = vbNullString
			Case 2 'Result
				txtObservValue(0).Text = vbNullString
				gcReport.Tabs("Laboratory").Columns("observ_value").FieldValue = ""
				txtObservValue(0).ReadOnly = False
			Case 3
				txtObservValue(1).Text = vbNullString
				gcReport.Tabs("Laboratory").Columns("observ_value1").FieldValue = ""
				txtObservValue(1).ReadOnly = False
			Case 4
				txtObservValue(2).Text = vbNullString
				gcReport.Tabs("Laboratory").Columns("observ_value2").FieldValue = ""
				txtObservValue(2).ReadOnly = False
			Case 5
				txtObservValue(3).Text = vbNullString
				gcReport.Tabs("Laboratory").Columns("observ_value3").FieldValue = ""
				txtObservValue(3).ReadOnly = False
		End Select
	End Sub
#End Region

End Class
