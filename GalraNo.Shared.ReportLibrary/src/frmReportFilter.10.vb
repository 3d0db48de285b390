' Handles selection changes on the report filter form's condition combo boxes for the M rows, the
' P rows and the single Pr row, and keeps each row's value controls in step with the chosen
' option. Option 0 empties the row's value, and option 7 on a filter combo (option 3 on a
' before/after combo) hides the ordinary value control and shows a From/To label pair. That pair
' is filled by calling SetMinMaxValue with the row's stored range strings and then copying them
' into the labels. If both strings come back empty, the combo is set back to 0, so that change is
' handled like any other selection. IsInitializing makes every handler return at once, and
' mbLoading skips the SetMinMaxValue step so loading a saved filter does not trigger it. The Clear
' methods reset a row by setting its combo to 0, which can raise the matching handler before they
' finish their own clearing.
Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
    ''' <summary>
    ''' Syncs a numeric filter text box with its combo. Option 0 empties the text, and option 7
    ''' (outside loading) rebuilds the text as a "min - max" range through SetMinMaxValue. Both
    ''' arguments are ByRef, but only their members are changed here.
    ''' </summary>
    Private Sub LabFilterIndexChanged(ByRef objComboBox As ComboBox, ByRef objTextBox As TextBox)
        ' This check runs before the option 7 branch, so option 0 clears the box even while
        ' mbLoading is set.
        If objComboBox.SelectedIndex = 0 Then
            objTextBox.Text = String.Empty
        End If

        If objComboBox.SelectedIndex = 7 And mbLoading = False Then
            Dim sMin As String = String.Empty
            Dim sMax As String = String.Empty
            Dim sStr As String = String.Empty
            sStr = objTextBox.Text.ToString
            ' Existing text is split into sMin and sMax only if it contains a dash and is longer
            ' than three characters. For example, "5-10" (length 4) is parsed, while "1-2" (length
            ' 3) is not, so both bounds start empty.
            If sStr.Contains("-") AndAlso sStr.Length > 3 Then
                Call mobjUtility.ParseBetweenValue(sStr, sMin, sMax)
            End If
            ' The year, month, day and other numeric arguments are all passed as 0 for this
            ' numeric range. Afterwards sMin and sMax hold whatever the call leaves in them.
            SetMinMaxValue(objComboBox, ValueDataType.MinMaxNumeric, sMin, sMax, False, 0, 0, 0, CType(1, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)
            ' The range text is written only when both bounds are present. A single bound, such as
            ' a minimum with no maximum, leaves the box empty instead.
            If sMin.Length > 0 And sMax.Length > 0 Then
                objTextBox.Text = sMin & " - " & sMax
            Else
                objTextBox.Text = String.Empty
            End If


            ' The range text is read-only from here on. This method never sets ReadOnly back to
            ' False when another option is chosen later.
            objTextBox.ReadOnly = True
        End If
    End Sub
	''' <summary>
	''' Shared handler for the cboMBeforeAfter control array. GetIndex finds which row raised the
	''' event, and that row's option decides the state of its year/month/day combos and its From/To
	''' labels.
	''' </summary>
	Private Sub cboMBeforeAfter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMBeforeAfter.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Dim Index As Short = cboMBeforeAfter.GetIndex(eventSender)
		Dim index_cast As Short = cboMBeforeAfter(Index).SelectedIndex
		Select Case index_cast
			' Option 0: the date parts go back to their first entry and stay visible but disabled,
			' and any range shown in the labels is wiped.
			Case 0
                cboMDay(Index).SelectedIndex = 0
                cboMMonth(Index).SelectedIndex = 0
                cboMYear(Index).SelectedIndex = 0
				cboMYear(Index).Enabled = False
				cboMMonth(Index).Enabled = False
				cboMDay(Index).Enabled = False
				lblMYearMonthDay(Index).Enabled = False
				cboMYear(Index).Visible = True
                cboMMonth(Index).Visible = True
                cboMDay(Index).Visible = True
				lblMYearMonthDay(Index).Visible = True
				lblMDateFrom(Index).Visible = False
				lblMDateTo(Index).Visible = False
                lblMDateFrom.Item(Index).Text = ""
                lblMDateTo.Item(Index).Text = ""

            ' Options 1 and 2 both enable the year/month/day combos. Any earlier From/To range is
            ' hidden and its text cleared, so it is not carried into these options.
            Case 1, 2
				cboMYear(Index).Enabled = True
				cboMMonth(Index).Enabled = True
				cboMDay(Index).Enabled = True
				lblMYearMonthDay(Index).Enabled = True
				cboMYear(Index).Visible = True
                cboMMonth(Index).Visible = True
                cboMDay(Index).Visible = True
				lblMYearMonthDay(Index).Visible = True
				lblMDateFrom(Index).Visible = False
				lblMDateTo(Index).Visible = False
				lblMDateFrom(Index).Text = ""
				lblMDateTo(Index).Text = ""
			' Option 3 is the range option. The date parts are reset and hidden, and the From/To
			' labels take their place.
			Case 3
                cboMDay(Index).SelectedIndex = 0
                cboMMonth(Index).SelectedIndex = 0
                cboMYear(Index).SelectedIndex = 0
				cboMYear(Index).Enabled = False
				cboMMonth(Index).Enabled = False
				cboMDay(Index).Enabled = False
				lblMYearMonthDay(Index).Enabled = False
				cboMYear(Index).Visible = False
                cboMMonth(Index).Visible = False
                cboMDay(Index).Visible = False
				lblMYearMonthDay(Index).Visible = False
				lblMDateFrom(Index).Visible = True
                lblMDateTo(Index).Visible = True
                ' The labels themselves are the store for this range, and no field holds it. Their
                ' current text goes into SetMinMaxValue, and whatever comes back is written back
                ' to them.
                If Not mbLoading Then
                    Dim sLabDateFrom As String = lblMDateFrom.Item(Index).Text.ToString
                    Dim sLabDateTo As String = lblMDateTo.Item(Index).Text.ToString
                    SetMinMaxValue(cboMBeforeAfter(Index), ValueDataType.MinMaxDate, sLabDateFrom, sLabDateTo, False, 0, 0, 0, CType(1, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, True)
                    lblMDateFrom.Item(Index).Text = sLabDateFrom
                    lblMDateTo.Item(Index).Text = sLabDateTo
                    ' If no range came back, the row returns to option 0. That selection change
                    ' raises this handler again, and Case 0 then hides the labels and disables the
                    ' date parts.
                    If sLabDateFrom = "" And sLabDateTo = "" And mbLoading = False Then
                        cboMBeforeAfter(Index).SelectedIndex = 0
                    End If
                End If
        End Select

        ' Only row 0 has chkMHaveNotHad logic. The box is enabled only for option 2, and it is
        ' unchecked for options 0 and 1 (and for no selection, -1). With option 3 it is disabled
        ' but keeps its current state.
        If Index = 0 Then
            chkMHaveNotHad(Index).Enabled = cboMBeforeAfter(Index).SelectedIndex = 2
            If cboMBeforeAfter(Index).SelectedIndex < 2 Then
                chkMHaveNotHad(Index).CheckState = CheckState.Unchecked
            End If
        End If
    End Sub
	''' <summary>
	''' Shared handler for the cboMFilter control array. Rows 0–5 have plain text values, rows 6–8
	''' are date rows that support a range on option 7, and row 9 is the lot number.
	''' </summary>
	Private Sub cboMFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMFilter.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Dim index As Short = cboMFilter.GetIndex(eventSender)
        ' Only rows 0 through 5 have a txtMFilter entry cleared here. The date rows clear their
        ' own controls further down, and row 9 is handled next.
        If cboMFilter(index).SelectedIndex = 0 And index <= 5 Then
            txtMFilter.Item(index).Text = String.Empty
        End If

        If cboMFilter(index).SelectedIndex = 0 Then
            Select Case index
                Case 9 : txtMLotNumber.Text = String.Empty
            End Select
        End If

        Select Case index
            Case 6
                ' For a date row, option 7 calls SetMinMaxValue with the row's stored From/To
                ' strings and its year/month/day fields. The strings are then shown in the labels.
                ' If both are empty, the row falls back to option 0, which re-enters this handler
                ' through the else branch.
                If cboMFilter(6).SelectedIndex = 7 And mbLoading = False Then
                    SetMinMaxValue(cboMFilter(6), ValueDataType.MinMaxDate, msMStartDateFrom, msMStartDateTo, False, miMStartDateYear, miMStartDateMonth, miMStartDateDay, CType(0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)
                    lblMStartDateFrom.Text = msMStartDateFrom
                    lblMStartDateTo.Text = msMStartDateTo
                    If msMStartDateFrom = "" And msMStartDateTo = "" And mbLoading = False Then
                        cboMFilter(6).SelectedIndex = 0
                    End If
                Else
                    msMStartDateFrom = String.Empty
                    msMStartDateTo = String.Empty
                End If
                ' These visibility lines run for every option. The date text box shows unless
                ' option 7 is chosen, and the label pair shows only when it is. Because of this,
                ' falling back to 0 above also swaps the controls back.
                txtMStartDate.Visible = cboMFilter(6).SelectedIndex <> 7
                lblMStartDateFrom.Visible = cboMFilter(6).SelectedIndex = 7
                lblMStartDateTo.Visible = cboMFilter(6).SelectedIndex = 7
                ' Option 0 also empties the date text box through CtlText rather than Text.
                If cboMFilter(6).SelectedIndex = 0 Then
                    txtMStartDate.CtlText = String.Empty
                End If
            Case 7
                If cboMFilter(7).SelectedIndex = 7 And mbLoading = False Then
                    SetMinMaxValue(cboMFilter(7), ValueDataType.MinMaxDate, msMStopDateFrom, msMStopDateTo, False, miMStopDateYear, miMStopDateMonth, miMStopDateDay, CType(0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)
                    lblMStopDateFrom.Text = msMStopDateFrom
                    lblMStopDateTo.Text = msMStopDateTo
                    If msMStopDateFrom = "" And msMStopDateTo = "" And mbLoading = False Then
                        cboMFilter(7).SelectedIndex = 0
                    End If
                Else
                    ' Leaving option 7 drops the stored range, so the next SetMinMaxValue call for
                    ' this row gets empty strings. Row 6 drops its stored start range in the
                    ' same way.
                    msMStopDateFrom = String.Empty
                    msMStopDateTo = String.Empty
                End If
                ' Same swap as row 6: the stop date text box and its From/To labels are never
                ' visible together.
                txtMStopDate.Visible = cboMFilter(7).SelectedIndex <> 7
                lblMStopDateFrom.Visible = cboMFilter(7).SelectedIndex = 7
                lblMStopDateTo.Visible = cboMFilter(7).SelectedIndex = 7
                If cboMFilter(7).SelectedIndex = 0 Then
                    txtMStopDate.CtlText = String.Empty
                End If
            Case 8
                ' Row 8 repeats the row 6 pattern for the last refill date, using its own stored
                ' strings and year/month/day fields.
                If cboMFilter(8).SelectedIndex = 7 And mbLoading = False Then
                    SetMinMaxValue(cboMFilter(8), ValueDataType.MinMaxDate, msMRefilDateFrom, msMRefilDateTo, False, miMRefilDateYear, miMRefilDateMonth, miMRefilDateDay, CType(0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)
                    lblMRefilDateFrom.Text = msMRefilDateFrom
                    lblMRefilDateTo.Text = msMRefilDateTo
                    If msMRefilDateFrom = "" And msMRefilDateTo = "" And mbLoading = False Then
                        cboMFilter(8).SelectedIndex = 0
                    End If
                Else
                    msMRefilDateFrom = String.Empty
                    msMRefilDateTo = String.Empty
                End If
                txtMLastRefilDate.Visible = cboMFilter(8).SelectedIndex <> 7
                lblMRefilDateFrom.Visible = cboMFilter(8).SelectedIndex = 7
                lblMRefilDateTo.Visible = cboMFilter(8).SelectedIndex = 7
                If cboMFilter(8).SelectedIndex = 0 Then
                    txtMLastRefilDate.CtlText = String.Empty
                End If
            Case Else
        End Select


    End Sub
    ''' <summary>
    ''' Resets one cboMFilter row to option 0 and empties its value controls. The combo is changed
    ''' first, so cboMFilter_SelectedIndexChanged may already have run for that row before the
    ''' clearing below.
    ''' </summary>
    Private Sub ClearMedFilter(ControlIndex As Short)
        Dim ctlindex As Short = ControlIndex
        cboMFilter(ctlindex).SelectedIndex = 0
        ' Rows 6 to 8 are skipped here because their values live in the date text boxes and range
        ' labels handled in the Select Case.
        If ctlindex < 6 OrElse ctlindex > 8 Then
            txtMFilter(ctlindex).Text = String.Empty
        End If
        ' The lot number box is emptied for every row, not just row 9. Clearing any one M filter
        ' row therefore also wipes the lot number.
        txtMLotNumber.Text = String.Empty

		Select Case ctlindex
			Case 6
                ' The labels take whatever the stored strings hold at this point, and only then
                ' are the strings emptied. If the handler above has already run for this row, both
                ' labels end up empty.
                lblMStartDateFrom.Text = msMStartDateFrom
                lblMStartDateTo.Text = msMStartDateTo
                msMStartDateFrom = String.Empty
                msMStartDateTo = String.Empty
                ' The combo is now 0, so the date text box shows and the range labels are hidden.
                txtMStartDate.Visible = cboMFilter(6).SelectedIndex <> 7
                lblMStartDateFrom.Visible = cboMFilter(6).SelectedIndex = 7
                lblMStartDateTo.Visible = cboMFilter(6).SelectedIndex = 7
                txtMStartDate.CtlText = String.Empty

            ' Same reset for the stop date row: the labels are copied from the stored strings
            ' before the strings are emptied.
            Case 7
                lblMStopDateFrom.Text = msMStopDateFrom
                lblMStopDateTo.Text = msMStopDateTo
                msMStopDateFrom = String.Empty
                msMStopDateTo = String.Empty
                txtMStopDate.Visible = cboMFilter(7).SelectedIndex <> 7
                lblMStopDateFrom.Visible = cboMFilter(7).SelectedIndex = 7
                lblMStopDateTo.Visible = cboMFilter(7).SelectedIndex = 7
                txtMStopDate.CtlText = String.Empty

            ' Same reset for the last refill date row.
            Case 8
                lblMRefilDateFrom.Text = msMRefilDateFrom
                lblMRefilDateTo.Text = msMRefilDateTo
                msMRefilDateFrom = String.Empty
                msMRefilDateTo = String.Empty
                txtMLastRefilDate.Visible = cboMFilter(8).SelectedIndex <> 7
                lblMRefilDateFrom.Visible = cboMFilter(8).SelectedIndex = 7
                lblMRefilDateTo.Visible = cboMFilter(8).SelectedIndex = 7
                txtMLastRefilDate.CtlText = String.Empty

        End Select
	End Sub
	''' <summary>
	''' Handles the cboPBeforeAfter control array in the same way as
	''' cboMBeforeAfter_SelectedIndexChanged. Here the range for option 3 is kept in the
	''' lblPSrvceDate From/To labels.
	''' </summary>
	Private Sub cboPBeforeAfter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPBeforeAfter.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Dim Index As Short = cboPBeforeAfter.GetIndex(eventSender)
		Dim index_cast As Short = cboPBeforeAfter(Index).SelectedIndex
		Select Case index_cast
			' Option 0 resets and disables the date parts but leaves them visible, and hides and
			' empties the range labels.
			Case 0
                cboPDay(Index).SelectedIndex = 0
                cboPMonth(Index).SelectedIndex = 0
                cboPYear(Index).SelectedIndex = 0
				cboPYear(Index).Enabled = False
				cboPMonth(Index).Enabled = False
				cboPDay(Index).Enabled = False
				lblPYearMonthDay(Index).Enabled = False
				cboPYear(Index).Visible = True
                cboPMonth(Index).Visible = True
                cboPDay(Index).Visible = True
				lblPYearMonthDay(Index).Visible = True
				lblPSrvceDateFrom(Index).Visible = False
				lblPSrvceDateTo(Index).Visible = False
                lblPSrvceDateFrom.Item(Index).Text = ""
                lblPSrvceDateTo.Item(Index).Text = ""

            ' Options 1 and 2 enable the date parts and discard any range left over from option 3.
            Case 1, 2
				cboPYear(Index).Enabled = True
				cboPMonth(Index).Enabled = True
				cboPDay(Index).Enabled = True
				lblPYearMonthDay(Index).Enabled = True
				cboPYear(Index).Visible = True
                cboPMonth(Index).Visible = True
                cboPDay(Index).Visible = True
				lblPYearMonthDay(Index).Visible = True
				lblPSrvceDateFrom(Index).Visible = False
				lblPSrvceDateTo(Index).Visible = False
				lblPSrvceDateFrom(Index).Text = ""
				lblPSrvceDateTo(Index).Text = ""
			' Option 3 hides the date parts and shows the From/To labels. Their text is the input
			' to SetMinMaxValue, and the result is written back to them.
			Case 3
                cboPDay(Index).SelectedIndex = 0
                cboPMonth(Index).SelectedIndex = 0
                cboPYear(Index).SelectedIndex = 0
				cboPYear(Index).Enabled = False
				cboPMonth(Index).Enabled = False
				cboPDay(Index).Enabled = False
				lblPYearMonthDay(Index).Enabled = False
				cboPYear(Index).Visible = False
                cboPMonth(Index).Visible = False
                cboPDay(Index).Visible = False
				lblPYearMonthDay(Index).Visible = False
				lblPSrvceDateFrom(Index).Visible = True
                lblPSrvceDateTo(Index).Visible = True

                If Not mbLoading Then
                    Dim sLabDateFrom As String = lblPSrvceDateFrom.Item(Index).Text.ToString
                    Dim sLabDateTo As String = lblPSrvceDateTo.Item(Index).Text.ToString
                    SetMinMaxValue(cboPBeforeAfter(Index), ValueDataType.MinMaxDate, sLabDateFrom, sLabDateTo, False, 0, 0, 0, CType(1, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, True)
                    lblPSrvceDateFrom.Item(Index).Text = sLabDateFrom
                    lblPSrvceDateTo.Item(Index).Text = sLabDateTo
                    ' An empty result sets the row back to option 0, which raises this handler
                    ' again for Case 0.
                    If sLabDateFrom = "" And sLabDateTo = "" And mbLoading = False Then
                        cboPBeforeAfter(Index).SelectedIndex = 0
                    End If
                End If
        End Select
        ' Only row 0 has a chkPHaveNotHad box. It is enabled only for option 2, and unchecked for
        ' options below 2.
        If Index = 0 Then
            chkPHaveNotHad(Index).Enabled = cboPBeforeAfter(Index).SelectedIndex = 2
            If cboPBeforeAfter(Index).SelectedIndex < 2 Then
                chkPHaveNotHad(Index).CheckState = CheckState.Unchecked
            End If
        End If
	End Sub
	''' <summary>
	''' Shared handler for the cboPFilter control array. Rows 0, 3, 4 and 5 map to their own text
	''' boxes, which are cleared on option 0. Rows 1 and 2 are date rows with an option 7 range.
	''' </summary>
	Private Sub cboPFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPFilter.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Dim Index As Short = cboPFilter.GetIndex(eventSender)
		Select Case Index
			Case 0 'txtPServiceDescription
                If cboPFilter(0).SelectedIndex = 0 Then
                    txtPServiceDescription.Text = String.Empty
                End If
			Case 1
                ' For the service date row, option 7 runs SetMinMaxValue with the stored strings
                ' and year/month/day fields, then shows the result in the labels. Any other option
                ' drops the stored range.
                If cboPFilter(1).SelectedIndex = 7 And mbLoading = False Then
                    SetMinMaxValue(cboPFilter(1), ValueDataType.MinMaxDate, msPServiceDateFrom, msPServiceDateTo, False, miPServiceDateYear, miPServiceDateMonth, miPServiceDateDay, CType(0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)
                    lblPServiceDateFrom.Text = msPServiceDateFrom
                    lblPServiceDateTo.Text = msPServiceDateTo
                    If msPServiceDateFrom = "" And msPServiceDateTo = "" And mbLoading = False Then
                        cboPFilter(1).SelectedIndex = 0
                    End If
                Else
                    msPServiceDateFrom = String.Empty
                    msPServiceDateTo = String.Empty
                End If

                ' The service date text box and its range labels swap visibility on every change,
                ' based on whether option 7 is selected.
                txtPServiceDate.Visible = cboPFilter(1).SelectedIndex <> 7
                lblPServiceDateFrom.Visible = cboPFilter(1).SelectedIndex = 7
                lblPServiceDateTo.Visible = cboPFilter(1).SelectedIndex = 7
                If cboPFilter(1).SelectedIndex = 0 Then
                    txtPServiceDate.CtlText = String.Empty
                End If

            Case 2
                ' The date resolved row follows the same rule as row 1, using its own stored
                ' strings and labels.
                If cboPFilter(2).SelectedIndex = 7 And mbLoading = False Then
                    SetMinMaxValue(cboPFilter(2), ValueDataType.MinMaxDate, msPDateResolvedFrom, msPDateResolvedTo, False, miPDateResolvedYear, miPDateResolvedMonth, miPDateResolvedDay, CType(0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)
                    lblPDateResolvedFrom.Text = msPDateResolvedFrom
                    lblPDateResolvedTo.Text = msPDateResolvedTo
                    If msPDateResolvedFrom = "" And msPDateResolvedTo = "" And mbLoading = False Then
                        cboPFilter(2).SelectedIndex = 0
                    End If
                Else
                    msPDateResolvedFrom = String.Empty
                    msPDateResolvedTo = String.Empty
                End If
                ' Visibility is recomputed after the possible fallback to option 0, so an empty
                ' range leaves the text box showing.
                txtPDateResolved.Visible = cboPFilter(2).SelectedIndex <> 7
                lblPDateResolvedFrom.Visible = cboPFilter(2).SelectedIndex = 7
                lblPDateResolvedTo.Visible = cboPFilter(2).SelectedIndex = 7
                If cboPFilter(2).SelectedIndex = 0 Then
                    txtPDateResolved.CtlText = String.Empty
                End If
            Case 3 'txtPServicePlace
                If cboPFilter(3).SelectedIndex = 0 Then
                    txtPServicePlace.Text = String.Empty
                End If
            Case 4 'txtPServiceNote
                If cboPFilter(4).SelectedIndex = 0 Then
                    txtPServiceNote.Text = String.Empty
                End If
            Case 5 'txtPAmount
                If cboPFilter(5).SelectedIndex = 0 Then
                    txtPAmount.Text = String.Empty
                End If

            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' Rows 1 and 2 are the only ones with more to reset. Their labels are copied from the stored
    ''' strings before those are emptied, and their visibility is then recomputed for option 0.
    ''' </summary>
    Private Sub ClearProcedureFilter(ControlIndex As Short)
        ' Each row resets its combo in cboPFilter to option 0, and its value is emptied.
        Dim ctlindex As Short = ControlIndex
		Select Case ctlindex
			Case 0 'txtPServiceDescription
				cboPFilter(0).SelectedIndex = 0
                txtPServiceDescription.Text = String.Empty
			Case 1
                ' The combo is set to 0 before the labels and strings are touched, so
                ' cboPFilter_SelectedIndexChanged may already have emptied the stored range.
                cboPFilter(1).SelectedIndex = 0
                lblPServiceDateFrom.Text = msPServiceDateFrom
                lblPServiceDateTo.Text = msPServiceDateTo
                msPServiceDateFrom = String.Empty
                msPServiceDateTo = String.Empty
                ' With the combo at 0, this shows the date text box and hides both range labels.
                txtPServiceDate.Visible = cboPFilter(1).SelectedIndex <> 7
                lblPServiceDateFrom.Visible = cboPFilter(1).SelectedIndex = 7
                lblPServiceDateTo.Visible = cboPFilter(1).SelectedIndex = 7
                txtPServiceDate.CtlText = String.Empty
            Case 2
                cboPFilter(2).SelectedIndex = 0
                lblPDateResolvedFrom.Text = msPDateResolvedFrom
                lblPDateResolvedTo.Text = msPDateResolvedTo
                msPDateResolvedFrom = String.Empty
                msPDateResolvedTo = String.Empty
                txtPDateResolved.Visible = cboPFilter(2).SelectedIndex <> 7
                lblPDateResolvedFrom.Visible = cboPFilter(2).SelectedIndex = 7
                lblPDateResolvedTo.Visible = cboPFilter(2).SelectedIndex = 7
                txtPDateResolved.CtlText = String.Empty

			Case 3 'txtPServicePlace
                cboPFilter(3).SelectedIndex = 0
                txtPServicePlace.Text = String.Empty
            Case 4 'txtPServiceNote
                cboPFilter(4).SelectedIndex = 0
                txtPServiceNote.Text = String.Empty
            Case 5 'txtPAmount
                cboPFilter(5).SelectedIndex = 0
                txtPAmount.Text = String.Empty

        End Select
    End Sub
    ''' <summary>
    ''' Handles the cboPrFilter control array, and only row 0 has any logic. Unlike the other date
    ''' rows, it reloads its stored range from the labels before each call.
    ''' </summary>
    Private Sub cboPrFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPrFilter.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Dim Index As Short = cboPrFilter.GetIndex(eventSender)
        Select Case Index
            Case 0
                ' Copying the label text into the stored strings first means the range currently
                ' on screen is what goes into SetMinMaxValue. The else branch emptied the strings
                ' when the row last left option 7.
                If cboPrFilter(0).SelectedIndex = 7 And mbLoading = False Then
                    msPrEncTimestampFrom = lblPrEncDateFrom.Text
                    msPrEncTimestampTo = lblPrEncDateTo.Text
                    ' This is the only call here that passes True as the fifth argument to
                    ' SetMinMaxValue. Its result goes back into the same two strings.
                    SetMinMaxValue(cboPrFilter(0), ValueDataType.MinMaxDate, msPrEncTimestampFrom, msPrEncTimestampTo, True, miPrEncTimestampYear, miPrEncTimestampMonth, miPrEncTimestampDay, CType(0, GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.DateType), 0, 0, False, False)

                    lblPrEncDateFrom.Text = msPrEncTimestampFrom
                    lblPrEncDateTo.Text = msPrEncTimestampTo
                    ' There is no mbLoading test here, but the outer condition already requires
                    ' mbLoading to be False. An empty result sends the row back to option 0.
                    If msPrEncTimestampFrom = "" And msPrEncTimestampTo = "" Then
                        cboPrFilter(0).SelectedIndex = 0
                    End If
                Else
                    msPrEncTimestampFrom = ""
                    msPrEncTimestampTo = ""
                End If

                ' The timestamp text box shows for every option except 7, and the From/To labels
                ' show only for 7.
                txtPrEnc_timestamp.Visible = cboPrFilter(0).SelectedIndex <> 7
                lblPrEncDateFrom.Visible = cboPrFilter(0).SelectedIndex = 7
                lblPrEncDateTo.Visible = cboPrFilter(0).SelectedIndex = 7
                If cboPrFilter(0).SelectedIndex = 0 Then
                    txtPrEnc_timestamp.CtlText = String.Empty
                End If

        End Select
    End Sub
End Class
