' Builds and drives the report filter dialog: custom filter controls come from the report's column
' list, fixed controls are filled and styled, and Go runs the form in one of three modes. Custom
' filter setup first asks MMCheckCustomFilter whether tab 2 is needed. It then hands each Template
' column to MMFormatCustomFilter with a per-type counter, and finally walks the created expression
' combos backwards to set tab indexes. ReorderedReportColumns and ReorderedReportColumnsSet copy
' column arrays out of and into macReorderedColumns. The allergy handlers keep each date combo,
' its hidden from/to labels and its text box in step.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Methods"

	''' <summary>
	''' Shows the control and places its top 45 twips above a custom field label, converting to
	''' twips and back so the offset is in twips. A left-side control uses label iIndex - 1 and
	''' keeps its Left and Width. A right-side control uses label iIndex - 8, so iIndex 9 aligns
	''' with label 1, and gets a fixed left of 5850 twips and width of 1100 twips.
	''' </summary>
	Private Sub MMPositionCustomFilter(ByRef cCtrl As System.Windows.Forms.Control, ByRef iIndex As Short, ByRef bLeft As Boolean)

		With cCtrl
			.Visible = True
			If bLeft = True Then
				.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblCustomField(iIndex - 1).Top) - 45)
			Else
				.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(lblCustomField(iIndex - 8).Top) - 45)
				.Left = VB6.TwipsToPixelsX(5850)
				.Width = VB6.TwipsToPixelsX(1100)
			End If
		End With

	End Sub

	''' <summary>
	''' Returns True when any column has a filter type other than NoDataType. CI markup reports
	''' always disable tab 2 and return False. The method only ever disables the tab, never
	''' re-enables it, and it reads miColumns as it stands when called.
	''' </summary>
	Private Function MMCheckCustomFilter() As Boolean

		Dim iIndex As Short
		Dim bCheck As Boolean = False

		If mcReportProperties.ReportType = modReportClass.eReportType.CIMarkupReport Then
			tabFilter.set_TabEnabled(2, False)
			Return False
		End If

		' Columns are scanned from index 1, so element 0 is never examined; the loop stops at the
		' first filterable column.
		For iIndex = 1 To miColumns
			If macColumns(iIndex).FilterType <> modSupport.ValueDataType.NoDataType Then
				bCheck = True
				Exit For
			End If
		Next
		If (Not bCheck) Then tabFilter.set_TabEnabled(2, False)

		Return bCheck

	End Function

	Private Sub MMSetupCustomFilterFields()

		Dim iIndex As Short
		Dim iTimeIndex As Short
		Dim iDateIndex As Short
		Dim iIntIndex As Short
		Dim iDecimalIndex As Short
		Dim iMoneyIndex As Short
		Dim iBoolIndex As Short
		Dim iCharIndex As Short

		' With nothing to filter, the existing custom controls and combo items are left as they
		' are.
		If Not MMCheckCustomFilter Then
			Exit Sub
		End If

		' Old filter controls are removed first, because every counter below restarts at zero and
		' the controls are recreated from index 0.
		ClearUnloadFilterControls()

		cboSelectedFilter(0).Items.Clear()
		cboSelectedFilter(0).Items.Add("<none>")

		' Each data type has its own counter, which gives the zero-based slot in that type's
		' control array, while miCustomFields counts all fields. For example, columns Date, Int,
		' Date produce the calls (…, 0, 1, DateTime), (…, 0, 2, 3) and (…, 1, 3, DateTime).
		iTimeIndex = 0
		iDateIndex = 0
		iCharIndex = 0
		iIntIndex = 0
		miCustomFields = 0
		iBoolIndex = 0
		iDecimalIndex = 0
		iMoneyIndex = 0

		miColumns = mobjUtility.GetUpper(macColumns)

		' Only columns whose TabName is "Template" get a control. An unrecognised filter type
		' shows a message and advances no counter.
		For iIndex = 1 To miColumns
			If macColumns(iIndex).TabName = "Template" Then
				Select Case macColumns(iIndex).FilterType
					Case modSupport.ValueDataType.NoDataType
						'do nothing
					Case modSupport.ValueDataType.DateTime
						iTimeIndex = iTimeIndex + 1
						miCustomFields = miCustomFields + 1
						MMFormatCustomFilter(iIndex, iTimeIndex - 1, miCustomFields, modSupport.ValueDataType.DateTime)
					' MinMaxDate shares iTimeIndex with DateTime, so both kinds draw from the
					' txtCustomDate array.
					Case modSupport.ValueDataType.MinMaxDate
						iTimeIndex = iTimeIndex + 1
						miCustomFields = miCustomFields + 1
						MMFormatCustomFilter(iIndex, iTimeIndex - 1, miCustomFields, modSupport.ValueDataType.MinMaxDate)
					Case modSupport.ValueDataType.IntType
						iIntIndex = iIntIndex + 1
						miCustomFields = miCustomFields + 1
						' The numeric codes 3, 7, 6, 5 and 4 passed here are the same values the
						' second loop matches against each combo's Tag, so the two places must
						' stay in step.
						MMFormatCustomFilter(iIndex, iIntIndex - 1, miCustomFields, 3)
					Case modSupport.ValueDataType.DecimalType
						iDecimalIndex = iDecimalIndex + 1
						miCustomFields = miCustomFields + 1
						MMFormatCustomFilter(iIndex, iDecimalIndex - 1, miCustomFields, 7)
					Case modSupport.ValueDataType.CharType
						iCharIndex = iCharIndex + 1
						miCustomFields = miCustomFields + 1
						MMFormatCustomFilter(iIndex, iCharIndex - 1, miCustomFields, 6)
					Case modSupport.ValueDataType.MoneyType
						iMoneyIndex = iMoneyIndex + 1
						miCustomFields = miCustomFields + 1
						MMFormatCustomFilter(iIndex, iMoneyIndex - 1, miCustomFields, 5)
					Case modSupport.ValueDataType.BoolType
						iBoolIndex = iBoolIndex + 1
						miCustomFields = miCustomFields + 1
						MMFormatCustomFilter(iIndex, iBoolIndex - 1, miCustomFields, 4)
					Case Else
						MsgBox(mmMsgCustomFilterError, MsgBoxStyle.Exclamation, "GalraNo Report Server")
				End Select
			End If
		Next

		' From here to On Error GoTo 0, a failing control array access is skipped and the next
		' line runs.
		On Error Resume Next

		' The counters now hold per-type totals. Walking the fields from last to first and
		' decrementing the counter of the type named in each combo's Tag gives that field's
		' control index. For Date, Int, Date: field 3 gets date 1, field 2 gets int 0, and field 1
		' gets date 0, which the guard below leaves untouched.
		For iIndex = miCustomFields To 1 Step -1
			Select Case cboCustomFilterExp(iIndex - 1).Tag
				Case CStr(modSupport.ValueDataType.DateTime)
					iTimeIndex = iTimeIndex - 1
					If iTimeIndex > 0 Then txtCustomDate(iTimeIndex).TabIndex = 1
				Case CStr(modSupport.ValueDataType.MinMaxDate)
					iTimeIndex = iTimeIndex - 1
					If iTimeIndex > 0 Then txtCustomDate(iTimeIndex).TabIndex = 1
				Case CStr(3) 'number
					iIntIndex = iIntIndex - 1
					txtCustomInt(iIntIndex).TabIndex = 1

				Case CStr(6) 'char
					iCharIndex = iCharIndex - 1
					txtCustomChar(iCharIndex).TabIndex = 1

				Case CStr(5) 'money
					iMoneyIndex = iMoneyIndex - 1
					txtCustomMoney(iMoneyIndex).TabIndex = 1

				Case CStr(7) 'decimal
					iDecimalIndex = iDecimalIndex - 1
					txtCustomDecimal(iDecimalIndex).TabIndex = 1

				Case CStr(4) 'bool
					iBoolIndex = iBoolIndex - 1
					txtCustomBool(iBoolIndex).TabIndex = 1

			End Select
			cboCustomFilterExp(iIndex - 1).TabIndex = 1
		Next
		' When the first date box is enabled but mbZeroCustomIndexEnabled is False, that box is
		' reformatted by passing False to MMFormatTextBox.
		If txtCustomDate(0).CtlEnabled And Not mbZeroCustomIndexEnabled Then
			MMFormatTextBox(txtCustomDate(0), False)
		End If

		On Error GoTo 0
	End Sub

	''' <summary>
	''' Returns True if at least one filter field from index 1 has a DataType other than 21. It
	''' scans every field without an early exit, and an empty list (upper bound below 1) returns
	''' False.
	''' </summary>
	Private Function MMEnableStandardFilter() As Boolean

		Dim iIndex As Short
		Dim iIndexMax As Short
		Dim bEnable As Boolean = False

		iIndexMax = mobjUtility.GetUpper(macFilterFields)

		If iIndexMax >= 1 Then
			For iIndex = 1 To iIndexMax
				If macFilterFields(iIndex).DataType <> 21 Then
					bEnable = True
				End If
			Next iIndex
		End If

		Return bEnable

	End Function

	''' <summary>
	''' Returns True at the first filter field whose DataType is 21. A mixed list makes both this
	''' method and MMEnableStandardFilter return True.
	''' </summary>
	Private Function MMCheckTabFilter() As Boolean

		Dim iIndex As Short
		Dim iIndexMax As Short
		Dim bCheck As Boolean = False

		iIndexMax = mobjUtility.GetUpper(macFilterFields)

		If iIndexMax >= 1 Then
			For iIndex = 1 To iIndexMax
				If macFilterFields(iIndex).DataType = 21 Then
					bCheck = True
					Exit For
				End If
			Next iIndex
		End If

		Return bCheck

	End Function

	Private Sub MMSetupControls()

		Dim i As Short
		Dim iCount As Short

		ToolTip1 = New ToolTip
		ToolTip1.AutoPopDelay = 5000
		ToolTip1.InitialDelay = 1000
		ToolTip1.ReshowDelay = 500
		ToolTip1.ShowAlways = True

		For i = 0 To 3
			chkMostRecentRecord(i).Visible = False 
		Next
		chkSelectedTemplatesFields.Visible = False

		For i = 0 To cboNumber.Count() - 1
			For iCount = 0 To 10
				cboNumber(i).Items.Add(CStr(iCount))
			Next
		Next

		For iCount = 0 To 10
			cboProbNumber.Items.Add(CStr(iCount))
		Next

		For iCount = 0 To 4
			cboNmbrEntries(0).Items.Add(CStr(iCount))
			cboNmbrEntries(1).Items.Add(CStr(iCount))
		Next

		For iCount = 0 To 1
			cboEntryFilter(iCount).Items.Insert(0, "<none>")
			cboEntryFilter(iCount).Items.Insert(1, "Between")
		Next

		cboFilterNegativeTimePeriod.Items.Insert(0, "<none>")
		cboFilterNegativeTimePeriod.Items.Insert(1, "Between")

		Images.MITAREXImages.SetupCommandButton(cmdButton(0), "REPORTOPTIONS")
		Images.MITAREXImages.SetupCommandButton(cmdButton(1), "")
		Images.MITAREXImages.SetupCommandButton(cmdButton(2), "")
		Images.MITAREXImages.SetupCommandButton(cmdButton(3), "")
		Images.MITAREXImages.SetupCommandButton(cmdButton(4), "")

		Images.MITAREXImages.SetupCommandButton(cmdPromote(0), "UP")
		Images.MITAREXImages.SetupCommandButton(cmdDemote(0), "DOWN")
		Images.MITAREXImages.SetupCommandButton(cmdPromote(1), "UP")
		Images.MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWN")

		Images.MITAREXImages.SetupCommandButton(cmdMoveToList, "UP")
		Images.MITAREXImages.SetupCommandButton(cmdMoveToGroup, "DOWN")
		Images.MITAREXImages.SetupCommandButton(cmdMoveSQLToTextBox, "DOWN")
		' A 1x1 bitmap is created only when none exists, so SetupImage always has a target to load
		' the named image into.
		If pCheck Is Nothing Then pCheck = New Bitmap(1, 1)
		Images.MITAREXImages.SetupImage(pCheck, "CHECK")
		If pHide Is Nothing Then pHide = New Bitmap(1, 1)
		Images.MITAREXImages.SetupImage(pHide, "LISTHIDDEN")
		cmdButton(2).Enabled = gbReportSave
		With txtCustomInt(0)
			.Text = String.Empty
		End With
		With txtCustomDecimal(0)
			.Text = String.Empty
		End With

		' An empty report name falls back to the "Patient" title.
		If mcReportProperties.ReportName.Length > 0 Then
			Me.Text = "GalraNo Report Filter: " & mcReportProperties.ReportName
		Else
			Me.Text = "GalraNo Report Filter: Patient"
		End If
		With tabFilter
			' Tab stops are turned off for every tab page, and the first tab is then made current.
			For i = 0 To .NumTabs - 1
				With vseTab(i)
					.TabStop = False
				End With
			Next i
			.CurrTab = 0
		End With

		If mcReportProperties.ReportTotalsOnly = True Then
			chkSumOnly.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			chkSumOnly.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If

		lblTotals(0).Text = "Include the following row count options in the report"

		With lstReportFields
			.Items.Clear()
			.CheckBoxes = True
			.Columns.Clear()
			' The single check-box column is sized in twips as the list width minus 400, then
			' converted back to pixels.
			.Columns.Insert(0, "", "", CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(.Width) - 400)))
		End With

		With lstTabs
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			.Columns = 1
			.ColumnText(0) = "Settings List"
			.Clear()
		End With

		Call PayerEnabled(False)

		SetupDataGridView()

		SetupDataGridViewSP(dgrdSPParameters, SPColumnParameter.SPParameter)
		SetupDataGridViewSP(dgrdSPColumns, SPColumnParameter.SPColumn)

	End Sub

	''' <summary>
	''' Initializes the form based on what you need.
	''' </summary>
	''' <remarks>
	''' If the report is to be displayed, it will initialize and setup all the controls.
	''' Then, it will kick off the ShowDialog.
	''' If the report is to be Saved, it will Loadform, then Save the report.
	''' </remarks>
	Public Sub Go()

		' Sets the date and location filter flags to True on every run, before any of the three
		' paths below.
		mbFilterDates = True
		mbFilterSingleDates = True
		mbLocations = True

		' Save mode loads and saves without showing the dialog, then closes; Cancelled is set
		' unless OK was clicked.
		If mbSave Then
			LoadForm()
			Save()
			If Not mblnOKClick Then Cancelled = True
			Me.Close()
		ElseIf mbDisplayFilter Then
			LoadForm()
			' LoadForm may set Cancelled, in which case the dialog is never shown.
			If Cancelled Then
				Exit Sub
			End If
			Call ShowDialog()
			If Not mblnOKClick Then Cancelled = True
		Else
			'all work for setting up the report to be printed takes place here
			mbLoading = True

			InitializeComponent()

			' mbLoading stays True through LoadForm, so the allergy handlers do not open the
			' min/max prompt while their combos are filled. OK(False) then runs without the dialog
			' being shown.
			InitControls()

			mcReportMisc = New Epm.Components.Reports.Misc.MITAREXReportMisc(mcMisc, mcODBC, mcODBCRS, mcPlaybook, mcEventSettings, mcSecurity)

			tabFilter.SizeMode = TabSizeMode.FillToRight

			' The list fields point at the designer controls and are initialized with the global
			' gobjMisc and gobjODBC objects, not the form's mcMisc and mcODBC.
			mclstColumns = lstColumns
			mclstSort = lstSort
			mclstTotals = lstTotals
			mclstPractices = lstPractice

			mclstColumns.Init(gobjMisc, gobjODBC)
			mclstSort.Init(gobjMisc, gobjODBC)
			mclstTotals.Init(gobjMisc, gobjODBC)
			mclstPractices.Init(gobjMisc, gobjODBC)

			LoadForm()

			mbLoading = False

			OK(False)
		End If

	End Sub

	''' <summary>
	''' This sub routine performs the same function as the MMReorderedColumns sub routine,
	''' getting the reordered columns from the main form. This subroutine, however, does
	''' this between two forms within two different applications.
	''' </summary>
	Public Sub ReorderedReportColumns(ByRef cColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns)

		On Error GoTo ErrorHandler

		Dim iNextItem As Short
		Dim iLast As Short

		' Resume Next replaces the handler set above, so a failing step falls through to the next
		' line.
		On Error Resume Next

		'Erase the current columns
		Erase cColumns

		' If there is nothing to copy, cColumns is left erased. Otherwise element 0 stays empty
		' and elements 1 to iLast are filled.
		iLast = mobjUtility.GetUpper(macReorderedColumns)
		If iLast < 0 Then
			Exit Sub
		End If
		ReDim cColumns(iLast)

		For iNextItem = 1 To iLast
			cColumns(iNextItem) = New Epm.Components.Reports.Columns.MITAREXReportColumns
			cColumns(iNextItem) = macReorderedColumns(iNextItem)
		Next

ExitHere:
		Exit Sub

ErrorHandler:
		Err.Source = "frmReportFilter.ReorderedReportColumns"
		WriteErrorLog(Err, "")
		Resume ExitHere

	End Sub

	''' <summary>
	''' This sub routine performs the same function as the MMReorderedColumnsSet sub routine,
	''' setting the reordered columns from the main form. This subroutine, however, does
	''' this between two forms within two different applications.
	''' </summary>
	Public Sub ReorderedReportColumnsSet(ByRef cColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns)

		On Error GoTo ErrorHandler

		Dim iNextItem As Short
		Dim iLast As Short

		On Error Resume Next
		' When cColumns is empty, the method returns before ReDim, so macReorderedColumns keeps
		' its previous contents.
		iLast = mobjUtility.GetUpper(cColumns)
		If iLast < 0 Then
			Exit Sub
		End If
		ReDim macReorderedColumns(iLast)

		For iNextItem = 1 To iLast
			macReorderedColumns(iNextItem) = New Epm.Components.Reports.Columns.MITAREXReportColumns
			macReorderedColumns(iNextItem) = cColumns(iNextItem)
		Next

