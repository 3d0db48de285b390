' Lays out and fills the date filter controls on the report filter form. MMFormatFilterDate adds a
' caption label and, past index 0, a date combo and text boxes to the control arrays. It fills the
' combo either through mcMisc.MMLoadDateCombo or through MMLoadSingleDateCombo, then selects the
' field's saved DateType. It then writes dates into the text boxes from that choice or from the
' stored DefaultData. mbDateChange is held True while the code itself changes the date controls.
' MMCheckCustomFilter decides whether tab 2 of tabFilter stays usable from the report type and the
' columns' FilterType values.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Columns

Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Shows the control, moves it to lTop and sets a fixed width of 1200 twips converted to
    ''' pixels; the other arguments do not change the result.
    ''' </summary>
    Private Sub MMPositionCustomFilter(ByRef cCtrl As System.Windows.Forms.Control, ByRef iIndex As Short, ByRef bLeft As Boolean, ByRef lTop As Integer)

        With cCtrl
            .Visible = True
            .Top = lTop
            .Width = VB6.TwipsToPixelsX(1200)
        End With

    End Sub
    ''' <summary>
    ''' Refills the combo with the relative date choices, each tagged with its DateComboSelections
    ''' value as item data, then passes iDefault as a string to mcMisc.ComboFindString.
    ''' </summary>
    Private Sub MMLoadSingleDateCombo(ByRef cboLoadDate As MITAREXComboEx, ByRef iDefault As Short)

        With cboLoadDate
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "<none>", Nothing, Nothing, 0, False, True, DateComboSelections.NoDateSelection, Nothing)
            .ListItems.Add(-1, Nothing, "Today", Nothing, Nothing, 0, False, True, DateComboSelections.Today, Nothing)
            .ListItems.Add(-1, Nothing, "Yesterday", Nothing, Nothing, 0, False, True, DateComboSelections.Yesterday, Nothing)
            .ListItems.Add(-1, Nothing, "Month End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisMonthEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Previous Month End", Nothing, Nothing, 0, False, True, DateComboSelections.PreviousMonthEnd, Nothing)
            .ListItems.Add(-1, Nothing, "First Quarter End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisFirstQuarterEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Second Quarter End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisSecondQuarterEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Third Quarter End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisThirdQuarterEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Fourth Quarter End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisFourthQuarterEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Year End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisYearEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Previous Year End", Nothing, Nothing, 0, False, True, DateComboSelections.PreviousYearEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Fiscal Year End", Nothing, Nothing, 0, False, True, DateComboSelections.ThisFiscalPeriodEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Fiscal Previous Year End", Nothing, Nothing, 0, False, True, DateComboSelections.PreviousFiscalPeriodEnd, Nothing)
            .ListItems.Add(-1, Nothing, "Custom Date", Nothing, Nothing, 0, False, True, DateComboSelections.CustomDate, Nothing)


            mcMisc.ComboFindString(cboLoadDate, CStr(iDefault), 1)
        End With
    End Sub
    ''' <summary>
    ''' iDateIndex chooses the slot in the date control arrays, and iNumFields - 1 is the slot of
    ''' the new caption label. Data types 1 and 18 get a start and an end box, type 9 writes to
    ''' txtSingleDate, and any other type is handled as a single start date.
    ''' </summary>
    Private Sub MMFormatFilterDate(ByRef iFilterIndex As Short, ByRef iDateIndex As Short, ByRef iNumFields As Short, ByRef bShowCheck As Boolean, ByRef cboFilterDate As Object, ByRef chkFilterInclude As Object, ByRef txtFilterStartDate As Object, ByRef iDataType As Short, Optional ByRef txtFilterEndDate As Object = Nothing)
        Dim sString As String
        Dim sDateValue As String = vbNullString
        ' Slot 0 of each date control array already exists, so new controls are loaded only for
        ' later slots.
        If iDateIndex > 0 Then
            lblFilterField.Load(iNumFields - 1)
            lblFilterField(iNumFields - 1).Visible = True
            ' Each new label sits 26 pixels below the previous one, so the labels stack in the
            ' order fields are added.
            lblFilterField(iNumFields - 1).Top = lblFilterField(iNumFields - 2).Top + 26
            cboFilterDate.Load(iDateIndex)

            If iDataType = 1 Or iDataType = 18 Then
                mcMisc.MMLoadDateCombo(cboFilterDate(iDateIndex), CShort(1))
            Else
                MMLoadSingleDateCombo(cboFilterDate(iDateIndex), CShort(1))
            End If

            txtFilterStartDate.Load(iDateIndex)

            If iDataType = 1 Or iDataType = 18 Then
                txtFilterEndDate.Load(iDateIndex)
            End If

        Else
            ' With one field and slot 0, the first label is reused and nothing is loaded.
            If iNumFields > 1 Then
                lblFilterField.Load(iNumFields - 1)
                lblFilterField(iNumFields - 1).Visible = True
                lblFilterField(iNumFields - 1).Top = lblFilterField(iNumFields - 2).Top + 26
            End If
        End If

        Dim vFieldTop As Integer
        ' The date controls are set 3 pixels above their label's top so they line up with the
        ' caption text.
        vFieldTop = lblFilterField(iNumFields - 1).Top - 3

        lblFilterField(iNumFields - 1).Text = macFilterFields(iFilterIndex).CaptionInfo


        txtFilterStartDate(iDateIndex).Visible = True
        txtFilterStartDate(iDateIndex).Top = vFieldTop
        If iDataType = 1 Or iDataType = 18 Then
            txtFilterEndDate(iDateIndex).Visible = True
            txtFilterEndDate(iDateIndex).Top = vFieldTop
        End If
        cboFilterDate(iDateIndex).Visible = True
        cboFilterDate(iDateIndex).Top = vFieldTop
        cboFilterDate(iDateIndex).Enabled = True

        MMFormatCombo(cboFilterDate(iDateIndex), True)
        ' Restores the field's saved DateType in the combo; the selected item data is then read
        ' back into sString to pick the branch below.
        mcMisc.ComboFindString((cboFilterDate(iDateIndex)), CStr(macFilterFields(iFilterIndex).DateType), 1)

        'UPGRADE_WARNING: Couldn't resolve default property of object mcMisc.MMGetCurrentComboValue(cboFilterDate()). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sString = CStr(mcMisc.MMGetCurrentComboValue(cboFilterDate(iDateIndex), 1, cboFilterDate(iDateIndex).ListIndex))

        If iDataType = 9 Then 'string
            If sString <> CStr(DateComboSelections.CustomDate) Then
                ' The flag stays True until the matching reset below, marking these as changes
                ' made by code rather than by the user.
                mbDateChange = True
                If macFilterFields(iFilterIndex).IncludeFilter Then
                    mcMisc.MMLoadDateControls(sString, Nothing, sDateValue, False)

                    txtSingleDate(iDateIndex).CtlText = sDateValue

                    MMFormatTextBox(txtSingleDate(iDateIndex), True)
                Else
                    mcMisc.ComboFindString((cboFilterDate(iDateIndex)), CStr(DateComboSelections.NoDateSelection), 1)
                    MMClearDateTextBox(txtSingleDate(iDateIndex), "DATE")
                    MMFormatTextBox(txtSingleDate(iDateIndex), False)
                End If
                mbDateChange = False
            Else
                sString = macFilterFields(iFilterIndex).DefaultData
                ' Left 9 then Right 8 takes characters 2 through 9 of DefaultData, which are
                ' masked as ####/##/## and reformatted as mm/dd/yyyy.
                txtSingleDate(iDateIndex).CtlText = VB6.Format(VB6.Format(Strings.Right(Strings.Left(sString, 9), 8), "####/##/##"), "mm/dd/yyyy")
            End If
        Else
            If sString = CStr(DateComboSelections.CustomDate) Then
                MMFormatTextBox(txtFilterEndDate(iDateIndex), True)
                MMFormatTextBox(txtFilterStartDate(iDateIndex), True)
                Dim iIndex As Short
                ' DefaultData of more than 10 characters is treated as holding a date range. If
                ' this field's is shorter, the first field from index 1 with a longer one is used;
                ' if none qualifies, sString keeps the combo value.
                If Len(macFilterFields(iFilterIndex).DefaultData) > 10 Then
                    sString = macFilterFields(iFilterIndex).DefaultData
                Else
                    For iIndex = 1 To UBound(macFilterFields)
                        If Len(macFilterFields(iIndex).DefaultData) > 10 Then
                            sString = macFilterFields(iIndex).DefaultData
                            Exit For
                        End If
                    Next iIndex
                End If
                'UPGRADE_WARNING: Couldn't resolve default property of object txtFilterStartDate(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                txtFilterStartDate(iDateIndex).Text = VB6.Format(VB6.Format(Strings.Right(Strings.Left(sString, 9), 8), "####/##/##"), "mm/dd/yyyy")
                'UPGRADE_WARNING: Couldn't resolve default property of object txtFilterEndDate(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                txtFilterEndDate(iDateIndex).Text = VB6.Format(VB6.Format(Strings.Left(Strings.Right(sString, 9), 8), "####/##/##"), "mm/dd/yyyy")
            Else
                mbDateChange = True
                If macFilterFields(iFilterIndex).IncludeFilter Then
                    ' Passes the start box and sDateValue to mcMisc.MMLoadDateControls with True;
                    ' sDateValue is then copied into the end box.
                    mcMisc.MMLoadDateControls(sString, txtFilterStartDate(iDateIndex), sDateValue, True)
                    'UPGRADE_WARNING: Couldn't resolve default property of object txtFilterEndDate(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    txtFilterEndDate(iDateIndex).Text = sDateValue
                    MMFormatTextBox(txtFilterEndDate(iDateIndex), True)
                    MMFormatTextBox(txtFilterStartDate(iDateIndex), True)
                Else
                    mcMisc.ComboFindString((cboFilterDate(iDateIndex)), CStr(DateComboSelections.NoDateSelection), 1)
                    MMClearDateTextBox(txtFilterEndDate(iDateIndex), "DATE")
                    MMClearDateTextBox(txtFilterStartDate(iDateIndex), "DATE")
                    ' Slot 0 keeps its boxes formatted as enabled but clears mbZeroIndexEnabled;
                    ' later slots are formatted as disabled.
                    If iDateIndex = 0 Then
                        mbZeroIndexEnabled = False
                        MMFormatTextBox(txtFilterEndDate(iDateIndex), True)
                        MMFormatTextBox(txtFilterStartDate(iDateIndex), True)
                    Else
                        MMFormatTextBox(txtFilterEndDate(iDateIndex), False)
                        MMFormatTextBox(txtFilterStartDate(iDateIndex), False)
                    End If
                End If

                mbDateChange = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' Returns True only when some column from 1 to miColumns has a FilterType other than 1, and
    ''' report type 8 always returns False. Tab 2 is disabled whenever the result is False,
    ''' including when there are no columns. Nothing here enables it again.
    ''' </summary>
    Private Function MMCheckCustomFilter() As Boolean
        Dim iIndex As Short
        Dim bFolderFiltersExist As Boolean = False
        If mcReportProperties.ReportType = 8 Then

            tabFilter.set_TabEnabled(2, False)
        Else
            With tabFilter
                For iIndex = 1 To miColumns
                    If macColumns(iIndex).FilterType <> 1 Then
                        bFolderFiltersExist = True
                        Exit For
                    End If
                Next iIndex

                If bFolderFiltersExist = False Then
                    .set_TabEnabled(2, False)
                End If

            End With
        End If
        Return bFolderFiltersExist
    End Function


End Class
