' Lays out one row of the report filter form's custom-filter area: a caption label, an expression
' combo and a value editor matched to the column's data type. Row placement, editor choice and
' preloaded values all come from the column entry in macColumns chosen by iFilterIndex. The row's
' slot in masCustomFilter records which control-array element and which type keyword the row uses.
' The expression combo's Tag carries the type code. For a Between expression, the paired "To"
' editor is shown or created and both bounds are read from the stored comma-separated filter text.
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Misc

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region " Declarations"

#End Region

#Region " Custom Filter MM Interface Routines"
    ''' <summary>
    ''' Fills row iNumFields - 1 for column iFilterIndex. iTypeIndex picks the element of the
    ''' type-specific control array, yType picks which array, and iNextTabOrder is the first of the
    ''' tab positions the row takes.
    ''' </summary>
    Private Sub MMFormatCustomFilter(ByRef iFilterIndex As Short, ByRef iTypeIndex As Short, ByRef iNumFields As Short, ByRef yType As Byte, ByVal iNextTabOrder As Integer)
        ' A runtime error anywhere below jumps to LocalError, which reports it and then leaves
        ' through LocalExit.
        On Error GoTo LocalError

        Dim fakeSingleGoSub As Boolean = True
        ' The value editors sit in one column at 3780 twips, converted to pixels for the current
        ' screen so they line up whatever the DPI.
        Dim cCustomFilterLeft As Short = VB6.TwipsToPixelsX(3780)
        Dim iCommaIndex As Short
        ' Kept in twips and divided by 15 wherever a width is set, so each editor is 1290 / 15 =
        ' 86 pixels wide.
        Dim cCustomFilterWidth As Short = 1290
        Dim sngTopNew As Integer
        Dim objDateCombo As MITAREXDateCombo
        Dim objMaskedNumeric As MITAREXMaskedNumericBoxEx
        Dim objMaskedText As MITAREXMaskedTextBoxEx
        Dim objMaskedCurrency As MITAREXMaskedCurrencyBoxEx

        ' Any row after the first needs a new label and combo loaded into the control arrays. The
        ' first row (element 0 of both the label and type arrays) reuses the design-time controls.
        If (iTypeIndex > 0) Or iNumFields > 1 Then
            lblCustomField.Load(iNumFields - 1)
            cboCustomFilterExp.Load(iNumFields - 1)

            ' New rows stack under the row before them with a fixed 27-pixel step. For example, a
            ' previous label at Top 40 puts this row at 67.
            sngTopNew = lblCustomField(iNumFields - 2).Top + 27
            If fakeSingleGoSub Then
                lblCustomField(iNumFields - 1).Top = sngTopNew
                cboCustomFilterExp(iNumFields - 1).Top = sngTopNew
            Else
                lblCustomField(iNumFields - 1).SetBounds(250, sngTopNew, 50, 0, (Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width))
                With cboCustomFilterExp(iNumFields - 1)
                    .Top = sngTopNew
                    .Left = 250 + 50
                End With
            End If
        Else
            ' The first row keeps its designed position. This Top is still captured so the value
            ' editor can be aligned with it below.
            sngTopNew = lblCustomField(iNumFields - 1).Top
            lblCustomField(iNumFields - 1).Top = sngTopNew
            cboCustomFilterExp(iNumFields - 1).Top = sngTopNew
        End If

        ' Loaded controls are given fixed heights so every row matches the first one, whatever the
        ' loaded element picked up.
        lblCustomField(iNumFields - 1).Height = 13
        cboCustomFilterExp(iNumFields - 1).Height = 21
        ' The combo takes iNextTabOrder, the value editor the next number and a Between "To"
        ' editor the one after that, so the tab key walks through the row in that order.
        cboCustomFilterExp(iNumFields - 1).TabIndex = iNextTabOrder

        ' The tooltip carries the full column name, since the visible caption below may be clipped
        ' to fit.
        Me.ToolTip1.SetToolTip(lblCustomField(iNumFields - 1), macColumns(iFilterIndex).ColumnName)

        ' Only the last dimension can grow under ReDim Preserve, so rows are indexed in the second
        ' dimension. Row 1 stores the editor's array index as text and row 2 the type keyword, for
        ' this filter row.
        ReDim Preserve masCustomFilter(2, iNumFields - 1)
        ' Every branch handles its editor in the same order. It loads the element if it is not the
        ' design-time one, places it beside the row, records it in masCustomFilter and then fills
        ' it according to the column's stored FilterExp.
        Select Case yType
            Case MMEnumClippedDataTypes.mmTypeClippedDateTime '2
                ' Element 0 of each editor array exists at design time. Only higher indexes have
                ' to be loaded before use.
                If iTypeIndex > 0 Then
                    txtCustomDate.Load(iTypeIndex)
                End If
                txtCustomDate(iTypeIndex).Visible = True
                txtCustomDate(iTypeIndex).Left = cCustomFilterLeft
                txtCustomDate(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomDate(iTypeIndex).Top = sngTopNew
                txtCustomDate(iTypeIndex).TabIndex = iNextTabOrder + 1
                ' These two entries let other code find which date element belongs to this filter
                ' row and how to read it.
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "DATE"
                objDateCombo = txtCustomDate(iTypeIndex)
                ' An expression of 0 means no filter is set for this column. The editor is
                ' formatted as inactive and emptied.
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    MMFormatTextBox(txtCustomDate(iTypeIndex), False)
                    MMClearDateTextBox(txtCustomDate(iTypeIndex), "DATE")
                    ' The To box is only reset at element 0, the one known to exist. At higher
                    ' indexes it may not have been created yet.
                    If iTypeIndex = 0 Then
                        MMFormatTextBox(txtCustomDateTo(iTypeIndex), False)
                        MMClearDateTextBox(txtCustomDateTo(iTypeIndex), "DATE")
                    End If
                ElseIf macColumns(iFilterIndex).FilterExp = ReportFilter.Between Then
                    ' For Between, the To editor at this index is shown if it has been loaded
                    ' before and is created otherwise. The MMCreateBoxControl argument "TO"
                    ' selects it.
                    MMFormatTextBox(txtCustomDate(iTypeIndex), True)
                    If MMIsTextBoxControlLoaded("DATE", iTypeIndex) Then
                        MMDisplayTextBoxControl("DATE", iTypeIndex, True)
                    Else
                        MMCreateBoxControl("DATE", iTypeIndex, "TO")
                    End If
                    ' FilterData holds both bounds split at the first comma. For "01/01/2020,
                    ' 12/31/2020" the comma is at 11, so the text before it and the text after it
                    ' are trimmed and each passed through DBFormat as a date.
                    iCommaIndex = InStr(macColumns(iFilterIndex).FilterData, ",")
                    If (iCommaIndex > 0) Then
                        objDateCombo.CtlText = mcODBC.DBFormat(Trim(VB.Mid(macColumns(iFilterIndex).FilterData, 1, iCommaIndex - 1)), GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                        txtCustomDateTo(iTypeIndex).Text = mcODBC.DBFormat(Trim(VB.Mid(macColumns(iFilterIndex).FilterData, iCommaIndex + 1)), GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                    Else
                        ' With no comma the same value fills both bounds. The first box gets
                        ' FilterData as stored and the To box gets it through DBFormat.
                        objDateCombo.Text = macColumns(iFilterIndex).FilterData
                        txtCustomDateTo(iTypeIndex).Text = mcODBC.DBFormat(macColumns(iFilterIndex).FilterData, GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                    End If
                    txtCustomDateTo(iTypeIndex).TabIndex = iNextTabOrder + 2
                Else
                    ' Any other expression needs a single operand, so only the main date box is
                    ' filled.
                    MMFormatTextBox(txtCustomDate(iTypeIndex), True)
                    objDateCombo.Text = mcODBC.DBFormat(macColumns(iFilterIndex).FilterData, GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                End If
                objDateCombo = Nothing

            ' Follows the DATE branch step for step, recording "DATETIME" and using the
            ' date-and-time editor arrays.
            Case MMEnumClippedDataTypes.mmTypeClippedDateAndTime '9
                If iTypeIndex > 0 Then
                    txtCustomDateTime.Load(iTypeIndex)
                End If
                txtCustomDateTime(iTypeIndex).Visible = True
                txtCustomDateTime(iTypeIndex).Left = cCustomFilterLeft
                txtCustomDateTime(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomDateTime(iTypeIndex).Top = sngTopNew
                txtCustomDateTime(iTypeIndex).TabIndex = iNextTabOrder + 1
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "DATETIME"
                objDateCombo = txtCustomDateTime(iTypeIndex)
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    MMFormatTextBox(txtCustomDateTime(iTypeIndex), False)
                    MMClearDateTextBox(txtCustomDateTime(iTypeIndex), "DATETIME")
                    If iTypeIndex = 0 Then
                        MMFormatTextBox(txtCustomDateTimeTo(iTypeIndex), False)
                        MMClearDateTextBox(txtCustomDateTimeTo(iTypeIndex), "DATETIME")
                    End If
                ElseIf macColumns(iFilterIndex).FilterExp = ReportFilter.Between Then
                    MMFormatTextBox(txtCustomDateTime(iTypeIndex), True)
                    If MMIsTextBoxControlLoaded("DATETIME", iTypeIndex) Then
                        MMDisplayTextBoxControl("DATETIME", iTypeIndex, True)
                    Else
                        MMCreateBoxControl("DATETIME", iTypeIndex, "TO")
                    End If
                    ' Bounds are split and formatted exactly as in the DATE branch, including the
                    ' DC_DATE format type passed to DBFormat.
                    iCommaIndex = InStr(macColumns(iFilterIndex).FilterData, ",")
                    If (iCommaIndex > 0) Then
                        objDateCombo.CtlText = mcODBC.DBFormat(Trim(VB.Mid(macColumns(iFilterIndex).FilterData, 1, iCommaIndex - 1)), GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                        txtCustomDateTimeTo(iTypeIndex).Text = mcODBC.DBFormat(Trim(VB.Mid(macColumns(iFilterIndex).FilterData, iCommaIndex + 1)), GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                    Else
                        objDateCombo.Text = macColumns(iFilterIndex).FilterData
                        txtCustomDateTimeTo(iTypeIndex).Text = mcODBC.DBFormat(macColumns(iFilterIndex).FilterData, GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                    End If
                    txtCustomDateTimeTo(iTypeIndex).TabIndex = iNextTabOrder + 2
                Else
                    MMFormatTextBox(txtCustomDateTime(iTypeIndex), True)
                    objDateCombo.Text = mcODBC.DBFormat(macColumns(iFilterIndex).FilterData, GalraNo.Epm.Components.Odbc.TransTypeFormat.DC_DATE, True)
                End If
                objDateCombo = Nothing

            ' Numeric, character, money and decimal branches store the bounds as plain trimmed
            ' text with no DBFormat step.
            Case MMEnumClippedDataTypes.mmTypeClippedNumeric '3
                If iTypeIndex > 0 Then
                    txtCustomInt.Load(iTypeIndex)
                End If
                txtCustomInt(iTypeIndex).Visible = True
                txtCustomInt(iTypeIndex).Left = cCustomFilterLeft
                txtCustomInt(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomInt(iTypeIndex).Top = sngTopNew
                txtCustomInt(iTypeIndex).TabIndex = iNextTabOrder + 1
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "NUMERIC"
                objMaskedNumeric = txtCustomInt(iTypeIndex)
                ' Before clearing, the numeric editor is given "0", so the masked box starts from
                ' a valid number.
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    objMaskedNumeric.Text = "0"
                    MMFormatTextBox(txtCustomInt(iTypeIndex), False)
                    MMClearTextBox(txtCustomInt(iTypeIndex), "NUMERIC")
                    If iTypeIndex = 0 Then
                        MMFormatTextBox(txtCustomIntTo(iTypeIndex), False)
                        MMClearTextBox(txtCustomIntTo(iTypeIndex), "NUMERIC")
                    End If
                ElseIf macColumns(iFilterIndex).FilterExp = ReportFilter.Between Then
                    MMFormatTextBox(txtCustomInt(iTypeIndex), True)
                    If MMIsTextBoxControlLoaded("NUMERIC", iTypeIndex) Then
                        MMDisplayTextBoxControl("NUMERIC", iTypeIndex, True)
                    Else
                        MMCreateBoxControl("NUMERIC", iTypeIndex, "TO")
                    End If
                    ' For example, FilterData "10, 20" gives a comma index of 3, so the value box
                    ' gets "10" and the To box gets "20" once " 20" is trimmed.
                    iCommaIndex = InStr(macColumns(iFilterIndex).FilterData, ",")
                    If (iCommaIndex > 0) Then
                        objMaskedNumeric.Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, 1, iCommaIndex - 1))
                        txtCustomIntTo(iTypeIndex).Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, iCommaIndex + 1))
                    Else
                        objMaskedNumeric.Text = macColumns(iFilterIndex).FilterData
                        txtCustomIntTo(iTypeIndex).Text = macColumns(iFilterIndex).FilterData
                    End If
                    txtCustomIntTo(iTypeIndex).TabIndex = iNextTabOrder + 2
                Else
                    MMFormatTextBox(txtCustomInt(iTypeIndex), True)
                    objMaskedNumeric.Text = macColumns(iFilterIndex).FilterData
                End If
                objMaskedNumeric = Nothing

            ' Character filters use a masked text box. In the no-filter case its text is set to
            ' vbNullString before the clear routine runs.
            Case MMEnumClippedDataTypes.mmTypeClippedCharacter '6
                If iTypeIndex > 0 Then
                    txtCustomChar.Load(iTypeIndex)
                End If
                txtCustomChar(iTypeIndex).Visible = True
                txtCustomChar(iTypeIndex).Left = cCustomFilterLeft
                txtCustomChar(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomChar(iTypeIndex).Top = sngTopNew
                txtCustomChar(iTypeIndex).TabIndex = iNextTabOrder + 1
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "CHAR"
                objMaskedText = txtCustomChar(iTypeIndex)
                ' Only at element 0 is the To box cleared as well, matching the other types.
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    objMaskedText.Text = vbNullString
                    MMFormatTextBox(txtCustomChar(iTypeIndex), False)
                    MMClearTextBox(txtCustomChar(iTypeIndex), "CHAR")
                    If iTypeIndex = 0 Then
                        MMFormatTextBox(txtCustomCharTo(iTypeIndex), False)
                        MMClearTextBox(txtCustomCharTo(iTypeIndex), "CHAR")
                    End If
                ElseIf macColumns(iFilterIndex).FilterExp = ReportFilter.Between Then
                    MMFormatTextBox(txtCustomChar(iTypeIndex), True)
                    If MMIsTextBoxControlLoaded("CHAR", iTypeIndex) Then
                        MMDisplayTextBoxControl("CHAR", iTypeIndex, True)
                    Else
                        MMCreateBoxControl("CHAR", iTypeIndex, "TO")
                    End If
                    iCommaIndex = InStr(macColumns(iFilterIndex).FilterData, ",")
                    If (iCommaIndex > 0) Then
                        objMaskedText.Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, 1, iCommaIndex - 1))
                        txtCustomCharTo(iTypeIndex).Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, iCommaIndex + 1))
                    Else
                        objMaskedText.Text = macColumns(iFilterIndex).FilterData
                        txtCustomCharTo(iTypeIndex).Text = macColumns(iFilterIndex).FilterData
                    End If
                    txtCustomCharTo(iTypeIndex).TabIndex = iNextTabOrder + 2
                Else
                    MMFormatTextBox(txtCustomChar(iTypeIndex), True)
                    objMaskedText.Text = macColumns(iFilterIndex).FilterData
                End If
                objMaskedText = Nothing

            ' Money filters follow the numeric pattern with a currency box, writing the stored
            ' bounds as text.
            Case MMEnumClippedDataTypes.mmTypeClippedMoney '5
                If iTypeIndex > 0 Then
                    txtCustomMoney.Load(iTypeIndex)
                End If
                txtCustomMoney(iTypeIndex).Visible = True
                txtCustomMoney(iTypeIndex).Left = cCustomFilterLeft
                txtCustomMoney(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomMoney(iTypeIndex).Top = sngTopNew
                txtCustomMoney(iTypeIndex).TabIndex = iNextTabOrder + 1
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "MONEY"
                objMaskedCurrency = txtCustomMoney(iTypeIndex)
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    MMFormatTextBox(txtCustomMoney(iTypeIndex), False)
                    MMClearTextBox(txtCustomMoney(iTypeIndex), "MONEY")
                    If iTypeIndex = 0 Then
                        MMFormatTextBox(txtCustomMoneyTo(iTypeIndex), False)
                        MMClearTextBox(txtCustomMoneyTo(iTypeIndex), "MONEY")
                    End If
                ElseIf macColumns(iFilterIndex).FilterExp = ReportFilter.Between Then
                    MMFormatTextBox(txtCustomMoney(iTypeIndex), True)
                    If MMIsTextBoxControlLoaded("MONEY", iTypeIndex) Then
                        MMDisplayTextBoxControl("MONEY", iTypeIndex, True)
                    Else
                        MMCreateBoxControl("MONEY", iTypeIndex, "TO")
                    End If
                    iCommaIndex = InStr(macColumns(iFilterIndex).FilterData, ",")
                    If (iCommaIndex > 0) Then
                        objMaskedCurrency.Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, 1, iCommaIndex - 1))
                        txtCustomMoneyTo(iTypeIndex).Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, iCommaIndex + 1))
                    Else
                        objMaskedCurrency.Text = macColumns(iFilterIndex).FilterData
                        txtCustomMoneyTo(iTypeIndex).Text = macColumns(iFilterIndex).FilterData
                    End If
                    txtCustomMoneyTo(iTypeIndex).TabIndex = iNextTabOrder + 2
                Else
                    MMFormatTextBox(txtCustomMoney(iTypeIndex), True)
                    objMaskedCurrency.Text = macColumns(iFilterIndex).FilterData
                End If
                objMaskedCurrency = Nothing

            ' Decimal filters reuse the masked numeric editor type, held in objMaskedNumeric like
            ' the integer branch.
            Case MMEnumClippedDataTypes.mmTypeClippedDeciml '7
                If iTypeIndex > 0 Then
                    txtCustomDecimal.Load(iTypeIndex)
                End If
                ' The decimal editor is given 0 on every call, before the filter state is checked.
                ' Stored values set further down replace it.
                txtCustomDecimal(iTypeIndex).Text = 0
                txtCustomDecimal(iTypeIndex).Visible = True
                txtCustomDecimal(iTypeIndex).Left = cCustomFilterLeft
                txtCustomDecimal(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomDecimal(iTypeIndex).Top = sngTopNew
                txtCustomDecimal(iTypeIndex).TabIndex = iNextTabOrder + 1
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "DECIMAL"
                objMaskedNumeric = txtCustomDecimal(iTypeIndex)
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    MMFormatTextBox(txtCustomDecimal(iTypeIndex), False)
                    MMClearTextBox(txtCustomDecimal(iTypeIndex), "DECIMAL")
                    If iTypeIndex = 0 Then
                        MMFormatTextBox(txtCustomDecimalTo(iTypeIndex), False)
                        MMClearTextBox(txtCustomDecimalTo(iTypeIndex), "DECIMAL")
                    End If
                ElseIf macColumns(iFilterIndex).FilterExp = ReportFilter.Between Then
                    MMFormatTextBox(txtCustomDecimal(iTypeIndex), True)
                    If MMIsTextBoxControlLoaded("DECIMAL", iTypeIndex) Then
                        MMDisplayTextBoxControl("DECIMAL", iTypeIndex, True)
                    Else
                        MMCreateBoxControl("DECIMAL", iTypeIndex, "TO")
                    End If
                    iCommaIndex = InStr(macColumns(iFilterIndex).FilterData, ",")
                    If (iCommaIndex > 0) Then
                        objMaskedNumeric.Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, 1, iCommaIndex - 1))
                        txtCustomDecimalTo(iTypeIndex).Text = Trim(VB.Mid(macColumns(iFilterIndex).FilterData, iCommaIndex + 1))
                    Else
                        objMaskedNumeric.Text = macColumns(iFilterIndex).FilterData
                        txtCustomDecimalTo(iTypeIndex).Text = macColumns(iFilterIndex).FilterData
                    End If
                    txtCustomDecimalTo(iTypeIndex).TabIndex = iNextTabOrder + 2
                Else
                    MMFormatTextBox(txtCustomDecimal(iTypeIndex), True)
                    objMaskedNumeric.Text = macColumns(iFilterIndex).FilterData
                End If
                objMaskedNumeric = Nothing

            ' The boolean branch has no Between handling. Any non-zero expression just loads
            ' FilterData into the single box and never touches a To editor.
            Case MMEnumClippedDataTypes.mmTypeClippedBool '4
                If iTypeIndex > 0 Then
                    txtCustomBool.Load(iTypeIndex)
                End If
                txtCustomBool(iTypeIndex).Visible = True
                txtCustomBool(iTypeIndex).Left = cCustomFilterLeft
                txtCustomBool(iTypeIndex).Width = cCustomFilterWidth / 15
                txtCustomBool(iTypeIndex).Top = sngTopNew
                txtCustomBool(iTypeIndex).TabIndex = iNextTabOrder + 1
                masCustomFilter(1, iNumFields - 1) = CStr(iTypeIndex)
                masCustomFilter(2, iNumFields - 1) = "BOOL"
                objMaskedText = txtCustomBool(iTypeIndex)
                ' The masCustomFilter entries for a boolean row are "BOOL" plus its index, so the
                ' row can be told apart from text rows that share the masked text type.
                If macColumns(iFilterIndex).FilterExp = 0 Then
                    MMFormatTextBox(txtCustomBool(iTypeIndex), False)
                Else
                    MMFormatTextBox(txtCustomBool(iTypeIndex), True)
                    objMaskedText.Text = macColumns(iFilterIndex).FilterData
                End If
                objMaskedText = Nothing

            ' An unlisted type leaves the method here. The row's label and combo have been loaded
            ' and positioned, but they are never made visible or filled, and the row's
            ' masCustomFilter slot stays as ReDim left it.
            Case Else
                Exit Sub
        End Select

        ' The caption is set after the editor so that rows with an unsupported type never show a
        ' label.
        With lblCustomField(iNumFields - 1)
            .Visible = True
            ' Turning off mnemonics makes an ampersand in a column name display as itself instead
            ' of underlining the next letter.
            .UseMnemonic = False
            ' ClipText is given the label itself, so the caption is shortened for that control.
            .Text = mcMisc.ClipText(macColumns(iFilterIndex).ColumnName, lblCustomField(iNumFields - 1))
        End With

        ' The combo is cleared first because a reused or reloaded element may still hold the items
        ' from an earlier column.
        With cboCustomFilterExp(iNumFields - 1)
            .Clear()
            .Visible = True

            ' The operator list depends on FilterType. Type 6 gets all seven operators including
            ' Like, type 4 only none, Equals and Not Equals, and any other type the six without
            ' Like. Each item carries its ReportFilter value.
            If macColumns(iFilterIndex).FilterType = 6 Then
                .ListItems.Add(-1, Nothing, "<none>", Nothing, Nothing, 0, False, True, ReportFilter.NoValue, Nothing)
                .ListItems.Add(-1, Nothing, "Between", Nothing, Nothing, 0, False, True, ReportFilter.Between, Nothing)
                .ListItems.Add(-1, Nothing, "Equals", Nothing, Nothing, 0, False, True, ReportFilter.Equal, Nothing)
                .ListItems.Add(-1, Nothing, "Not Equals", Nothing, Nothing, 0, False, True, ReportFilter.Unequal, Nothing)
                .ListItems.Add(-1, Nothing, "Greater than", Nothing, Nothing, 0, False, True, ReportFilter.GreaterThan, Nothing)
                .ListItems.Add(-1, Nothing, "Less than", Nothing, Nothing, 0, False, True, ReportFilter.LessThan, Nothing)
                .ListItems.Add(-1, Nothing, "Like", Nothing, Nothing, 0, False, True, ReportFilter.Like, Nothing)
            ElseIf macColumns(iFilterIndex).FilterType = 4 Then
                .ListItems.Add(-1, Nothing, "<none>", Nothing, Nothing, 0, False, True, ReportFilter.NoValue, Nothing)
                .ListItems.Add(-1, Nothing, "Equals", Nothing, Nothing, 0, False, True, ReportFilter.Equal, Nothing)
                .ListItems.Add(-1, Nothing, "Not Equals", Nothing, Nothing, 0, False, True, ReportFilter.Unequal, Nothing)
            Else
                .ListItems.Add(-1, Nothing, "<none>", Nothing, Nothing, 0, False, True, ReportFilter.NoValue, Nothing)
                .ListItems.Add(-1, Nothing, "Between", Nothing, Nothing, 0, False, True, ReportFilter.Between, Nothing)
                .ListItems.Add(-1, Nothing, "Equals", Nothing, Nothing, 0, False, True, ReportFilter.Equal, Nothing)
                .ListItems.Add(-1, Nothing, "Not Equals", Nothing, Nothing, 0, False, True, ReportFilter.Unequal, Nothing)
                .ListItems.Add(-1, Nothing, "Greater than", Nothing, Nothing, 0, False, True, ReportFilter.GreaterThan, Nothing)
                .ListItems.Add(-1, Nothing, "Less than", Nothing, Nothing, 0, False, True, ReportFilter.LessThan, Nothing)
            End If

            ' The selection is reset before searching, so if the stored expression matches no item
            ' the combo is left with nothing selected.
            .ListIndex = -1
            ' The stored FilterExp is passed as a string to ComboFindString, which selects the
            ' matching item so the combo reflects the column's saved operator.
            mcMisc.ComboFindString(cboCustomFilterExp(iNumFields - 1), CStr(macColumns(iFilterIndex).FilterExp), 1)
            ' The type code is kept on the combo so code that reacts to a change of operator can
            ' tell which editor family this row uses.
            .Tag = yType
        End With

LocalExit:
        Exit Sub

' MMErrorMsg receives the error object and the form's type name, so the message identifies where
' the failure happened. Control then returns through LocalExit.
LocalError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMFormatCustomerFilter")
        GoTo LocalExit

    End Sub


#End Region


End Class
