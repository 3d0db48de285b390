#Region "Imports"

Imports GalraNo.[Shared]
Imports GalraNo.Epm.Components
Imports GalraNo.[Shared].CmnDlgs
Imports System.Runtime.InteropServices
Imports GalraNo.[Shared].UserSecurity
Imports GalraNo.[Shared].SysInfo
Imports MSXML2
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Base

#End Region

#Region "Interfaces"
#End Region

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "cTypes"
#End Region

#Region "Attributes Declarations"

    ''' <summary>
    ''' This is shown when marking another sort column would push the marked count above miColumns.
    ''' </summary>
    Const mmMsgNoSort As String = "Cannot sort report on this many columns." & vbNewLine & "Please uncheck a different column before selecting this one."

#End Region

#Region "cPositioning"
#End Region


#Region "Windows Form Designer generated code "

#End Region

#Region "cEvents"
#End Region

#Region "cDataGridView"

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  SetupDataGridView
    'Description :  Sets up the logical group grid with its AND/OR column
    '---------------------------------------------------------------------------------------------------
    Private Sub SetupDataGridView()

        ' ColumnCount must be set before the combo column is added. It creates the text column at
        ' index 0, and setting it afterwards would remove the combo column from the end.
        dgrdSingleGroup.ColumnCount = 1
        Dim cboColumn As System.Windows.Forms.DataGridViewComboBoxColumn

        With dgrdSingleGroup.ColumnHeadersDefaultCellStyle
            .BackColor = Color.Navy
            .ForeColor = Color.White
            .Font = New Font(dgrdSingleGroup.Font, FontStyle.Bold)
        End With

        With dgrdSingleGroup
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
            .CellBorderStyle = DataGridViewCellBorderStyle.Single
            .GridColor = Color.Black
            .RowHeadersVisible = False
            .Columns(0).Name = "Logical Group"
            ' CInt rounds halves to even. A grid width of 250 gives 212 here (from 212.5) and 35
            ' for the combo column at 14 percent.
            .Columns(0).Width = CInt(.Width * 0.85)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .Dock = DockStyle.None
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
        End With

        cboColumn = New System.Windows.Forms.DataGridViewComboBoxColumn
        cboColumn = CreateComboBoxColumn("AND/OR")
        SetAlternateChoicesUsingItems(cboColumn)
        dgrdSingleGroup.Columns.Add(cboColumn)
        ' This replaces the Width of 90 set in CreateComboBoxColumn. Index 1 is the combo column
        ' only because exactly one column comes before it.
        dgrdSingleGroup.Columns(1).Width = CInt(dgrdSingleGroup.Width * 0.14)

    End Sub

    Private Shared Sub SetAlternateChoicesUsingItems(ByRef comboboxColumn As System.Windows.Forms.DataGridViewComboBoxColumn)
        With comboboxColumn
            ' Cell values must match one of these items exactly. A DataGridView raises DataError
            ' when a combo cell holds a value not in Items.
            .Items.AddRange(New String() {"AND", "OR"})
        End With
    End Sub

    Private Function CreateComboBoxColumn(ByVal ColumnName As String) As System.Windows.Forms.DataGridViewComboBoxColumn
        Dim column As New System.Windows.Forms.DataGridViewComboBoxColumn
        With column
            .HeaderText = ColumnName
            .DropDownWidth = 160
            .Width = 90
            .MaxDropDownItems = 3
            .FlatStyle = FlatStyle.Standard
        End With
        Return column
    End Function

#End Region

#Region "cProperties"

    WriteOnly Property DisplayFilter() As Boolean
        Set(value As Boolean)
            mbDisplayFilter = value
        End Set
    End Property

    ReadOnly Property FilterUpdated() As Boolean
        Get
            FilterUpdated = mbFilter
        End Get
    End Property

    WriteOnly Property MMSecurity() As GalraNo.Epm.Components.Security.MITAREXSecurity
        Set(value As Epm.Components.Security.MITAREXSecurity)
            mcMainAppSecurity = value
        End Set
    End Property

    WriteOnly Property ReportFooter() As Epm.Components.Reports.Footer.MITAREXReportFooter
        Set(value As Epm.Components.Reports.Footer.MITAREXReportFooter)
            mcFooter = value
        End Set
    End Property

    WriteOnly Property ReportHeader() As Epm.Components.Reports.Header.MITAREXReportHeader
        Set(value As Epm.Components.Reports.Header.MITAREXReportHeader)
            mcHeader = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ReportProperties
    'Description :  sets report properties
    'Created     :  5/8/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    WriteOnly Property ReportProperties() As Epm.Components.Reports.Properties.MITAREXRptProperties
        Set(value As Epm.Components.Reports.Properties.MITAREXRptProperties)
            mcReportProperties = value
            ' MMSetupTotalsList reads the total and subtotal captions from mcReportProperties.
            gcReport.RptProperties = value

        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ReportCancelledAppts
    'Description :  sets limit information for cancelled appts
    'Created     :  9/5/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    ReadOnly Property ReportCancelledAppts() As Boolean
        Get
            ' This always returns False.
            Dim b As Boolean = False
            ReportCancelledAppts = b
        End Get
    End Property


    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ReportReMemorize
    'Description :  Sets the resave flag
    'Created     :  9/9/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Property ReportReMemorize() As Boolean
        Get
            ReportReMemorize = mbReSaveReport
        End Get
        Set(value As Boolean)
            mbReSaveReport = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  Cancelled
    'Description :  returns cancelled flag
    'Created     :  5/5/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Property Cancelled() As Boolean
        Get
            Cancelled = mbCancelled
        End Get
        Set(value As Boolean)
            mbCancelled = value
        End Set
    End Property
    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ReportCallBack
    'Description :  returns call back flag
    'Created     :  5/8/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Property ReportCallBack() As Boolean
        Get
            ReportCallBack = mbCallBack
        End Get
        Set(value As Boolean)
            mbCallBack = value
        End Set
    End Property
    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ValueFrom
    'Description :  gets or sets the from value
    'Created     :  2/6/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '   from value
    '---------------------------------------------------------------------------------------------------
    Property ValueFrom() As String
        Get
            ValueFrom = msValueFrom
        End Get
        Set(value As String)
            msValueFrom = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ValueTo
    'Description :  gets or sets the to value
    'Created     :  2/6/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    '
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '   to value
    '---------------------------------------------------------------------------------------------------
    Property ValueTo() As String
        Get
            ValueTo = msValueTo
        End Get
        Set(value As String)
            msValueTo = value
        End Set
    End Property

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  SaveFileReport
    'Description :  sets the variable which designates if the report should be saved to the server
    'Created     :  5/4/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'value                          Boolean                         set save report when true
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    WriteOnly Property SaveFileReport() As Boolean
        Set(value As Boolean)
            mbSave = value
        End Set
    End Property

    Property Years() As Short
        Get
            Years = miYears
        End Get
        Set(value As Short)
            miYears = value
        End Set
    End Property

    Property Month_Renamed() As Short
        Get
            Month_Renamed = miMonth
        End Get
        Set(value As Short)
            miMonth = value
        End Set
    End Property

    Property Days() As Short
        Get
            Days = miDays
        End Get
        Set(value As Short)
            miDays = value
        End Set
    End Property

    Property ColumnDateType() As Epm.Components.Reports.Columns.MITAREXReportColumns.DateType
        Get
            ColumnDateType = meDateType
        End Get
        Set(value As Epm.Components.Reports.Columns.MITAREXReportColumns.DateType)
            meDateType = value
        End Set
    End Property

#End Region

#Region "cEvents"
#End Region

#Region "cMethods"
#End Region

#Region "cFileHandling"

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMRemoveColFromGrouping
    'Description :  Removes the group by and sets default
    'Created     :  5/4/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'yType                          Byte                            Column type removing
    'Output Parameters:
    'Name                           Type                            Description
    'aColumns                                                       Column array
    'Returns
    '---------------------------------------------------------------------------------------------------
    Private Sub MMRemoveColFromGrouping(ByRef yType As Byte)
        ' Errors are logged and not passed to the caller.
        On Error GoTo subErr

        Dim iCol As Short
        With Me

            For iCol = 1 To miColumns
                If macColumns(iCol).ColumnType = yType Then
                    With macColumns(iCol)
                        .ColumnGroupBy = False
                        .SortOrder = -1
                        .PageBreak = False
                        ' A width of -1 drops the column from the column and totals lists, which
                        ' skip negative widths.
                        .ColumnWidth = -1
                    End With
                    ' Only the first column with this type is changed.
                    Exit For
                End If
            Next

        End With
subExit:
        Exit Sub
subErr:
        Err.Source = "frmReportFilter.MMRemoveColFromGrouping"
        WriteErrorLog(Err, "")
        Resume subExit
    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMMakeColVisible
    'Description :  Take the column type and set the column width to 0.
    'Created     :  6/9/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'yType                          Byte                            column type
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Private Sub MMMakeColVisible(ByRef yType As Byte)

        Dim iCol As Short
        With Me
            For iCol = 1 To miColumns
                With macColumns(iCol)
                    If .ColumnType = yType Then
                        ' A width of 0 brings the column back into the lists, since they only skip
                        ' negative widths. Only the first matching column changes. There is no
                        ' error handler here, so errors reach the caller.
                        .ColumnWidth = 0
                        Exit For
                    End If
                End With
            Next
        End With
subExit:
        Exit Sub
    End Sub
#End Region

#Region "cArrays"
#End Region

#Region "cCollections"
#End Region

#Region "cControlHelpers"

    Public Sub ReportColumns(ByRef cColumns() As Epm.Components.Reports.Columns.MITAREXReportColumns) 'Get new array for column types

        On Error GoTo subErr
        Dim iCol, iCount As Short

        iCount = mobjUtility.GetUpper(cColumns)

        ' When the input has no elements, the previous macColumns and miColumns stay unchanged.
        If iCount < 0 Then
            Exit Sub
        End If

        miColumns = iCount
        'UPGRADE_WARNING: Lower bound of array macColumns was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AD6F-476E-9AA8-A4C694AB68DB"'
        ReDim macColumns(miColumns)
        ' Slot 0 is left unset; every reader in this form loops from 1.
        For iCol = 1 To miColumns
            macColumns(iCol) = New Epm.Components.Reports.Columns.MITAREXReportColumns
            macColumns(iCol) = cColumns(iCol)
            'safeguard to ensure not empty
            If cColumns(iCol).ColumnWidth < 1 Then
                ' A width of 0 keeps the column listed but unchecked. Negative widths also drop it
                ' from the column and totals lists.
                macColumns(iCol).Checked = False 'clear check
            End If

        Next
subExit:
        Exit Sub
subErr:
        Err.Source = "frmReportFilter.ReportColumns"
        WriteErrorLog(Err, "")
        Resume subExit
    End Sub

    Public Sub ReportTempTables(ByRef cTempTbls() As Epm.Components.Reports.TempTables.BelraVo) 'Get new temp table structure

        On Error GoTo subErr
        Dim i, iCount As Short

        iCount = mobjUtility.GetUpper(cTempTbls)
        If iCount < 0 Then
            Exit Sub
        End If

        ' Slot 0 stays unset, matching the 1-based use of the other arrays.
        ReDim macTempTbls(iCount)
        For i = 1 To iCount
            macTempTbls(i) = New Epm.Components.Reports.TempTables.BelraVo
            macTempTbls(i) = cTempTbls(i)
        Next
subExit:
        Exit Sub
subErr:
        Err.Source = "frmReportFilter.ReportTempTables"
        WriteErrorLog(Err, "")
        Resume subExit
    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMCheckListForHiddenEntries
    'Description :  Loop thru the column names and set the hidden entires to "Hide"
    'Created     :  5/4/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'cListBox                       Control                         List box
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Private Sub MMCheckListForHiddenEntries(ByRef cListBox As System.Windows.Forms.ListBox)

        Dim i As Short
        With cListBox
            For i = 0 To .Items.Count - 1
                ' Items(i) is Object, so CellText and CellPicture are late-bound here. Only rows
                ' whose column 1 text is "Y" get the hide picture; others keep their current
                ' picture.
                If .Items(i).CellText(i, 1) = "Y" Then
                    .Items(i).CellPicture(i, 1) = pHide
                End If
            Next
        End With
    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  ReportFilterFields
    'Description :  read in array
    'Created     :  5/9/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'cColumns()                     Array                           Temp Table Struct
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Public Sub ReportFilterFields(ByRef cColumns() As Epm.Components.Reports.FilterFields.MITAREXRptFilterFields)   'Get new temp table structure

        Dim i, iCount As Short
        ' This is cleared before the bound check, so an empty input leaves no filter fields.
        ' ReportColumns and ReportTempTables instead keep their previous arrays in that case.
        macFilterFields = Nothing
        iCount = mobjUtility.GetUpper(cColumns)
        If iCount < 0 Then
            Exit Sub
        End If
        'UPGRADE_WARNING: Lower bound of array macFilterFields was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AD6F-476E-9AA8-A4C694AB68DB"'
        ReDim macFilterFields(iCount)
        For i = 1 To iCount
            macFilterFields(i) = New Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
            macFilterFields(i) = cColumns(i)
        Next
    End Sub

#End Region

#Region "cTabBtnHelpers"

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMSetTabOrder
    'Description :  This procedure can change the z-index of control arrays.  But it should NOT be treated as
    '               gospel for the z-order of all controls on a form.
    'Created     :  5/5/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'iTab                           Integer                         Indicates the tab to set the z-index order
    '                                                               for.
    '                                                               (  0 = Select columns
    '                                                                  2 = Sort order
    '                                                                  3 = Totals
    '                                                                  4 = Filter
    '                                                               )
    '
    'Output Parameters:
    'Name                           Type                            Description
    'none
    'Returns
    'none
    '---------------------------------------------------------------------------------------------------
    Private Sub MMSetTabOrder(ByRef iTab As Short)
        'Added currtabindex variable to set the z-index starting value.
        Dim currTabIndex As Short
        Dim iLoop As Short

        Select Case iTab

            Case 0  ' Select Columns Tab first tab

                lstColumns.TabIndex = 0
                currTabIndex = 0

            Case 1

            Case 12

            Case 2  ' Sort Order Tab second tab
                lstSort.TabIndex = 0
                currTabIndex = 0

            Case 3  ' Totals Tab third tab
                lstTotals.TabIndex = 0
                txtTotalCaption.TabIndex = 1
                txtSubTotalPrefix.TabIndex = 2
                chkSumOnly.TabIndex = 3
                chkCountRows.TabIndex = 4
                currTabIndex = 4

            Case 4  ' Filter Tab (Here filter tab happens to be the last tab on the form.

                currTabIndex = 4

        End Select

        ' Ensure all navigation buttons have tabs after the starting control.
        For iLoop = 0 To 4
            ' Buttons follow the tab's last control. Totals (currTabIndex 4) gives the buttons 5
            ' to 9, and so does Filter, though it sets no control of its own. Tabs 0, 2, 1, 12 and
            ' any unlisted value leave currTabIndex at 0, giving 1 to 5.
            cmdButton(iLoop).TabIndex = CShort(currTabIndex + iLoop + 1)
        Next

    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMCheckNumSortItems
    'Description :
    'Created     :  6/16/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'iRow                           Short                           row check
    'iCol                           Short                           column check
    'Output Parameters:
    'Name                           Type                            Description
    '
    'Returns
    '---------------------------------------------------------------------------------------------------
    Private Sub MMCheckNumSortItems(ByRef iRow As Short, ByRef iCol As Short)
        On Error GoTo subErr

        Dim i As Short
        Dim iCount As Short

        With mclstSort
            ' iCount adds at most one per row, so the limit can only be passed when the sort list
            ' holds more rows than miColumns. Shorter lists return here without counting.
            If .ListCount < miColumns Then
                Exit Sub
            Else
                iCount = 0
                For i = 0 To .ListCount - 1
                    If .CellPicture(i, 2) IsNot Nothing Or .CellPicture(i, 3) IsNot Nothing Then
                        iCount = iCount + 1
                    End If
                Next

                ' The cell just marked at iRow, iCol is cleared, undoing the mark that went over
                ' the limit. For example, with miColumns at 5, six rows marked in column 2 or 3
                ' clear the latest one.
                If iCount > miColumns Then
                    .CellPicture(iRow, iCol) = Nothing
                    MsgBox(mmMsgNoSort, MsgBoxStyle.Information + vbOKOnly)
                End If
            End If
        End With
subExit:
        Exit Sub
subErr:
        Err.Source = "frmReportFilter.MMCheckNumSortItems"
        WriteErrorLog(Err, "")
        Resume subExit
    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMSetupTotalsList
    'Description :  Sets up the totals list box
    'Created     :  6/4/2003
    'Modified    :  4/26/2011 - Modified to render components in better managed code format.
    '
    'Input Parameters:
    'Name                           Type                            Description
    'none
    'Output Parameters:
    '   none
    'Returns
    'none
    '---------------------------------------------------------------------------------------------------
    Private Sub MMSetupTotalsList()
        On Error GoTo subErr

        'Added variable iTempListRow for repeated use in adding items to the list box
        Dim iCol As Short
        Dim iListRow As Short
        Dim iTempListRow As Short
        mclstTotals.SetDefault(lstTotals)
        ' Using With to handle all repeat references to mclstTotals.
        With mclstTotals

            .MMMisc = gobjMisc
            .MMODBC = gobjODBC
            .Clear()
            .Columns = 6
            .ColumnWidth(0) = 0
            ' After the zero-width index column, the five columns take 40/15/15/15/15 percent of
            ' the list width. A width of 500 gives 200 and four of 75.
            .ColumnWidth(1) = .Width * 0.4
            .ColumnWidth(2) = .Width * 0.15
            .ColumnWidth(3) = .Width * 0.15
            .ColumnWidth(4) = .Width * 0.15
            .ColumnWidth(5) = .Width * 0.15
            .ColumnText(0) = String.Empty
            .ColumnText(1) = "Column"
            .ColumnText(2) = "Sum"
            .ColumnText(3) = "Average"
            .ColumnText(4) = "Count"
            .ColumnText(5) = "Totals"
            .ColumnStyle(2) = 2
            .ColumnStyle(3) = 2
            .ColumnStyle(4) = 2
            .ColumnStyle(5) = 2
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False

            'initialize iListRow variable
            iListRow = 0
            For iCol = 1 To miColumns
                If Not macColumns(iCol).ColumnWidth < 0 And Not macColumns(iCol).ColumnName = String.Empty Then
                    ' Column 0 receives the macColumns index that MMUpdateFilterTotals reads back
                    ' through TextMatrix, so it must stay the array index and not a list position.
                    .AddItem(CStr(iCol) & vbTab & macColumns(iCol).ColumnName & vbTab & String.Empty, -333)

                    'save the tempory row number. Same thing done a second time down the code.  I chose this approach so that there will not be two numbers
                    'to manage.
                    iTempListRow = .ListCount - 1

                    'Sets empty cells with no picture.
                    .CellPicture(iTempListRow, 2) = Nothing
                    .CellPicture(iTempListRow, 3) = Nothing
                    .CellPicture(iTempListRow, 4) = Nothing
                    .CellPicture(iTempListRow, 5) = Nothing

                    If macColumns(iCol).SubTotal And Not (macColumns(iCol).ColumnGroupBy) Then
                        Select Case macColumns(iCol).SubTotalType
                            Case mclstTotals.eSubType.SUM
                                .CellPicture(iTempListRow, 2) = pCheck
                                .CellPictureAlign(iTempListRow, 2) = mclstTotals.ePictureHAlign.Center
                            Case mclstTotals.eSubType.AVE
                                .CellPicture(iTempListRow, 3) = pCheck
                                .CellPictureAlign(iTempListRow, 3) = mclstTotals.ePictureHAlign.Center
                            Case mclstTotals.eSubType.CNT
                                .CellPicture(iTempListRow, 4) = pCheck
                                .CellPictureAlign(iTempListRow, 4) = mclstTotals.ePictureHAlign.Center
                        End Select
                    End If
                    ' Grouped columns get "n/a" in all four total cells, and the subtotal pictures
                    ' above are skipped for them. The ColumnCount check below runs afterwards and
                    ' has no grouping test.
                    If macColumns(iCol).ColumnGroupBy Then
                        .CellText(iTempListRow, 2) = mmNoTotal
                        .CellText(iTempListRow, 3) = mmNoTotal
                        .CellText(iTempListRow, 4) = mmNoTotal
                        .CellText(iTempListRow, 5) = mmNoTotal
                    End If
                    If macColumns(iCol).ColumnCount Then
                        .CellPicture(iTempListRow, 4) = pCheck
                        .CellPictureAlign(iTempListRow, 4) = mclstTotals.ePictureHAlign.Center
                    End If
                    If macColumns(iCol).CalcColumn And Not (macColumns(iCol).ColumnGroupBy) Then
                        .CellPicture(iTempListRow, 5) = pCheck
                        .CellPictureAlign(iTempListRow, 5) = mclstTotals.ePictureHAlign.Center
                    End If

                    Select Case macColumns(iCol).FilterType
                        ' Numeric and account-segment types get "n/a" in any unchecked Sum,
                        ' Average and Totals cell, while Count is left alone. Filter types matched
                        ' by neither case get no text.
                        Case Is = mclsGeneral.enumFilterTypes.eNumValue, mclsGeneral.enumFilterTypes.eDecimalValue, _
                            mclsGeneral.enumFilterTypes.eAccountSegValue, mclsGeneral.enumFilterTypes.eAccountSegItem
                            If .CellPicture(iTempListRow, 2) Is Nothing Then
                                .CellText(iTempListRow, 2) = mmNoTotal
                            End If
                            If .CellPicture(iTempListRow, 3) Is Nothing Then
                                .CellText(iTempListRow, 3) = mmNoTotal
                            End If
                            If .CellPicture(iTempListRow, 5) Is Nothing Then
                                .CellText(iTempListRow, 5) = mmNoTotal
                            End If
                        Case 1
                            ' For type 1, an empty ColumnFormat marks the unchecked cells "n/a". A
                            ' set format leaves them blank instead.
                            If macColumns(iCol).ColumnFormat = String.Empty Then
                                If .CellPicture(iTempListRow, 2) Is Nothing Then
                                    .CellText(iTempListRow, 2) = mmNoTotal
                                End If
                                If .CellPicture(iTempListRow, 3) Is Nothing Then
                                    .CellText(iTempListRow, 3) = mmNoTotal
                                End If
                                If .CellPicture(iTempListRow, 5) Is Nothing Then
                                    .CellText(iTempListRow, 5) = mmNoTotal
                                End If
                            Else
                                If .CellPicture(iTempListRow, 2) Is Nothing Then
                                    .CellText(iTempListRow, 2) = String.Empty
                                End If
                                If .CellPicture(iTempListRow, 3) Is Nothing Then
                                    .CellText(iTempListRow, 3) = String.Empty
                                End If
                                If .CellPicture(iTempListRow, 5) Is Nothing Then
                                    .CellText(iTempListRow, 5) = String.Empty
                                End If
                            End If
                    End Select
                End If
            Next iCol
            If mbSubTotalCount Then
                chkCountRows.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkCountRows.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With
        ' Captions come from mcReportProperties, so ReportProperties must be set before this runs.
        ' If it is Nothing, the error is logged and both boxes keep their current text.
        txtTotalCaption.Text = mcReportProperties.ReportTotalText

        txtSubTotalPrefix.Text = mcReportProperties.SubTotalText

        ' A normal run leaves here; the handler resumes at subExit at the end of the procedure.
        Exit Sub
subErr:
        Err.Source = "frmReportFilter.MMSetupTotalsList"
        WriteErrorLog(Err, "")
        Resume subExit
subExit:

    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMUpdateFilterTotals
    'Description :  loop thru the totals list
    'Created     :  6/4/2003
    'Modified    :
    '
    'Input Parameters:
    'Name                           Type                            Description
    'none
    'Output Parameters:
    '   none
    'Returns
    'none
    '---------------------------------------------------------------------------------------------------
    Private Sub MMUpdateFilterTotals()
        On Error GoTo subErr

        With mclstTotals
            Dim iRow As Short
            Dim iCol As Short
            ' Reading macColumns(1) raises when no columns were loaded. The handler then logs and
            ' returns before any column setting is cleared.
            Dim bGroupBy As Boolean = macColumns(1).ColumnGroupBy

            ' clear out the totals settings
            For iCol = 1 To miColumns
                ' Every column is reset before the list is read. Columns with no row in the totals
                ' list (negative width or empty name) therefore always end with all totals off.
                macColumns(iCol).CalcColumn = False
                macColumns(iCol).ColumnCount = False 'has been managed in specific column type setting below.
                macColumns(iCol).SubTotal = False
                macColumns(iCol).SubTotalType = Epm.Components.Reports.Columns.MITAREXReportColumns.SubTotals.NONE
                macColumns(iCol).ReportTotal = False
                macColumns(iCol).ReportTotalType = Epm.Components.Reports.Columns.MITAREXReportColumns.SubTotals.NONE
            Next

            'go thru each total column and save totals setting
            mbSubTotalSum = False
            For iRow = 0 To .ListCount - 1
                ' Column 0 holds the macColumns index written by MMSetupTotalsList. This lets each
                ' row map back to its column even though skipped columns leave gaps in the list. A
                ' non-numeric value there raises, and the error is logged.
                iCol = CShort(.TextMatrix(iRow, 0))
                ' Any picture other than MITAREXNullImage counts as a check. The ElseIf chain makes
                ' sum, average and count exclusive, with sum winning over average and average over
                ' count. The chosen type goes to both the subtotal and the report total.
                If Not (TypeOf .CellPicture(iRow, mclstTotals.eTotType.SUB_SUM) Is Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                    macColumns(iCol).SubTotal = True
                    macColumns(iCol).SubTotalType = mclstTotals.eSubType.SUM
                    macColumns(iCol).ReportTotal = True
                    macColumns(iCol).ReportTotalType = mclstTotals.eSubType.SUM
                ElseIf Not (TypeOf .CellPicture(iRow, mclstTotals.eTotType.SUB_AVE) Is Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                    macColumns(iCol).SubTotal = True
                    macColumns(iCol).SubTotalType = mclstTotals.eSubType.AVE
                    macColumns(iCol).ReportTotal = True
                    macColumns(iCol).ReportTotalType = mclstTotals.eSubType.AVE
                ElseIf Not (TypeOf .CellPicture(iRow, mclstTotals.eTotType.SUB_CNT) Is Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                    macColumns(iCol).SubTotal = True
                    macColumns(iCol).SubTotalType = mclstTotals.eSubType.CNT
                    macColumns(iCol).ReportTotal = True
                    macColumns(iCol).ReportTotalType = mclstTotals.eSubType.CNT
                    macColumns(iCol).ColumnCount = True
                End If

                ' The Totals cell is read separately from the subtotal type, so a row can set
                ' CalcColumn together with any one of sum, average or count. mbSubTotalSum ends
                ' True if any row has it.
                If Not (TypeOf .CellPicture(iRow, mclstTotals.eTotType.TOT_SUM) Is Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage) Then
                    macColumns(iCol).CalcColumn = True
                    mbSubTotalSum = True
                End If
            Next

            If txtSubTotalPrefix.Text = String.Empty Then
                msSubTotal = txtSubTotalPrefix.Text
            Else
                ' A non-empty prefix gets exactly one trailing space unless it already ends in
                ' one. "Subtotal" becomes "Subtotal ", "Subtotal " stays as is, and an empty
                ' prefix stays empty.
                msSubTotal = txtSubTotalPrefix.Text & IIf(Microsoft.VisualBasic.Strings.Right(txtSubTotalPrefix.Text, 1) = " ", String.Empty, " ")
            End If

            msReportTotal = txtTotalCaption.Text
        End With
subExit:
        Exit Sub
subErr:
        Err.Source = "frmReportFilter.MMUpdateFilterTotals"
        WriteErrorLog(Err, "")
        Resume subExit
    End Sub

    '---------------------------------------------------------------------------------------------------
    'Procedure   :  MMSetupAvailColumnList
    'Description :  Setup the available columns list box
    'Created     :  6/3/2003
    'Modified    :  6/26/2003 - updates the column information
    '
    'Input Parameters:
    'Name                           Type                            Description
    'none
    'Output Parameters:
    '   none
    'Returns
    'none
    '---------------------------------------------------------------------------------------------------

    Private Sub MMSetupAvailColumnList()

        Dim iCol As Short

        mclstColumns.SetDefault(lstColumns)
        ' Using With to handle all repeat references to mclstColumns.
        'Setup columns list box properties
        With mclstColumns
            .MMMisc = gobjMisc
            .MMODBC = gobjODBC
            .Clear()
            .Columns = 4
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gobjMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 0
            .ColumnWidth(3) = .Width * 0.9
            .ColumnText(3) = "Column Name"
            .ColumnStyle(0) = 256
            .ColumnStyle(1) = 256
            .ColumnStyle(2) = 256
            .UseCheckBox(1)
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False

            ' miColumns is recounted from the upper bound of macColumns, replacing any earlier
            ' count. Slot 0 is never read, so the loop runs from 1 to that bound.
            miColumns = mobjUtility.GetUpper(macColumns)

            ' populate the available columns list box and preset the totals column

            'Loop to read current columns dimensioned array macColumns()
            For iCol = 1 To miColumns
                ' Columns with a negative width or an empty name are left out. A width of 0 still
                ' lists the column. MMSetupTotalsList applies the same test, so both lists are
                ' built from the same columns.
                If Not macColumns(iCol).ColumnWidth < 0 And Not macColumns(iCol).ColumnName = String.Empty Then

                    ' The four fields fill the hidden index column, the checkbox column, the
                    ' hidden original-name column and the shown name. The original-name field
                    ' falls back to ColumnName when OrigColumnName is empty.
                    .AddItem(CStr(iCol) & vbTab & String.Empty & vbTab & IIf(macColumns(iCol).OrigColumnName = String.Empty, macColumns(iCol).ColumnName, macColumns(iCol).OrigColumnName) & vbTab & macColumns(iCol).ColumnName, -333)

                    ' Grouped columns always show as checked, even when Checked is False.
                    .Checked(.ListCount - 1) = macColumns(iCol).Checked Or macColumns(iCol).ColumnGroupBy

                End If
            Next

        End With

        'make the column list first in the tab order (safeguard in case User click on tab before column list).
        lstColumns.TabIndex = 0
    End Sub

#End Region

End Class