ExitHere:
		Exit Sub

ErrorHandler:
		Err.Source = "frmReportFilter.ReorderedReportColumnsSet"
		WriteErrorLog(Err, "")
		Resume ExitHere
	End Sub

#End Region

#Region "Allergy Filter"

	''' <summary>
	''' Element 0 filters onset date, 1 resolved date, 2 the allergy comment and 3 the reaction
	''' description. For the two dates, item 7 opens SetMinMaxValue to fill the from/to strings, and
	''' reverts to item 0 if both come back empty. Item 7 shows the range labels instead of the text
	''' box, and item 0 clears the entered text.
	''' </summary>
	Private Sub cboAFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboAFilter.SelectedIndexChanged

		If IsInitializing Then Exit Sub

		Dim Index As Short = cboAFilter.GetIndex(eventSender)
	 
		Select Case Index
			Case 0
				If cboAFilter(0).SelectedIndex = 7 And Not mbLoading Then
					SetMinMaxValue(cboAFilter(0), modSupport.ValueDataType.MinMaxDate, msADateOnsetFrom, msADateOnsetTo, False, miADateOnsetYearAgo, miADateOnsetMonthAgo, miADateOnsetDayAgo, 0, 0, 0, False, False)
					lblADateOnset1.Text = msADateOnsetFrom
					lblADateOnset2.Text = msADateOnsetTo
					If msADateOnsetFrom = "" And msADateOnsetTo = "" And Not mbLoading Then
						cboAFilter(0).SelectedIndex = 0
					End If
				Else
					msADateOnsetFrom = ""
					msADateOnsetTo = ""
				End If
				txtADateOnset.Visible = Not (cboAFilter(0).SelectedIndex = 7)
				lblADateOnset1.Visible = cboAFilter(0).SelectedIndex = 7
				lblADateOnset2.Visible = cboAFilter(0).SelectedIndex = 7
				If cboAFilter(0).SelectedIndex = 0 Then
					txtADateOnset.CtlText = String.Empty
				End If
			Case 1
				If cboAFilter(1).SelectedIndex = 7 And Not mbLoading Then
					SetMinMaxValue(cboAFilter(1), modSupport.ValueDataType.MinMaxDate, msADateResolvedFrom, msADateResolvedTo, False, miADateResolvedYearAgo, miADateResolvedMonthAgo, miADateResolvedDayAgo, 0, 0, 0, False, False)
					lblADateResolvedFrom.Text = msADateResolvedFrom
					lblADateResolvedTo.Text = msADateResolvedTo
					If msADateResolvedFrom = "" And msADateResolvedTo = "" And Not mbLoading Then
						cboAFilter(1).SelectedIndex = 0
					End If
				Else
					msADateResolvedFrom = ""
					msADateResolvedTo = ""
				End If
				txtADateResolved.Visible = Not (cboAFilter(1).SelectedIndex = 7)
				lblADateResolvedFrom.Visible = cboAFilter(1).SelectedIndex = 7
				lblADateResolvedTo.Visible = cboAFilter(1).SelectedIndex = 7
				If cboAFilter(1).SelectedIndex = 0 Then
					txtADateResolved.CtlText = String.Empty
				End If
			Case 2
				If cboAFilter(2).SelectedIndex = 0 Then
					txtAllergyComment.Text = String.Empty
				End If
			Case 3
				If cboAFilter(3).SelectedIndex = 0 Then
					txtRxn_desc.Text = String.Empty
				End If
		End Select

	End Sub
	''' <summary>
	''' Resets one allergy filter to item 0 and clears its text and range strings. Because the index
	''' is now 0, the visibility lines always show the text box and hide both range labels.
	''' </summary>
	Private Sub ClearAllergyFilter(ByVal ControlIndex As Short)

		Select Case ControlIndex
			Case 0
				cboAFilter(0).SelectedIndex = 0
				txtADateOnset.CtlText = String.Empty
				msADateOnsetFrom = ""
				msADateOnsetTo = ""
				lblADateOnset1.Text = msADateOnsetFrom
				lblADateOnset2.Text = msADateOnsetTo
				txtADateOnset.Visible = Not (cboAFilter(0).SelectedIndex = 7)
				lblADateOnset1.Visible = cboAFilter(0).SelectedIndex = 7
				lblADateOnset2.Visible = cboAFilter(0).SelectedIndex = 7
			Case 1
				cboAFilter(1).SelectedIndex = 0
				txtADateResolved.CtlText = String.Empty
				msADateResolvedFrom = ""
				msADateResolvedTo = ""
				lblADateResolvedFrom.Text = msADateResolvedFrom
				lblADateResolvedTo.Text = msADateResolvedTo
				txtADateResolved.Visible = Not (cboAFilter(1).SelectedIndex = 7)
				lblADateResolvedFrom.Visible = cboAFilter(1).SelectedIndex = 7
				lblADateResolvedTo.Visible = cboAFilter(1).SelectedIndex = 7
			Case 2
				cboAFilter(2).SelectedIndex = 0
				txtAllergyComment.Text = String.Empty
			Case 3
				cboAFilter(3).SelectedIndex = 0
				txtRxn_desc.Text = String.Empty

		End Select

	End Sub

