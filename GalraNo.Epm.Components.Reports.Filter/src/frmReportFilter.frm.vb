Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	
	'This constant will be used as the last line of defense between an unknown custom filter type reaching a look-up table where it will fail, such as mMMRestoreCustomFilter.
	'It is hoped that these conditions will be missed in testing... prior to customer delivery.
	Private Const mmMsgCustomFilterError As String = "Internal error - invalid custom filter type passed to Filter Dialog!"
	
	'Holds the column count for the report being filtered
	'Holds the report column properties for the report being filtered
	'Holds the report properties for the report being filtered
	
	''' <summary>
	''' Copies each column's filter input from the dialog onto macColumns(n).FilterData and appends
	''' active filters to msReportFilters. The return value is always Nothing.
	''' </summary>
	Private Function MMUpdateCustomFilterFields() As Object
		Dim lColumn As Short
		Dim lCharCount As Short
		Dim lDateCount As Short
		Dim lDateTimeCount As Short
		Dim lIntCount As Short
		Dim lMoneyCount As Short
		Dim lDecimalCount As Short
		' lCount is a shared position across every filtered column of any type and indexes
		' cboCustomFilterExp. The per-type counters index only their own control array.
		Dim lCount As Short
		Dim lBoolCount As Short
		Dim lFieldA As String
		Dim lFieldB As String = String.Empty
		
		'Clear objects used by this function
		MMUpdateCustomFilterFields = Nothing
		
		lCharCount = 0
		lDateCount = 0
		lDateTimeCount = 0
				
		lIntCount = 0
		lMoneyCount = 0
		lCount = 0
		lBoolCount = 0
		lDecimalCount = 0
		
		'Loop thru columns
		For lColumn = 1 To miColumns Step 1
			'Check the column type
			'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Select Case macColumns(lColumn).FilterType
				' No control or combo exists for this type, so lCount is not advanced. Adding one
				' here would shift every later combo index.
				Case 1 'Significant Event Filter field has no attributes
					
				Case 2 'Date field
					' A column counts only if a control exists for it. With columns of types 2, 6,
					' 2, the dates read txtCustomDate(0) and txtCustomDate(1) with combos 0 and 2,
					' and the char column reads txtCustomChar(0) with combo 1.
					If txtCustomDate.Count > lDateCount Then
						lDateCount = lDateCount + 1
						lCount = lCount + 1
						' The third argument is the filter type code of this case, and lCount - 1
						' is the combo position.
						lFieldA = MMGetCustomFilterFieldData(txtCustomDate(lDateCount - 1), lCount - 1, 2)
						' The "To" control is read only if it is loaded, enabled and visible.
						' Otherwise lFieldB stays empty and the column is stored as a single
						' value.
						If MMIsTextBoxControlLoaded("DATE", lDateCount - 1) = True Then
							If txtCustomDateTo(lDateCount - 1).Enabled And txtCustomDateTo(lDateCount - 1).Visible Then
								lFieldB = MMGetCustomFilterFieldData(txtCustomDateTo(lDateCount - 1), lCount - 1, 2)
							End If
						End If
						
						
						' MMUpdateCustomFilterExp receives the same lCount - 1 position used for
						' the combo in the summary below. It must be kept in step with that
						' position.
						Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
						' A range is stored as "from,to", for example "10,20". A single value is
						' stored as it is.
						If Len(lFieldB) > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA & "," & lFieldB
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA
						End If
						
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
							msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
						End If
					End If
					
				Case 3 'Integer Numeric Field
					' The same pattern as the date case is used here, with the "NUMERIC" key for
					' the loaded check.
					If txtCustomInt.Count > lIntCount Then
						lIntCount = lIntCount + 1
						lCount = lCount + 1
						lFieldA = MMGetCustomFilterFieldData(txtCustomInt(lIntCount - 1), lCount - 1, 3)
						If MMIsTextBoxControlLoaded("NUMERIC", lIntCount - 1) = True Then
							If txtCustomIntTo(lIntCount - 1).Enabled = True And txtCustomIntTo(lIntCount - 1).Visible = True Then
								lFieldB = MMGetCustomFilterFieldData(txtCustomIntTo(lIntCount - 1), lCount - 1, 3)
							End If
						End If
						
						Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
						If Len(lFieldB) > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA & "," & lFieldB
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA
						End If
						
						
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
							msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
						End If
					End If
					
				Case 5 'Money Numeric field
					' The same pattern as the date case is used here, with the "MONEY" key for the
					' loaded check.
					If txtCustomMoney.Count > lMoneyCount Then
						lMoneyCount = lMoneyCount + 1
						lCount = lCount + 1
						lFieldA = MMGetCustomFilterFieldData(txtCustomMoney(lMoneyCount - 1), lCount - 1, 5)
						If MMIsTextBoxControlLoaded("MONEY", lMoneyCount - 1) = True Then
							If txtCustomMoneyTo(lMoneyCount - 1).Enabled = True And txtCustomMoneyTo(lMoneyCount - 1).Visible = True Then
								lFieldB = MMGetCustomFilterFieldData(txtCustomMoneyTo(lMoneyCount - 1), lCount - 1, 5)
							End If
						End If
						
						Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
						If Len(lFieldB) > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA & "," & lFieldB
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA
						End If
						
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
							msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
						End If
					End If
					
				Case 6 'Char Field
					If txtCustomChar.Count > lCharCount Then
						lCharCount = lCharCount + 1
						lCount = lCount + 1
						lFieldA = MMGetCustomFilterFieldData(txtCustomChar(lCharCount - 1), lCount - 1, 6)
						If MMIsTextBoxControlLoaded("CHAR", lCharCount - 1) = True Then
							If txtCustomCharTo(lCharCount - 1).Enabled = True And txtCustomCharTo(lCharCount - 1).Visible = True Then
								lFieldB = MMGetCustomFilterFieldData(txtCustomCharTo(lCharCount - 1), lCount - 1, 6)
							End If
						End If



                        'TFS#18916 - We need to delete the "Processed" text  associated with Statuses.
                        If mcReportProperties.ReportName = "EHR Manual Charge Processing History" Or mcReportProperties.ReportName = "Ext Manual Charge Processing History" Then
                            ' Applies only to the Status or Sts column of the two named reports.
                            ' It runs after the fields are read and before FilterData is stored,
                            ' so both the stored value and the summary show "Processed" in place
                            ' of "Accepted".
                            If (macColumns(lColumn).ColumnName = "Status" Or macColumns(lColumn).ColumnName = "Sts") AndAlso (lFieldA = "Accepted") Then
                                lFieldA = "Processed"
                            End If
                        End If

                        Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
                        If Len(lFieldB) > 0 Then
                            macColumns(lColumn).FilterData = lFieldA & "," & lFieldB
                        Else
                            macColumns(lColumn).FilterData = lFieldA
                        End If
                        If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
                            msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
                        End If
                    End If
					
				Case 7 'Decimal Numeric field
					' The same pattern as the date case is used here, with the "DECIMAL" key for
					' the loaded check.
					If txtCustomDecimal.Count > lDecimalCount Then
						lDecimalCount = lDecimalCount + 1
						lCount = lCount + 1
						lFieldA = MMGetCustomFilterFieldData(txtCustomDecimal(lDecimalCount - 1), lCount - 1, 7)
						If MMIsTextBoxControlLoaded("DECIMAL", lDecimalCount - 1) = True Then
							If txtCustomDecimalTo(lDecimalCount - 1).Enabled = True And txtCustomDecimalTo(lDecimalCount - 1).Visible = True Then
								lFieldB = MMGetCustomFilterFieldData(txtCustomDecimalTo(lDecimalCount - 1), lCount - 1, 7)
							End If
						End If
						
						Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
						If Len(lFieldB) > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA & "," & lFieldB
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA
						End If
						
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
							msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
						End If
					End If
					
				' A yes/no column has no "To" control, so FilterData is always a single value
				' here.
				Case 4 'Boolean Field
					If txtCustomBool.Count > lBoolCount Then
						lBoolCount = lBoolCount + 1
						lCount = lCount + 1
						lFieldA = MMGetCustomFilterFieldData(txtCustomBool(lBoolCount - 1), lCount - 1, 4)
						
						Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						macColumns(lColumn).FilterData = lFieldA
						
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
							msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
						End If
					End If
					
				Case 9 'Date-Time field
					' The same pattern as the date case is used here, with the "DATETIME" key and
					' its own control arrays.
					If txtCustomDateTime.Count > lDateTimeCount Then
						lDateTimeCount = lDateTimeCount + 1
						lCount = lCount + 1
						lFieldA = MMGetCustomFilterFieldData(txtCustomDateTime(lDateTimeCount - 1), lCount - 1, 9)
						If MMIsTextBoxControlLoaded("DATETIME", lDateTimeCount - 1) = True Then
							If txtCustomDateTimeTo(lDateTimeCount - 1).Enabled And txtCustomDateTimeTo(lDateTimeCount - 1).Visible Then
								lFieldB = MMGetCustomFilterFieldData(txtCustomDateTimeTo(lDateTimeCount - 1), lCount - 1, 9)
							End If
						End If
						
						
						Call MMUpdateCustomFilterExp(lColumn, lCount - 1)
						If Len(lFieldB) > 0 Then
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA & "," & lFieldB
						Else
							'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().FilterData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							macColumns(lColumn).FilterData = lFieldA
						End If
						
						'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnName. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						If cboCustomFilterExp(lCount - 1).CtlText <> vbNullString And cboCustomFilterExp(lCount - 1).CtlText <> "<none>" Then
							msReportFilters = msReportFilters & macColumns(lColumn).ColumnName & MMGetCustomFilterText(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(lCount - 1), 1, cboCustomFilterExp(lCount - 1).ListIndex)) & macColumns(lColumn).FilterData & ", "
						End If
					End If
					
				' An unknown type only shows the warning and the loop goes on. No control or combo
				' is taken, so later columns keep their positions.
				Case Else
					'  - Something bad is going on here
					'  - Internal error - invalid custom filter type passed to Filter Dialog!
					Call mcMisc.ShowMessageBox(mmMsgCustomFilterError, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "")
			End Select
			
			' Both fields must be cleared for every column. Otherwise a "To" value from one column
			' would carry into the next column that has no enabled "To" control and turn its
			' single value into a range.
			lFieldA = String.Empty
			lFieldB = String.Empty
		Next lColumn
	End Function
End Class
