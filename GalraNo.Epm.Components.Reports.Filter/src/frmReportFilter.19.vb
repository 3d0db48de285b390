' Helpers for the report filter form that read values from its control arrays and turn them into
' strings or stored settings. Custom-field values become formatted text, range and single-date
' filters become quoted SQL date literals, and the chosen date type is written back into
' macFilterFields. The date helpers take a row index for the controls and a field index into
' macFilterFields, where they read FormatString, DataType, SQLInfo and CaptionInfo. An unfilled
' date mask comes back as "0", and an unset custom comparison comes back as Nothing.
#Region " Imports "

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI


#End Region

Partial Friend Class frmReportFilter
	Inherits NGEPMBaseForm

#Region " Members "

#End Region

#Region " Methods "

	''' <summary>
	''' Checks whether a control-array element exists by reading its Left property. If the element
	''' is absent, error 5 or 91 lands in ErrHandler and is not reported, so the function returns
	''' its default False. An unknown sType also returns False.
	''' </summary>
	Private Function MMIsTextBoxControlLoaded(ByRef sType As String, ByRef iIndex As Short) As Boolean
		On Error GoTo ErrHandler
		Dim llWidth As Integer

		Select Case sType
			Case "DATE"
				llWidth = txtCustomDateTo(iIndex).Left
			Case "DATETIME"
				llWidth = txtCustomDateTimeTo(iIndex).Left
			Case "NUMERIC"
				llWidth = txtCustomIntTo(iIndex).Left
			Case "CHAR"
				llWidth = txtCustomCharTo(iIndex).Left
			Case "MONEY"
				llWidth = txtCustomMoneyTo(iIndex).Left
			Case "DECIMAL"
				llWidth = txtCustomDecimalTo(iIndex).Left
			Case Else
				Exit Function
		End Select
		Return True

ErrHandler:
		' Errors other than a missing element are reported, and the function still returns False.
		If (Err.Number <> 5) And (Err.Number <> 91) Then
			Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMIsTextBoxControlLoaded")
		End If
	End Function

	Private Function MMGetCustomFilterFieldData(ByRef cText As Object, ByRef iNumFields As Short, ByRef yType As Byte) As String
		Dim lsValue As String = Nothing

		' With no comparison chosen, or a chosen value of Nothing or 0, the result is Nothing, so
		' the field adds no filter.
		If cboCustomFilterExp(iNumFields).ListIndex < 0 Then Exit Function

		Dim lsCustomComparison As String = CStr(mcMisc.MMGetCurrentComboValue(cboCustomFilterExp(iNumFields), 1, cboCustomFilterExp(iNumFields).ListIndex))

		If lsCustomComparison = Nothing Or lsCustomComparison = 0 Then Exit Function

		Select Case yType
			Case 2 'Date
				lsValue = mcODBC.DBFormat(CStr(cText.CtlText), TransTypeFormat.DC_DATE, False)
				' mm/dd/ccyy is stored as ccyymmdd (the designer compares and the restore reads that form);
				' an unfilled mask gives eight underscores, so it counts as no value.
				If lsValue = "________" Then lsValue = Nothing
			' Uses the same DC_DATE formatting and empty-mask check as case 2.
			Case 9 'Date-Time
				lsValue = mcODBC.DBFormat(CStr(cText.CtlText), Odbc.TransTypeFormat.DC_DATE, False)
				If lsValue = "________" Then lsValue = Nothing
			' For numeric, money and decimal, an empty RawData becomes "0" rather than Nothing.
			' Any yType not listed returns Nothing.
			Case 3 'Numeric
				If cText.RawData = Nothing Then
					lsValue = "0"
				Else
					lsValue = CStr(cText.RawData)
				End If
			Case 6 'Text Box
				lsValue = Trim(cText.Text)
			Case 5 'Money
				If cText.RawData = Nothing Then
					lsValue = "0"
				Else
					lsValue = CStr(cText.RawData)
				End If
			Case 7 'Decimal
				If cText.RawData = Nothing Then
					lsValue = "0"
				Else
					lsValue = CStr(cText.RawData)
				End If
			Case 4
				lsValue = Trim(CStr(cText.Text))
		End Select

		Return lsValue
	End Function

	Private Function MMGetFilterDateData(ByRef iIndex As Short, ByRef iField As Short) As String
		Dim lsFormat As String
		Dim lsRetValue As String

		lsFormat = macFilterFields(iField).FormatString

		' "Between" is tested before "<=", case-insensitively, so SQLInfo holding both gives the
		' range form "'S' and 'E'". "<=" alone gives only 'E', and anything else gives only 'S'.
		' Non-DATETIME fields always get the range form.
		If macFilterFields(iField).DataType = 18 Then 'DATETIME
			If InStr(1, macFilterFields(iField).SQLInfo, "Between", CompareMethod.Text) > 0 Then
				lsRetValue = "'" & VB6.Format(txtFilterStartDate(iIndex).CtlText, lsFormat) & "' and '" & VB6.Format(txtFilterEndDate(iIndex).CtlText, lsFormat) & "'"
			ElseIf InStr(1, macFilterFields(iField).SQLInfo, "<=", CompareMethod.Text) > 0 Then
				lsRetValue = "'" & VB6.Format(txtFilterEndDate(iIndex).CtlText, lsFormat) & "'"
			Else
				lsRetValue = "'" & VB6.Format(txtFilterStartDate(iIndex).CtlText, lsFormat) & "'"
			End If
		Else
			lsRetValue = "'" & VB6.Format(txtFilterStartDate(iIndex).CtlText, lsFormat) & "' and '" & VB6.Format(txtFilterEndDate(iIndex).CtlText, lsFormat) & "'"
		End If

		' An unfilled mask anywhere in the result turns it into "0", but only while the start box
		' is enabled.
		If InStr(lsRetValue, "__/__/____") > 0 And txtFilterStartDate(iIndex).Enabled Then lsRetValue = "0"

		Return lsRetValue
	End Function

	Private Function MMGetFilterSingleDateData(ByRef iIndex As Short, ByRef iField As Short) As String
		Dim lsFormat As String
		Dim lsRetValue As String

		lsFormat = macFilterFields(iField).FormatString
		' An aging-date field that MMGetFilterInclude excludes uses today's date from the database
		' as 'YYYYMMDD' and ignores the text box.
		If macFilterFields(iField).AgingDate And Not MMGetFilterInclude(iField) Then
			lsRetValue = "'" & mcODBC.DBGetDateTime("YYYYMMDD") & "'"
		Else
			lsRetValue = "'" & VB6.Format(txtSingleDate(iIndex).CtlText, lsFormat) & "'"
		End If
		If InStr(lsRetValue, "__/__/____") > 0 And txtSingleDate(iIndex).Enabled Then lsRetValue = "0"

		Return lsRetValue
	End Function

	''' <summary>
	''' Stores the DateType chosen for a field. The value comes from the combo on the row whose
	''' label matches the field caption. Fields without SQLInfo and data types other than 1, 18 and
	''' 9 are left unchanged.
	''' </summary>
	Private Sub MMUpdateFilterDateType(ByRef iField As Short)
		On Error GoTo ErrHandler

		If macFilterFields(iField).SQLInfo = Nothing Then Exit Sub 'Make sure a filter has been setup.

		Dim iIndex As Short
		Dim yDataType As Short = macFilterFields(iField).DataType
		Select Case yDataType
			Case 1, 18 'DATE, DATETIME

				For iIndex = 0 To miFields - 1
					If lblFilterField(iIndex).Text = macFilterFields(iField).CaptionInfo Then
						macFilterFields(iField).DateType = CByte(mcMisc.MMGetCurrentComboValue(cboFilterDate(iIndex), 1, cboFilterDate(iIndex).ListIndex))
						Exit Sub
					End If
				Next
				' If no row label matches, the value falls back to the single-date combo at iField
				' - 1. iField must therefore be at least 1, or the error is reported through
				' ErrHandler.
				macFilterFields(iField).DateType = mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iField - 1), 1, cboFilterSingleDate(iField - 1).ListIndex)

			Case 9 'TIME

				' Type 9 uses the single-date combo even for a matched row, unlike types 1 and 18.
				For iIndex = 0 To miFields - 1
					If lblFilterField(iIndex).Text = macFilterFields(iField).CaptionInfo Then
						macFilterFields(iField).DateType = CByte(mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iIndex), 1, cboFilterSingleDate(iIndex).ListIndex))
						Exit Sub
					End If
				Next
				macFilterFields(iField).DateType = mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iField - 1), 1, cboFilterSingleDate(iField - 1).ListIndex)

			Case Else 'We Should never be here
		End Select
		Exit Sub


ErrHandler:
		Call mcMisc.MMErrorMsg(Err, TypeName(Me), "MMUpdateFilterDateType")
	End Sub

#End Region

End Class
