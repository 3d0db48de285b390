' Adds extra filter tabs at runtime, resets and styles the filter input controls, and works out
' whether each report filter field is active from what the user has entered. MMSetupNewFilterTab
' creates the controls for one new tab and puts them on it. MMUpdateFilterInclude reads the date,
' age, name, number, time and contract controls and writes the result to
' macFilterFields(iIndex).IncludeFilter. The colour and text helpers read their colour names from
' mcMisc, so mcMisc must be set before they are called.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm
	
	'Back end variables.
	
	'Database variables.
	
	Private Sub MMAddFilterTab(ByRef iIndex As Short)
	End Sub
	
	''' <summary>
	''' Creates tab iIndex + 5 and the label, list, drill button and two checkboxes at index iIndex,
	''' then puts them on that tab. Tab index = control index + 5, so with iIndex 1 the controls go
	''' on tab 6, which is placed after tab 5. Tab iIndex + 4 must already exist.
	''' </summary>
	Private Sub MMSetupNewFilterTab(ByRef iIndex As Short)
		vseTab.Load((iIndex + 5))
		lblTempTable.Load((iIndex))
		lstTempTable.Load(iIndex)
		' The list is initialised with the shared mcMisc and mcODBC objects just after it is
		' loaded, before it is placed on the tab or shown.
		lstTempTable(iIndex).Init(mcMisc, mcODBC)
		cmdDrill.Load(iIndex)
		chkTempTable.Load((iIndex))
		chkNotExist.Load((iIndex))
		
		' Each new tab sits 100 twips to the right of the one before it. The Left value is turned
		' into twips, increased, then turned back into pixels; at 15 twips per pixel the shift is
		' about 7 pixels.
		vseTab(iIndex + 5).Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(vseTab(iIndex + 5 - 1).Left) + 100)
		lblTempTable(iIndex).Parent = vseTab(iIndex + 5)
		lstTempTable(iIndex).Parent = vseTab(iIndex + 5)
		cmdDrill(iIndex).Parent = vseTab(iIndex + 5)
		chkTempTable(iIndex).Parent = vseTab(iIndex + 5)
		chkNotExist(iIndex).Parent = vseTab(iIndex + 5)
		
		lblTempTable(iIndex).Visible = True
		' Puts the label behind the other controls on the tab so it does not cover them.
		lblTempTable(iIndex).SendToBack()
		lstTempTable(iIndex).Visible = True
		cmdDrill(iIndex).Visible = True
		chkTempTable(iIndex).Visible = True
		chkNotExist(iIndex).Visible = True
		' A new tab starts with both of its options unchecked.
		chkTempTable(iIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
		chkNotExist(iIndex).CheckState = System.Windows.Forms.CheckState.Unchecked
	End Sub
	
	''' <summary>
	''' NUMERIC and MONEY reset to "0", while CHAR and BOOL reset to empty. The match is
	''' case-sensitive, and any other type string leaves the text as it is.
	''' </summary>
	Private Sub MMClearTextBox(ByRef cTextBox As System.Windows.Forms.Control, ByRef sType As String)
		Select Case sType
			Case "NUMERIC"
				cTextBox.Text = CStr(0)
			Case "CHAR"
				cTextBox.Text = vbNullString
			Case "MONEY"
				cTextBox.Text = CStr(0)
			Case "BOOL"
				cTextBox.Text = vbNullString
		End Select
	End Sub
	
	''' <summary>
	''' Only DATE and DATETIME clear the date control; any other type leaves it as it is.
	''' </summary>
	Private Sub MMClearDateTextBox(ByRef cTextBox As MITAREXDateCombo, ByRef sType As String)
		Select Case sType
			Case "DATE", "DATETIME"
				cTextBox.CtlText = vbNullString
		End Select
	End Sub
	
	''' <summary>
	''' Enabling or disabling sets the colours named in mcMisc. When disabling, ComboFindString is
	''' called with "20" before the combo is disabled.
	''' </summary>
	Private Sub MMFormatCombo(ByRef cCombo As System.Windows.Forms.Control, ByRef bEnable As Boolean)
		If bEnable = True Then
			cCombo.Enabled = True
			cCombo.BackColor = System.Drawing.Color.FromName(mcMisc.mmEnabledBackground)
			cCombo.ForeColor = System.Drawing.Color.FromName(mcMisc.mmEnabledText)
		Else
			Call mcMisc.ComboFindString((cCombo), CStr(20), Nothing)
			cCombo.Enabled = False
			cCombo.BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
			cCombo.ForeColor = System.Drawing.Color.FromName(mcMisc.mmDisabledText)
		End If
		' The font is reset in both branches, so a combo is always restyled when its enabled state
		' changes.
		cCombo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
	End Sub
	
	''' <summary>
	''' The parameter is typed as Object, so the properties are resolved at run time. Any object
	''' with Enabled, BackColor and ForeColor works; unlike MMFormatCombo, the font is left as it
	''' is.
	''' </summary>
	Private Sub MMFormatTextBox(ByRef cTextBox As System.Object, ByRef bEnable As Boolean)
		If bEnable = True Then
			cTextBox.Enabled = True
			cTextBox.BackColor = System.Drawing.Color.FromName(mcMisc.mmEnabledBackground)
			cTextBox.ForeColor = System.Drawing.Color.FromName(mcMisc.mmEnabledText)
		Else
			cTextBox.Enabled = False
			cTextBox.BackColor = System.Drawing.Color.FromName(mcMisc.mmDisabledBackground)
			cTextBox.ForeColor = System.Drawing.Color.FromName(mcMisc.mmDisabledText)
		End If
	End Sub
	
	''' <summary>
	''' Each branch first looks for the row whose lblFilterField text equals the field's CaptionInfo
	''' and then returns. For the date types, the row found decides which controls are read. If no
	''' row matches, the date branches read row iIndex - 1 instead. The other branches read controls
	''' that do not depend on the row, so they give the same result whether a row is found or not.
	''' </summary>
	Private Sub MMUpdateFilterInclude(ByRef iIndex As Short)
		Dim iTempIndex As Short
		
		Select Case macFilterFields(iIndex).DataType
			Case FilterDataTypes.mmeDate, FilterDataTypes.mmeDateTime
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						If mbFilterDates = True Then
							' The field is included only when date filtering is on, the combo is
							' not on mmeDateRange, and both the start and end boxes have text. For
							' example, a start date with an empty end gives False.
							If (mcMisc.MMGetCurrentComboValue(cboFilterDate(iTempIndex), 1, cboFilterDate(iTempIndex).ListIndex) = DateComboSelections.mmeDateRange Or txtFilterStartDate(iTempIndex).CtlText = vbNullString) Or (txtFilterEndDate(iTempIndex).CtlText = vbNullString) Then
								macFilterFields(iIndex).IncludeFilter = False
							Else
								macFilterFields(iIndex).IncludeFilter = True
							End If
						Else
							macFilterFields(iIndex).IncludeFilter = False
						End If
						Exit Sub
					End If
				Next iTempIndex
				If mbFilterDates = True Then
					If (mcMisc.MMGetCurrentComboValue(cboFilterDate(iIndex - 1), 1, cboFilterDate(iIndex - 1).ListIndex) = DateComboSelections.mmeDateRange Or txtFilterStartDate(iIndex - 1).CtlText = vbNullString) Or (txtFilterEndDate(iIndex - 1).CtlText = vbNullString) Then
						macFilterFields(iIndex).IncludeFilter = False
					Else
						macFilterFields(iIndex).IncludeFilter = True
					End If
				Else
					macFilterFields(iIndex).IncludeFilter = False
				End If
				
			' Works like the date range case, but with one date box.
			Case FilterDataTypes.mmeSDate
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						If mbFilterSingleDates = True Then
							If (mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iTempIndex), 1, cboFilterSingleDate(iTempIndex).ListIndex) = DateComboSelections.mmeDateRange Or txtSingleDate(iTempIndex).CtlText = vbNullString) Then
								macFilterFields(iIndex).IncludeFilter = False
							Else
								macFilterFields(iIndex).IncludeFilter = True
							End If
						Else
							macFilterFields(iIndex).IncludeFilter = False
						End If
						Exit Sub
					End If
				Next iTempIndex
				If mbFilterSingleDates = True Then
					If (mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iIndex - 1), 1, cboFilterSingleDate(iIndex - 1).ListIndex) = DateComboSelections.mmeDateRange Or txtSingleDate(iIndex - 1).CtlText = vbNullString) Then
						macFilterFields(iIndex).IncludeFilter = False
					Else
						macFilterFields(iIndex).IncludeFilter = True
					End If
				Else
					macFilterFields(iIndex).IncludeFilter = False
				End If
				
			Case FilterDataTypes.mmeNumeric
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						' The default age range, 0 to mmReportMaxAge, leaves the field out. Any
						' other lower bound, or an upper bound different from mmReportMaxAge, puts
						' it in.
						macFilterFields(iIndex).IncludeFilter = IIf((spnAge(0).CtlText <> 0) Or (VB6.Format(spnAge(1).CtlText, "####") <> mcReportFunctions.mmReportMaxAge), True, False)
						Exit Sub
					End If
				Next iTempIndex
				macFilterFields(iIndex).IncludeFilter = IIf((spnAge(0).CtlText <> 0) Or (VB6.Format(spnAge(1).CtlText, "####") <> mcReportFunctions.mmReportMaxAge), True, False)
				
			Case FilterDataTypes.mmeChar
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						' The text is trimmed and upper-cased first, so the default " a " to "z"
						' counts as A to Z and is left out, while "B" to "Z" is included.
						macFilterFields(iIndex).IncludeFilter = IIf((Trim(UCase(txtNameRange.Item(0).Text)) <> "A") Or (Trim(UCase(txtNameRange.Item(1).Text)) <> "Z"), True, False)
						Exit Sub
					End If
				Next iTempIndex
				macFilterFields(iIndex).IncludeFilter = IIf((Trim(UCase(txtNameRange.Item(0).Text)) <> "A") Or (Trim(UCase(txtNameRange.Item(1).Text)) <> "Z"), True, False)
				
			Case FilterDataTypes.mmeBool
				' A caption that contains "Task" (case-sensitive) is skipped. A field with such a
				' caption, or with no matching row, keeps its existing IncludeFilter. Otherwise
				' the field is included only when DefaultData is exactly "'Y'", with the quotes.
				If InStr(1, macFilterFields(iIndex).CaptionInfo, "Task", CompareMethod.Binary) = 0 Then
					For iTempIndex = 0 To miFields - 1 Step 1
						If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
							macFilterFields(iIndex).IncludeFilter = IIf(macFilterFields(iIndex).DefaultData = "'Y'", True, False)
							Exit For
						End If
					Next iTempIndex
				End If
				
			Case FilterDataTypes.mmePeriodLen
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						' The field is included when the trimmed text is not empty and is numeric.
						' "12" gives True; "" or "abc" gives False.
						macFilterFields(iIndex).IncludeFilter = IIf((Trim(txtEncounterDays.Text) <> vbNullString) And (IsNumeric(Trim(txtEncounterDays.Text))), True, False)
						Exit Sub
					End If
				Next iTempIndex
				macFilterFields(iIndex).IncludeFilter = IIf((Trim(txtEncounterDays.Text) <> vbNullString) And (IsNumeric(Trim(txtEncounterDays.Text))), True, False)
				
			Case FilterDataTypes.mmeMoney
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						' This compares text, so "0.00" is not equal to "0" and would include the
						' field. Only "0" in both boxes leaves it out.
						macFilterFields(iIndex).IncludeFilter = IIf((Trim(txtNumber.Item(0).Text) <> "0") Or (Trim(txtNumber.Item(1).Text) <> "0"), True, False)
						Exit Sub
					End If
				Next iTempIndex
				macFilterFields(iIndex).IncludeFilter = IIf((Trim(txtNumber.Item(0).Text) <> "0") Or (Trim(txtNumber.Item(1).Text) <> "0"), True, False)
				
			Case FilterDataTypes.mmeTime
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						' The field is included when either time combo is set to anything other
						' than its first entry.
						macFilterFields(iIndex).IncludeFilter = IIf(cboFromTime.ListIndex <> "0" Or cboToTime.ListIndex <> "0", True, False)
						Exit Sub
					End If
				Next iTempIndex
				macFilterFields(iIndex).IncludeFilter = IIf(cboFromTime.ListIndex <> "0" Or cboToTime.ListIndex <> "0", True, False)
				
			Case FilterDataTypes.mmeContract
				For iTempIndex = 0 To miFields - 1 Step 1
					If lblFilterField(iTempIndex).Text = macFilterFields(iIndex).CaptionInfo Then
						' The field is included when the contract combo's value in column 1 is not
						' empty.
						If mcMisc.MMGetCurrentComboValue((cboContract), 1, cboContract.ListIndex) = vbNullString Then
							macFilterFields(iIndex).IncludeFilter = False
						Else
							macFilterFields(iIndex).IncludeFilter = True
						End If
						Exit Sub
					End If
				Next iTempIndex
				If mcMisc.MMGetCurrentComboValue((cboContract), 1, cboContract.ListIndex) = vbNullString Then
					macFilterFields(iIndex).IncludeFilter = False
				Else
					macFilterFields(iIndex).IncludeFilter = True
				End If
				
		End Select
	End Sub
End Class