#End Region

	''' <summary>
	''' Item 0 resets day, month and year to their first entries, disables them, and unchecks and
	''' disables chkHaveNotHad. Item 1 enables the date parts but keeps the check box off. Item 2
	''' enables both. Any other value leaves bEnable False, which disables the date parts and does
	''' not touch the check box.
	''' </summary>
	Private Sub cboBeforeAfter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBeforeAfter.SelectedIndexChanged
		Dim iIndex As Short
		Dim bEnable As Boolean

		If IsInitializing Then Exit Sub

		Dim Index As Short = cboBeforeAfter.GetIndex(eventSender)

		iIndex = cboBeforeAfter(Index).SelectedIndex

		Select Case iIndex
			Case 0
				cboDay(Index).SelectedIndex = 0
				cboMonth(Index).SelectedIndex = 0
				cboYear(Index).SelectedIndex = 0
				bEnable = False
				chkHaveNotHad(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
				chkHaveNotHad(Index).Enabled = False
			Case 1
				bEnable = True
				chkHaveNotHad(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
				chkHaveNotHad(Index).Enabled = False
			Case 2
				bEnable = True
				chkHaveNotHad(Index).Enabled = True
		End Select

		cboYear(Index).Enabled = bEnable
		cboMonth(Index).Enabled = bEnable
		cboDay(Index).Enabled = bEnable
		lblYearMonthDay(Index).Enabled = bEnable

	End Sub

	''' <summary>
	''' Passes the sender through so the shared handler can tell which element of the expression
	''' combo array was clicked.
	''' </summary>
	Private Sub cboCustomFilterExp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCustomFilterExp.ClickEvent

		CustomFilterExpItemClick(eventSender)

	End Sub

End Class
