' Supports the report filter form's sort, column and options handling, with state shared through
' form fields. MMSetupSortOrderList fills the sort list from macColumns, whose loops start at
' index 1 and leave index 0 unused. MMUpdateFilterSort later writes the list's check marks back
' into the same array. ProcessNewColumnOrder and MMProcessColumnList fold edits from the column
' list into macColumns and macReorderedColumns and copy the result to gacColumns. The header,
' footer and options dialogs run through mcReportMisc and leave their results in form fields,
' which MMUpdateReportProperties copies into both mcReportProperties and gcReport.RptProperties.
Imports GalraNo.Shared
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Functions.FormatReports
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.SysInfo
Imports GalraNo.Shared.Licensing.License


Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Builds the sort grid in two passes over macColumns. The first pass adds every listed column
    ''' with a positive SortOrder and tries to move it to row SortOrder - 1. The second pass appends
    ''' the columns without a sort order below them. Only columns with a non-negative width, a name
    ''' and a filter column are listed. Column 0 of each row holds the column's index in macColumns,
    ''' which MMUpdateFilterSort reads back to find the column.
    ''' </summary>
    Private Sub MMSetupSortOrderList()
        On Error GoTo ERRHandler

        Dim iCtr As Short
        Dim AddedItem As Short
        Dim objListbox As MITAREXListBox

        'UPGRADE_WARNING: Lower bound of collection macColumns has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0ED00622-DDD0-47DC-97FF-41EF2D363C51"'
        miColumns = mobjUtility.GetUpper(macColumns)

        ' The list is kept in mclstSort so that MMUpdateFilterSort can read it back after the user
        ' edits it.
        mclstSort = lstSort

        objListbox = mclstSort

        With objListbox
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            .Clear()
            .Columns = 6
            ' Column 0 gets zero width, so the row's macColumns index is stored in the row but not
            ' displayed.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 115
            .ColumnWidth(2) = 67
            .ColumnWidth(3) = 73
            .ColumnWidth(4) = 60
            .ColumnWidth(5) = 7

            .ColumnText(0) = String.Empty
            .ColumnText(1) = "Column"
            .ColumnText(2) = "Ascending"
            .ColumnText(3) = "Descending"
            .ColumnText(4) = "Group By"
            .ColumnText(5) = "Page Break"

            .ColumnStyle(4) = 32768
            .ColumnStyle(5) = 32768
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .SelectStyle = ListboxSelectStyle.MultiSelectSimple

            ' Starts at 1 because index 0 of macColumns is never used as a column.
            For iCtr = 1 To miColumns
                If macColumns(iCtr).ColumnWidth >= 0 And macColumns(iCtr).ColumnName <> String.Empty And macColumns(iCtr).FilterColumn <> String.Empty And macColumns(iCtr).SortOrder > 0 Then
                    ' Row text is tab separated: the array index, the display name, then four
                    ' empty cells for the ascending, descending, group-by and page-break marks,
                    ' which are shown as pictures rather than text.
                    .AddItem(iCtr & vbTab & macColumns(iCtr).ColumnName & vbTab & String.Empty & vbTab & String.Empty & vbTab & String.Empty & vbTab & String.Empty, -333)
                    ' The new row is always last, so its index is ListCount - 1 until it is moved.
                    AddedItem = CType(.ListCount - 1, Short)
                    ' The four mark cells start empty. The code in this file treats a cell holding
                    ' a MITAREXNullImage as unchecked.
                    .CellPicture(AddedItem, 2, vbNullString) = Nothing
                    .CellPicture(AddedItem, 3, vbNullString) = Nothing
                    .CellPicture(AddedItem, 4, vbNullString) = Nothing
                    .CellPicture(AddedItem, 5, vbNullString) = Nothing
                    Dim NewFilterOrder As Boolean = False
                    If macColumns(iCtr).SortOrder > 0 Then
                        'Existing order
                        If macColumns(iCtr).SortOrder - 1 < .ListCount Then
                            ' A row is moved only when its target row already exists. Example: if
                            ' the first qualifying column has SortOrder 2, its target is row 1,
                            ' which is not below ListCount 1, so it stays at row 0 and
                            ' NewFilterOrder stays False.
                            .MoveItem(AddedItem, macColumns(iCtr).SortOrder - 1, False) 'move to proper place
                            NewFilterOrder = True
                        End If
                        If macColumns(iCtr).SortAsc Then
                            If NewFilterOrder Then
                                ' After a move the row sits at SortOrder - 1, so the ascending
                                ' mark must be set there and not at AddedItem.
                                .CellPicture(macColumns(iCtr).SortOrder - 1, 2, vbNullString) = CType(pCheck, Object)
                                .CellPictureAlign(macColumns(iCtr).SortOrder - 1, 2, vbNullString) = PictureHAlignments.Center
                            Else
                                .CellPicture(AddedItem, 2, vbNullString) = CType(pCheck, Object)
                                .CellPictureAlign(AddedItem, 2, vbNullString) = PictureHAlignments.Center
                            End If
                        Else
                            If NewFilterOrder Then
                                .CellPicture(macColumns(iCtr).SortOrder - 1, 3, vbNullString) = CType(pCheck, Object)
                                .CellPictureAlign(macColumns(iCtr).SortOrder - 1, 3, vbNullString) = PictureHAlignments.Center
                            Else
                                .CellPicture(AddedItem, 3, vbNullString) = CType(pCheck, Object)
                                .CellPictureAlign(AddedItem, 3, vbNullString) = PictureHAlignments.Center
                            End If
                        End If
                    End If
                    ' The group-by and page-break marks are placed at AddedItem whether or not the
                    ' row was moved.
                    If macColumns(iCtr).ColumnGroupBy Then
                        .CellPicture(AddedItem, 4, vbNullString) = CType(pCheck, Object)
                        .CellPictureAlign(AddedItem, 4, vbNullString) = PictureHAlignments.Center
                    End If
                    If macColumns(iCtr).PageBreak Then
                        .CellPicture(AddedItem, 5, vbNullString) = CType(pCheck, Object)
                        .CellPictureAlign(AddedItem, 5, vbNullString) = PictureHAlignments.Center
                    End If
                    ' For any filter type other than these five, the group-by and page-break cells
                    ' get the mmNoTotal text.
                    If macColumns(iCtr).FilterType <> eFilterType.DatePick _
                        And macColumns(iCtr).FilterType <> eFilterType.Monthly _
                        And macColumns(iCtr).FilterType <> eFilterType.ToFrom _
                        And macColumns(iCtr).FilterType <> eFilterType.Quarterly _
                        And macColumns(iCtr).FilterType <> eFilterType.ListRange Then

                        .CellText(AddedItem, 4) = mmNoTotal
                        .CellText(AddedItem, 5) = mmNoTotal

                    End If
                    ' A grouped column must have a sort direction. If neither the ascending nor
                    ' the descending cell holds a mark, ascending is checked.
                    If macColumns(iCtr).ColumnGroupBy Then
                        If NewFilterOrder Then
                            ' Checks the moved row's position, for the same reason as the marks
                            ' set above.
                            If TypeOf (.CellPicture(macColumns(iCtr).SortOrder - 1, 2, vbNullString)) Is MITAREXListBox.MITAREXNullImage _
                                  And TypeOf (.CellPicture(macColumns(iCtr).SortOrder - 1, 3, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then

                                .CellPicture(macColumns(iCtr).SortOrder - 1, 2, vbNullString) = CType(pCheck, Object)
                                .CellPictureAlign(macColumns(iCtr).SortOrder - 1, 2, vbNullString) = PictureHAlignments.Center
                            End If
                        Else
                            If TypeOf (.CellPicture(AddedItem, 2, vbNullString)) Is MITAREXListBox.MITAREXNullImage _
                                  And TypeOf (.CellPicture(AddedItem, 3, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then

                                .CellPicture(AddedItem, 2, vbNullString) = CType(pCheck, Object)
                                .CellPictureAlign(AddedItem, 2, vbNullString) = PictureHAlignments.Center
                            End If
                        End If
                    End If
                End If
            Next iCtr

            ' Second pass: columns with SortOrder zero or negative are appended after every sorted
            ' row, in array order. Only their group-by and page-break cells are reset.
            For iCtr = 1 To miColumns
                If macColumns(iCtr).ColumnWidth >= 0 And macColumns(iCtr).ColumnName <> String.Empty And macColumns(iCtr).FilterColumn <> String.Empty And macColumns(iCtr).SortOrder <= 0 Then
                    .AddItem(iCtr & vbTab & macColumns(iCtr).ColumnName & vbTab & String.Empty & vbTab & String.Empty & vbTab & String.Empty & vbTab & String.Empty, -333)
                    AddedItem = CType(.ListCount - 1, Short)
                    .CellPicture(AddedItem, 4, vbNullString) = Nothing
                    .CellPicture(AddedItem, 5, vbNullString) = Nothing
                    If macColumns(iCtr).ColumnGroupBy Then
                        .CellPicture(AddedItem, 4, vbNullString) = CType(pCheck, Object)
                        .CellPictureAlign(AddedItem, 4, vbNullString) = PictureHAlignments.Center
                    End If
                    If macColumns(iCtr).PageBreak Then
                        .CellPicture(AddedItem, 5, vbNullString) = CType(pCheck, Object)
                        .CellPictureAlign(AddedItem, 5, vbNullString) = PictureHAlignments.Center
                    End If
                    If macColumns(iCtr).FilterType <> eFilterType.DatePick _
                        And macColumns(iCtr).FilterType <> eFilterType.Monthly _
                        And macColumns(iCtr).FilterType <> eFilterType.ToFrom _
                        And macColumns(iCtr).FilterType <> eFilterType.Quarterly _
                        And macColumns(iCtr).FilterType <> eFilterType.ListRange Then

                        .CellText(AddedItem, 4) = mmNoTotal
                        .CellText(AddedItem, 5) = mmNoTotal

                    End If
                End If
            Next iCtr

            ' An empty list disables tab page 3. MMProcessFilterChoices checks that flag and skips
            ' reading the sort list.
            If .ListCount = 0 Then tabFilter.TabPages(3).Enabled = False

        End With

        Exit Sub

ERRHandler:
        ' Reports the error with the form's type name and this method's name, then leaves without
        ' finishing the list.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupSortOrderList")

    End Sub

    ''' <summary>
    ''' Reads the sort grid back into macColumns. First it gathers rows with group-by checked at the
    ''' top. Then it renumbers SortOrder from 1 in list order for rows marked ascending or
    ''' descending. mbSort is only ever set to True here, never cleared.
    ''' </summary>
    Private Sub MMUpdateFilterSort()

        Dim iCtr As Short
        Dim iCtr1 As Short
        Dim lListCount As Object
        Dim lFilterOrderLast As Short

        Dim objListbox As MITAREXListBox

        objListbox = mclstSort

        lFilterOrderLast = 0

        ' If the list holds more rows than macColumns has elements, counting index 0, it is
        ' rebuilt from the array before it is read.
        If objListbox.ListCount > macColumns.Length Then MMSetupSortOrderList()

        ' Captured once, because the moves below reorder rows without changing their count.
        lListCount = objListbox.ListCount

        ' Move the sort selection forward
        For iCtr = 0 To lListCount - 1
            ' Each grouped row is moved to position lFilterOrderLast, which then advances. Grouped
            ' rows are therefore gathered at rows 0, 1, 2 and so on, in the order they are found.
            If Not TypeOf (objListbox.CellPicture(iCtr, 4, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then
                objListbox.MoveItem(iCtr, lFilterOrderLast, False)
                lFilterOrderLast = lFilterOrderLast + 1
            End If
        Next iCtr

        ' Only the local reference is released. The remaining steps use mclstSort directly.
        objListbox = Nothing

        'set all column filter order to negative 1
        'and ask selected columns filter order
        lFilterOrderLast = 0

        ' UPGRADE_WARNING: Couldn't resolve default property of object objListbox.ListCount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        With mclstSort
            For iCtr = 0 To lListCount - 1

                ' UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                iCtr1 = CType(.TextMatrix(iCtr, 0, Nothing), Short)

                ' Every listed column is reset first, so marks the user removed in the grid do not
                ' survive in macColumns.
                macColumns(iCtr1).SortOrder = -1
                macColumns(iCtr1).SortAsc = True
                macColumns(iCtr1).ColumnGroupBy = False
                macColumns(iCtr1).PageBreak = False

                ' UPGRADE_WARNING: Couldn't resolve default property of object objListbox.get_CellPicture. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not TypeOf (.CellPicture(iCtr, 2, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then
                    ' Ascending is checked first, so a row with both marks is sorted ascending.
                    ' Example: rows marked ascending, none and descending get SortOrder 1, -1 and
                    ' 2.
                    lFilterOrderLast = lFilterOrderLast + 1
                    macColumns(iCtr1).SortOrder = lFilterOrderLast
                    mbSort = True
                    'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.get_CellPicture. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                ElseIf Not TypeOf (.CellPicture(iCtr, 3, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then
                    lFilterOrderLast = lFilterOrderLast + 1
                    macColumns(iCtr1).SortOrder = lFilterOrderLast
                    ' SortAsc was reset to True above, so only a descending mark sets it to False.
                    macColumns(iCtr1).SortAsc = False
                    mbSort = True
                End If

                'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.get_CellPicture. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Not TypeOf (.CellPicture(iCtr, 4, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then
                    ' A page-break mark is recorded only for a column that is also grouped.
                    macColumns(iCtr1).ColumnGroupBy = True
                    mbSort = True
                    'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.get_CellPicture. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Not TypeOf (.CellPicture(iCtr, 5, vbNullString)) Is MITAREXListBox.MITAREXNullImage Then
                        macColumns(iCtr1).PageBreak = True
                    End If
                End If
            Next iCtr
        End With

    End Sub

    ''' <summary>
    ''' Hands the form's addendum entries to the caller. The array is redimensioned to the same
    ''' upper bound and elements 1 to iUpper are assigned, leaving element 0 unset.
    ''' </summary>
    Public Sub GetAddendum(ByRef acAddendum() As MITAREXRptAddendum)

        Dim iCtr As Short
        Dim iUpper As Short

        ' The caller receives Nothing when the form holds no addendum.
        acAddendum = Nothing

        'UPGRADE_WARNING: Lower bound of collection macAddendum has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0ED00622-DDD0-47DC-97FF-41EF2D363C51"'
        iUpper = mobjUtility.GetUpper(macAddendum)

        ' A negative upper bound from GetUpper means there is nothing to copy, so the result stays
        ' Nothing.
        If iUpper < 0 Then Exit Sub

        ReDim acAddendum(iUpper)

        For iCtr = 1 To iUpper
            'UPGRADE_WARNING: Couldn't resolve default property of object acAddendum(iCtr). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            acAddendum(iCtr) = New MITAREXRptAddendum()
            ' The element created on the line above is replaced at once by the form's own element.
            acAddendum(iCtr) = macAddendum(iCtr)
        Next iCtr

    End Sub

    ''' <summary>
    ''' Reverse of GetAddendum: replaces the form's macAddendum with the caller's entries at indexes
    ''' 1 to iUpper. The form passes this same call pattern to mcReportMisc before showing its
    ''' dialog.
    ''' </summary>
    Public Sub ReportAddendum(ByRef acAddendum() As MITAREXRptAddendum)

        Dim iCtr As Short
        Dim iUpper As Short

        ' The previous addendum is discarded even when the caller's array turns out to be empty.
        macAddendum = Nothing

        'UPGRADE_WARNING: Lower bound of collection acAddendum has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0ED00622-DDD0-47DC-97FF-41EF2D363C51"'
        iUpper = mobjUtility.GetUpper(acAddendum)

        If iUpper < 0 Then Exit Sub

        ReDim macAddendum(iUpper)

        For iCtr = 1 To iUpper
            'UPGRADE_WARNING: Couldn't resolve default property of object macAddendum(iCtr). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            macAddendum(iCtr) = New MITAREXRptAddendum()
            macAddendum(iCtr) = acAddendum(iCtr)
        Next iCtr

    End Sub

    ''' <summary>
    ''' Passes the header, footer, addendum and always-print flags to mcReportMisc, shows the header
    ''' and footer dialog with Go, and reads the edited values back into form fields. Errors are
    ''' logged but not shown to the user.
    ''' </summary>
    Private Sub MMLoadHeadFootDialog()

        On Error GoTo ERRHandler

        With mcReportMisc
            ' The form's window handle is passed as a 32-bit integer for the dialog to use as its
            ' caller.
            .CallerhWnd = Me.Handle.ToInt32()
            .DisplayForm = .ModeReportHeadFoot
            .ReportHeader = mcHeader
            .ReportFooter = mcFooter
            .ReportAddendum(macAddendum)
            .ReportAlwaysPrintHeader = mcReportProperties.ReportAlwaysPrintHeader
            .ReportAlwaysPrintFooter = mcReportProperties.ReportAlwaysPrintFooter
            .ReportDefinitions = mbReportDefinitions
            .Go()
            ' On cancel, macAddendum and the three flags keep their previous values.
            If .HeaderCancelled Then Exit Sub
            .GetAddendum(macAddendum)
            ' The results go into form fields, not into mcReportProperties.
            ' MMUpdateReportProperties copies them into the property objects later.
            mbAlwaysPrintHdr = .ReportAlwaysPrintHeader
            mbAlwaysPrintFoot = .ReportAlwaysPrintFooter
            mbReportDefinitions = .ReportDefinitions
        End With

ExitHere:
        Exit Sub
ERRHandler:

        Err.Source = "frmReportFilter.MMLoadHeadFootDialog"
        WriteErrorLog(Err, "")
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' Same pattern as MMLoadHeadFootDialog, for the print and number-format options. There is no
    ''' cancel check, so the values are always read back after Go returns.
    ''' </summary>
    Private Sub MMLoadOptionsDialog()

        On Error GoTo ERRHandler

        With mcReportMisc
            .DisplayForm = .ModeReportOptions
            .CallerhWnd = Me.Handle.ToInt32()
            .ReportPrintLandscape = mcReportProperties.ReportPrintLandscape
            .ReportPrintAlignment = mcReportProperties.ReportPrintAlignment
            .ReportNegNumbersFormat = mcReportProperties.ReportNegNumbersFormat
            .ReportNumbersNoCents = mcReportProperties.ReportNumbersNoCents
            .ReportNumbersNoZeros = mcReportProperties.ReportNumbersNoZeros
            .ReportUpdateKBMReminders = mcReportProperties.ReportUpdateKBMReminders
            .ReportTextWrapping = mcReportProperties.ReportTextWrapping
            .ReportDoubleSpace = mcReportProperties.ReportDoubleSpace
            .Go()
            ' The options are held in form fields until MMUpdateReportProperties copies them into
            ' both property objects.
            mbLandscape = .ReportPrintLandscape
            miReportAlign = .ReportPrintAlignment
            miNegNumbers = .ReportNegNumbersFormat
            mbNumbersNoCents = .ReportNumbersNoCents
            mbNumbersNoZeros = .ReportNumbersNoZeros
            mbUpdateKBMReminders = .ReportUpdateKBMReminders
            mbTextWrapping = .ReportTextWrapping
            mbReportDoubleSpace = .ReportDoubleSpace
        End With

ExitHere:
        Exit Sub

ERRHandler:

        Err.Source = "frmReportFilter.MMLoadOptionsDialog"
        WriteErrorLog(Err, "")
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' Resets an input control according to a data type code. Numeric and money types get 0, and
    ''' CHAR also clears the Tag. A code not listed leaves the control unchanged.
    ''' </summary>
    Private Sub MMClearTextBox(ByRef cTextBox As System.Windows.Forms.Control, ByRef sType As String)

        Select Case sType
            Case "DATE"
                cTextBox.Text = String.Empty
            Case "NUMERIC", "DECIMAL"
                ' The integer 0 is assigned to the string Text property, so the box shows "0".
                cTextBox.Text = 0
            Case "CHAR"
                cTextBox.Text = String.Empty
                cTextBox.Tag = String.Empty
            Case "MONEY"
                cTextBox.Text = 0
            Case "BOOL"
                cTextBox.Text = String.Empty
        End Select

    End Sub

    ''' <summary>
    ''' Enables or disables a combo and sets its colours. The colour values from gobjMisc are
    ''' converted as OLE colours.
    ''' </summary>
    Private Sub MMFormatCombo(ByRef cCombo As System.Windows.Forms.Control, ByRef bEnable As Boolean)

        If bEnable Then
            cCombo.Enabled = True
            cCombo.BackColor = System.Drawing.ColorTranslator.FromOle(gobjMisc.mmEnabledBackground)
            cCombo.ForeColor = System.Drawing.ColorTranslator.FromOle(gobjMisc.mmEnabledText)
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object cCombo.ListIndex. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            gobjMisc.ComboFindString(cCombo, CStr(20), Nothing)
            cCombo.Enabled = False
            cCombo.BackColor = System.Drawing.ColorTranslator.FromOle(gobjMisc.mmDisabledBackground)
            cCombo.ForeColor = System.Drawing.ColorTranslator.FromOle(gobjMisc.mmDisabledText)
        End If

    End Sub

    ''' <summary>
    ''' Text-box version of MMFormatCombo. It takes its colours from mcMisc and converts them with
    ''' Color.FromName.
    ''' </summary>
    Private Sub MMFormatTextBox(ByRef cTextBox As System.Windows.Forms.Control, ByRef bEnable As Boolean)

        If bEnable Then
            cTextBox.Enabled = True
            cTextBox.BackColor = Color.FromName(mcMisc.mmEnabledBackground)
            cTextBox.ForeColor = Color.FromName(mcMisc.mmEnabledText)
        Else
            cTextBox.Enabled = False
            cTextBox.BackColor = Color.FromName(mcMisc.mmDisabledBackground)
            cTextBox.ForeColor = Color.FromName(mcMisc.mmDisabledText)
        End If

    End Sub

    ''' <summary>
    ''' An Indeterminate check box counts as unchecked for both flags.
    ''' </summary>
    Private Sub MMProcessFilterOptions()

        mbTotalsOnly = (chkSumOnly.CheckState = CheckState.Checked)
        mbSubTotalCount = (chkCountRows.CheckState = CheckState.Checked)

    End Sub

    ''' <summary>
    ''' Merges the user's column edits with macReorderedColumns. It then rebuilds
    ''' macReorderedColumns in the order shown in mclstColumns and appends the hidden columns with
    ''' width -1 at the end. Afterwards mbReorderedColumns is False.
    ''' </summary>
    Private Sub ProcessNewColumnOrder()

        On Error GoTo ERRHandler

        Dim iCtr As Short
        Dim iCtr1 As Short
        Dim iUpper As Short
        Dim lListCount As Short

        lListCount = CType(mclstColumns.ListCount, Short)

        miColumns = mobjUtility.GetUpper(macColumns)
        iUpper = mobjUtility.GetUpper(macReorderedColumns)

        'transfer old column information
        For iCtr = 1 To miColumns

            ' Entries are matched on OrigColumnName. When a match is found, the edited name,
            ' checked state and width are copied into the reordered entry, and that entry is
            ' copied back into macColumns with DataColumn reset to the element's index. An element
            ' with no match is left as it was. If several entries match, the last one wins.
            For iCtr1 = 1 To iUpper

                'if original column names match Then transfer everylhing Else just transfer new column name

                If macReorderedColumns(iCtr1).OrigColumnName = macColumns(iCtr).OrigColumnName Then
                    macReorderedColumns(iCtr1).ColumnName = macColumns(iCtr).ColumnName
                    macReorderedColumns(iCtr1).Checked = macColumns(iCtr).Checked
                    macReorderedColumns(iCtr1).ColumnWidth = macColumns(iCtr).ColumnWidth
                    macColumns(iCtr) = New MITAREXReportColumns()
                    macColumns(iCtr) = mobjUtility.CopyObject(macReorderedColumns(iCtr1))
                    macColumns(iCtr).DataColumn = iCtr
                End If

            Next iCtr1

        Next iCtr

        ' gacColumns gets the merged array before macReorderedColumns is rebuilt from it.
        CopyColumns(macColumns, gacColumns)

        Erase macReorderedColumns
        ' The array is cleared and redimensioned to miColumns, so every slot up to that bound must
        ' be filled again below.
        ReDim macReorderedColumns(miColumns)

        With mclstColumns
            For iCtr = 0 To lListCount - 1

                ' UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                iCtr1 = CType(.TextMatrix(iCtr, 0, Nothing), Short)

                ' make sure that .datacolumn does not get moved to another element
                ' in the new array - Also dimension new array as the move code
                ' does not dimension the new array

                macReorderedColumns(iCtr + 1) = New MITAREXReportColumns()
                ' List row iCtr becomes element iCtr + 1, so the array stays 1-based. Column 0 of
                ' the row gives the source index. Example: if row 0 holds index 3, element 1
                ' becomes a copy of macColumns(3) with DataColumn 1.
                macReorderedColumns(iCtr + 1) = mobjUtility.CopyObject(macColumns(iCtr1))
                macReorderedColumns(iCtr + 1).DataColumn = CType(iCtr + 1, Short)
            Next iCtr
        End With

        'move the zero width columns to the end of the list array
        For iCtr = 1 To miColumns
            'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(iCtr).ColumnWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If macColumns(iCtr).ColumnWidth = -1 Then
                ' Hidden columns continue after the last list row. Example: with 5 list rows and
                ' two columns of width -1, they go to slots 6 and 7. They keep the DataColumn they
                ' were copied with.
                lListCount = lListCount + 1
                macReorderedColumns(lListCount) = New MITAREXReportColumns()
                macReorderedColumns(lListCount) = mobjUtility.CopyObject(macColumns(iCtr))
            End If
        Next iCtr

        mbReorderedColumns = False

        Exit Sub

ERRHandler:

        Err.Source = "frmReportFilter.ProcessNewColumnOrder"
        ' The error is both shown and logged, and the method returns.
        DisplayError(Err)
        WriteErrorLog(Err, "")

    End Sub

    ''' <summary>
    ''' Copies names and checked state from mclstColumns back into macColumns, using column 0 of
    ''' each row as the array index. Column 2 holds the original name and column 3 the edited name.
    ''' A blank edited name keeps the current ColumnName. Unchecking a column sets its width to 0.
    ''' Checking a column that has width 0 gives it width 1200.
    ''' </summary>
    Private Sub MMProcessColumnList()

        On Error GoTo ERRHandler

        Dim iCtr As Short
        Dim iRow As Short
        Dim iColumn As Short

        With mclstColumns
            'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.ListCount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            iRow = CType(.ListCount - 1, Short)
            For iCtr = 0 To iRow
                'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                iColumn = CType(.TextMatrix(iCtr, 0, Nothing), Short)
                'UPGRADE_WARNING: Lower bound of collection macColumns has changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0ED00622-DDD0-47DC-97FF-41EF2D363C51"'
                If mobjUtility.GetUpper(macColumns) >= iColumn Then
                    'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If .TextMatrix(iCtr, 2, Nothing) = .TextMatrix(iCtr, 3, Nothing) Then
                        'column names are the same
                        'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iColumn).ColumnName = .TextMatrix(iCtr, 3, Nothing)
                        'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iColumn).OrigColumnName = .TextMatrix(iCtr, 2, Nothing)
                    Else
                        'column names differ
                        'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iColumn).OrigColumnName = .TextMatrix(iCtr, 2, Nothing)
                        'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If .TextMatrix(iCtr, 3, Nothing).Trim <> "" Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.TextMatrix. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            macColumns(iColumn).ColumnName = .TextMatrix(iCtr, 3, Nothing)
                        End If
                    End If

                    'UPGRADE_WARNING: Couldn't resolve default property of object objListbox.get_Checked. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If Not .Checked(iCtr) Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        macColumns(iColumn).ColumnWidth = 0
                        ' Width 0 together with Checked False is how the column is left out. The
                        ' Else branch gives a checked column with width 0 a width again.
                        macColumns(iColumn).Checked = False
                    Else
                        macColumns(iColumn).Checked = True
                        'UPGRADE_WARNING: Couldn't resolve default property of object macColumns().ColumnWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If macColumns(iColumn).ColumnWidth = 0 Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object macColumns(iColumn).ColumnWidth. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            macColumns(iColumn).ColumnWidth = 1200
                        End If
                    End If

                Else
                    ' A row whose index is beyond the array's bound ends the method. The rows
                    ' after it are not processed and CopyColumns is not reached.
                    Exit Sub
                End If
            Next iCtr
        End With

        ' gacColumns is updated only when every row was processed.
        CopyColumns(macColumns, gacColumns)

        Exit Sub

ERRHandler:

        Err.Source = "frmReportFilter.MMProcessColumnList"
        DisplayError(Err)
        WriteErrorLog(Err, "")

    End Sub

    ''' <summary>
    ''' Applies the filter choices in a fixed order: check-box options first, then totals when
    ''' mbTotal is set, then sort settings. It copies macColumns to gacColumns and
    ''' macReorderedColumns only when totals or sorting changed something.
    ''' </summary>
    Private Sub MMProcessFilterChoices()

        MMProcessFilterOptions()

        If mbTotal Then
            MMUpdateFilterTotals()
        End If
        ' MMSetupSortOrderList disables this tab when it listed no columns, so an empty grid is
        ' never read.
        If tabFilter.TabPages(3).Enabled Then 'no columns to order on
            MMUpdateFilterSort()
        End If

        ' mbSort is set only by MMUpdateFilterSort when a sort or group mark was found.
        If mbTotal Or mbSort Then
            CopyColumns(macColumns, gacColumns)
            CopyColumns(macColumns, macReorderedColumns)
        End If

    End Sub

    ''' <summary>
    ''' Copies the form fields set by the dialogs and filter options into both mcReportProperties
    ''' and gcReport.RptProperties. Each block sets the same 23 properties, so a property added to
    ''' one block needs the matching line in the other.
    ''' </summary>
    Private Sub MMUpdateReportProperties()

        With mcReportProperties
            .ReportMultiPractice = mbMultiPrac
            .ReportSelfPay = mbSelfPay
            .ReportEncounters = mbEncounters
            .ReportInvoices = mbInvoices
            .ReportAccounts = mbAccounts
            .ReportBudgets = mbBudgets
            .ReportUnpostedTrans = mbUnpostedTrans
            .ReportUnappliedTrans = mbUnappliedTrans
            .ReportTotalsOnly = mbTotalsOnly
            .SubTotalText = msSubTotal
            .ReportTotalText = msReportTotal
            .ReportPrintLandscape = mbLandscape
            .ReportPrintAlignment = miReportAlign
            .ReportNegNumbersFormat = miNegNumbers
            .ReportNumbersNoCents = mbNumbersNoCents
            .ReportNumbersNoZeros = mbNumbersNoZeros
            .ReportUpdateKBMReminders = mbUpdateKBMReminders
            .ReportTextWrapping = mbTextWrapping
            .ReportAlwaysPrintHeader = mbAlwaysPrintHdr
            .ReportAlwaysPrintFooter = mbAlwaysPrintFoot
            .SubTotalSum = mbSubTotalSum
            .SubTotalCount = mbSubTotalCount
            .ReportDoubleSpace = mbReportDoubleSpace
        End With

        ' Same values as the block above, so the global report object matches the form's property
        ' object.
        With gcReport.RptProperties
            .ReportMultiPractice = mbMultiPrac
            .ReportSelfPay = mbSelfPay
            .ReportEncounters = mbEncounters
            .ReportInvoices = mbInvoices
            .ReportAccounts = mbAccounts
            .ReportBudgets = mbBudgets
            .ReportUnpostedTrans = mbUnpostedTrans
            .ReportUnappliedTrans = mbUnappliedTrans
            .ReportTotalsOnly = mbTotalsOnly
            .SubTotalText = msSubTotal
            .ReportTotalText = msReportTotal
            .ReportPrintLandscape = mbLandscape
            .ReportPrintAlignment = miReportAlign
            .ReportNegNumbersFormat = miNegNumbers
            .ReportNumbersNoCents = mbNumbersNoCents
            .ReportNumbersNoZeros = mbNumbersNoZeros
            .ReportUpdateKBMReminders = mbUpdateKBMReminders
            .ReportTextWrapping = mbTextWrapping
            .ReportAlwaysPrintHeader = mbAlwaysPrintHdr
            .ReportAlwaysPrintFooter = mbAlwaysPrintFoot
            .SubTotalSum = mbSubTotalSum
            .SubTotalCount = mbSubTotalCount
            .ReportDoubleSpace = mbReportDoubleSpace
        End With

    End Sub

End Class
