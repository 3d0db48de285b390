' Moves the stored-procedure/view tab of the report filter form between its grids and the global
' report object, and does small clearing and input-limit work for the template, procedure and
' custom filter tabs. SetupDataGridViewSP builds the column and parameter grids and sets ColAdd,
' which the parameter grid's handlers check before they act. Choosing an item in cboSPList calls
' LoadSPParameters or LoadViewColumns and disables the other tabs. GetDataFromGlobalReportStorProc
' copies the first DbObject of gcReport onto the grids, and SetDataToGlobalReportStorProc writes
' the grids back by replacing every DbObject with one new one. ConvertFieldFilterValueToInteger
' turns the filter text shown in the grids into the integer code saved on each column.
#Region "Imports"

Option Strict Off
Option Explicit On

#End Region

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Variable declaration"
	
#End Region

#Region "Code for StorProc Tab"

    ''' <summary>
    ''' Rebuilds gcReport.DbObjects from the tab: one DbObject for the name in cboSPList, one
    ''' ZALRONIXColumn per row of dgrdSPColumns and, for a stored procedure only, one per row of
    ''' dgrdSPParameters. Any error jumps to Err, which reports and logs it and leaves through Done,
    ''' so rows after the failing one are not added.
    ''' </summary>
    Private Sub SetDataToGlobalReportStorProc()

        On Error GoTo Err

        Dim eFieldType As ZALRONIXColumn.FieldType
        Dim elements As ZALRONIXDbObject.DbObjectType
        Dim Index As Short
        Dim AddedDbObject As ZALRONIXDbObject
        Dim dgrColumn As DataGridViewRow
        Dim clmColumn As ZALRONIXColumn
        Dim dgvcCell As DataGridViewColumn
        Dim sColName As String

        'When report is retrieved from the server, it stores the Stored Procedure/View information at
        'index=0 of Objects Collection. Therefore removing it here.
        If gcReport.DbObjects IsNot Nothing Then
            'Remove all the Db objects from the collection for the changes
            For Index = gcReport.DbObjects.Count - 1 To 0 Step -1
                ' Deleting from the last index down keeps the remaining indexes valid while items
                ' are removed; afterwards the collection is empty, so the object added next sits
                ' at index 0, where GetDataFromGlobalReportStorProc reads it.
                gcReport.DbObjects.Delete(Index)
            Next
        End If

        'Getting the Report type Selected either Stored Procedure or View
        If chkSPStoredProc.Checked Then
            elements = ZALRONIXDbObject.DbObjectType.StoredProcedure
        ElseIf chkSPView.Checked Then
            elements = ZALRONIXDbObject.DbObjectType.View
        Else
            ' With neither box checked the object is still added, typed NotDefind; on reload
            ' GetDataFromGlobalReportStorProc then clears the tab's dirty flag and reads nothing
            ' back.
            elements = ZALRONIXDbObject.DbObjectType.NotDefind
        End If

        'Adding the selected Stored Procedure/View to the global Report
        With gcReport.DbObjects
            AddedDbObject = .Add(cboSPList.Text.Trim(), elements, Nothing)
            AddedDbObject.Selected = True
        End With

        'Adding the columns to the Stored Procedure/View from the DatagridView of column
        Index = 0
        ' Cell layout relied on here, as built by SetupDataGridViewSP: cell 0 holds the column
        ' name in Value and, in Tag, a string that ParseStringSP splits into ODBC type, length and
        ' null flag; cell 1 holds the filter text, cell 2 the value and cell 3 the check box.
        For Each dgrColumn In dgrdSPColumns.Rows

            clmColumn = New ZALRONIXColumn

            Dim IsNull As Boolean                                   'Is Null Column
            Dim ODBCDataType As String = String.Empty               'ODBC type
            Dim FieldLength As String = String.Empty                'Field Length.
            Dim tempODBCDataType As String = String.Empty           'Used in ParseStringSP method

            'Get the Column Information for the DataGridView Row cells
            sColName = CStr(dgrColumn.Cells(0).Tag)
            ' The values used below are those ParseStringSP leaves in ODBCDataType, FieldLength
            ' and IsNull; SelectFieldType maps the ODBC type to the FieldType used both for
            ' DataType and for choosing the code table in ConvertFieldFilterValueToInteger.
            mobjUtility.ParseStringSP(sColName, tempODBCDataType, ODBCDataType, FieldLength, IsNull)
            eFieldType = ZALRONIXColumn.FieldType.NoFilterType
            eFieldType = mobjUtility.SelectFieldType(ODBCDataType)

            With clmColumn
                .DataType = eFieldType
                .ColumnName = dgrColumn.Cells(0).Value
                ' The check box in cell 3 sets both SPCheckedColumn and SelectedReportColumn, so a
                ' checked row is also selected for the report.
                .SPCheckedColumn = dgrColumn.Cells(3).Value
                .SelectedReportColumn = dgrColumn.Cells(3).Value
                ' CShort fails on an empty or non-numeric length, which sends control to Err.
                .SPColumnLength = CShort(FieldLength)
                .SPColumnODBCDataType = ODBCDataType
                .SPColumnSQLNull = IsNull
                ' The filter is saved as an integer code; text in cell 1 that the table for
                ' eFieldType does not list is stored as 0.
                .FieldFilter_Renamed = ConvertFieldFilterValueToInteger(CStr(dgrColumn.Cells(1).Value), eFieldType)
                .FieldValue = CStr(dgrColumn.Cells(2).Value)
            End With

            AddedDbObject.Columns.Add(clmColumn)
            dgvcCell = Nothing
        Next

        'Adding the parameters to the Stored Procedure/View from the DatagridView of column parameters
        If chkSPStoredProc.Checked Then
            ' Parameter rows carry no length, check state or selection, only name, type, null
            ' flag, filter and value.
            For Each dgrColumn In dgrdSPParameters.Rows

                clmColumn = New ZALRONIXColumn

                Dim IsNull As Boolean                                   'Is Null Column
                Dim ODBCDataType As String = String.Empty               'ODBC type
                Dim FieldLength As String = String.Empty                'Field Length.
                Dim tempODBCDataType As String = String.Empty           'Used in ParseStringSP method

                'Get the Column Information for the DataGridView Row cells
                sColName = CStr(dgrColumn.Cells(0).Tag)
                mobjUtility.ParseStringSP(sColName, tempODBCDataType, ODBCDataType, FieldLength, IsNull)
                eFieldType = ZALRONIXColumn.FieldType.NoFilterType
                eFieldType = mobjUtility.SelectFieldType(ODBCDataType)

                With clmColumn
                    .DataType = eFieldType
                    .ColumnName = dgrColumn.Cells(0).Value
                    .SPColumnODBCDataType = ODBCDataType
                    .SPColumnSQLNull = IsNull
                    .FieldFilter_Renamed = ConvertFieldFilterValueToInteger(CStr(dgrColumn.Cells(1).Value), eFieldType)
                    ' Appending an empty string turns a Nothing cell value into an empty string
                    ' instead of passing Nothing on.
                    .FieldValue = dgrColumn.Cells(2).Value & ""
                End With

                AddedDbObject.ParameterColumns.Add(clmColumn)
                dgvcCell = Nothing
            Next
        End If

Done:
        Exit Sub

' Names this method as the error source, shows the error, writes it to the log and resumes at
' Done, so no error reaches the caller.
Err:
        Err.Source = "frmReportFilter.SetDataToGlobalReportStorProc"
        DisplayError(Err)
        WriteErrorLog(Err, "")
        Resume Done

    End Sub

    ''' <summary>
    ''' Restores the tab from gcReport: reads the first DbObject's type into the two check boxes,
    ''' selects its name in cboSPList and copies saved filter, value and check state onto grid rows
    ''' whose name cell matches a saved column or parameter name. With no DbObjects nothing changes;
    ''' rows without a matching saved name keep their current cells.
    ''' </summary>
    Private Sub GetDataFromGlobalReportStorProc()

        Dim ColumnCnt, i As Integer
        Dim row As Short

        ColumnCnt = 0 : row = 0

        'If Stored Procedure exists the retrieve, always stored at (0)
        If gcReport.DbObjects.Count > 0 Then
            If gcReport.DbObjects(0).ReportDbObjectType = ZALRONIXDbObject.DbObjectType.StoredProcedure Then
                chkSPStoredProc.Checked = True
                chkSPView.Checked = False
            ElseIf gcReport.DbObjects(0).ReportDbObjectType = ZALRONIXDbObject.DbObjectType.View Then
                chkSPView.Checked = True
                chkSPStoredProc.Checked = False
            Else
                chkSPView.Checked = False
                chkSPStoredProc.Checked = False
                ' An untyped object leaves both check boxes cleared and the tab marked not dirty,
                ' and nothing further is read back.
                gcReport.Tabs("StorProc").TabDirty = False
                Exit Sub
            End If

            PopulateSPViewComboBox()

            'Loop to add the selected Stored Procedure to the Combo Box
            For i = 0 To cboSPList.Items.Count - 1
                If cboSPList.Items.Item(i).ToString = gcReport.DbObjects(0).DBObjectName Then
                    cboSPList.SelectedIndex = i
                End If
            Next

            'Loop to retrieve the Stored Procedure parameters
            For ColumnCnt = 0 To gcReport.DbObjects(0).ParameterColumns.Count - 1
                For row = 0 To dgrdSPParameters.Rows.Count - 1
                    ' Saved parameters are matched to grid rows by exact name; a name shared by
                    ' several rows updates each of them.
                    If gcReport.DbObjects(0).ParameterColumns(ColumnCnt).ColumnName = dgrdSPParameters.Rows(row).Cells(0).Value.ToString Then
                        Dim dgvcbSingleGroup As DataGridViewComboBoxColumn
                        dgvcbSingleGroup = dgrdSPParameters.Columns(2)
                        ' A combo box cell only accepts values present in its column's Items, so a
                        ' saved value not already offered is added to the column list first and
                        ' then assigned.
                        If Not dgvcbSingleGroup.Items.Contains(gcReport.DbObjects(0).ParameterColumns(ColumnCnt).FieldValue) Then
                            dgvcbSingleGroup.Items.Add(gcReport.DbObjects(0).ParameterColumns(ColumnCnt).FieldValue)
                            dgrdSPParameters.Rows(row).Cells(2).Value = dgvcbSingleGroup.Items(dgvcbSingleGroup.Items.Count - 1)
                        Else
                            dgrdSPParameters.Rows(row).Cells(2).Value = gcReport.DbObjects(0).ParameterColumns(ColumnCnt).FieldValue
                        End If
                    End If
                Next row
            Next ColumnCnt

            'Loop to retrieve the columns of Stored Procedure
            For ColumnCnt = 0 To gcReport.DbObjects(0).Columns.Count - 1
                For row = 0 To dgrdSPColumns.Rows.Count - 1
                    If gcReport.DbObjects(0).Columns(ColumnCnt).ColumnName = dgrdSPColumns.Rows(row).Cells(0).Value.ToString Then
                        Dim dgccSingleGroup As DataGridViewComboBoxCell
                        dgrdSPColumns.Rows(row).Cells(2).Value = gcReport.DbObjects(0).Columns(ColumnCnt).FieldValue
                        '//Bug #33799 - Column checkbox should be disabled when one of them is grouped by select the group by colum from single group tab

                        If macColumns(ColumnCnt + 1).ColumnGroupBy = True Then
                            'Bug# 40204 Set the class column property SPCheckedColumn
                            gcReport.DbObjects(0).Columns(ColumnCnt).SPCheckedColumn = True
                        Else
                            gcReport.DbObjects(0).Columns(ColumnCnt).SPCheckedColumn = macColumns(ColumnCnt + 1).Checked
                        End If
                        dgrdSPColumns.Rows(row).Cells(3).Value = gcReport.DbObjects(0).Columns(ColumnCnt).SPCheckedColumn
                        dgccSingleGroup = dgrdSPColumns.Rows(row).Cells(1)
                        ' The filter cell receives FieldFilterValue, not the integer
                        ' FieldFilter_Renamed that SetDataToGlobalReportStorProc writes.
                        dgccSingleGroup.Value = gcReport.DbObjects(0).Columns(ColumnCnt).FieldFilterValue
                    End If
                Next row
            Next ColumnCnt
        End If

    End Sub

    ''' <summary>
    ''' Maps filter text to its saved integer code with a separate table per field type; codes are
    ''' not positions in the LoadComparisonFilterCombo lists. Example: Contains on a Text_Field
    ''' gives 11, On or After on a Date_Field gives 5. Text missing from the matching table, and any
    ''' field type not listed, give 0. A parameter row, whose only choice is Equal, gives 1 for a
    ''' text type but 0 for numeric or date types.
    ''' </summary>
    Private Function ConvertFieldFilterValueToInteger(ByVal FieldFilterValue As String, ByVal FieldFilterType As ZALRONIXColumn.FieldType) As Integer

        Dim Index As Integer = 0

        Select Case FieldFilterType
            Case ZALRONIXColumn.FieldType.Numeric_Field, ZALRONIXColumn.FieldType.Decimal_Field
                Select Case FieldFilterValue
                    Case "<none>" : Index = 0
                    Case "=" : Index = 1
                    Case "<>" : Index = 2
                    Case ">" : Index = 3
                    Case "<" : Index = 4
                    Case "IN" : Index = 5
                    Case "NOT IN" : Index = 6

                End Select

            Case ZALRONIXColumn.FieldType.Text_Field
                Select Case FieldFilterValue
                    Case "<none>" : Index = 0
                    Case "Equal" : Index = 1
                    Case "Not Equal" : Index = 2
                    Case "Like" : Index = 5
                    Case "Contains" : Index = 11
                    Case "IN" : Index = 9
                    Case "NOT IN" : Index = 10

                End Select

            Case ZALRONIXColumn.FieldType.Date_Field, ZALRONIXColumn.FieldType.DateTime_Field
                Select Case FieldFilterValue
                    Case "<none>" : Index = 0
                    Case "On" : Index = 1
                    Case "Not On" : Index = 2
                    Case "After" : Index = 3
                    Case "Before" : Index = 4
                    ' Both spellings give the same code, so saved values written either way
                    ' convert alike.
                    Case "OnOrAfter", "On or After" : Index = 5
                    Case "OnOrBefore", "On or Before" : Index = 6
                    Case "Between" : Index = 7

                End Select

        End Select

        ConvertFieldFilterValueToInteger = Index

    End Function

    ''' <summary>
    ''' Builds either grid: column 0 Name (read-only), column 1 Filter, column 2 Value, and for
    ''' SPColumn a column 3 check box with a header check box laid over it. Widths are fractions of
    ''' the grid width; for a 500-pixel grid they come to 195, 100 and 200 for parameters, or 195,
    ''' 100, 150 and 50 for columns.
    ''' </summary>
    Private Sub SetupDataGridViewSP(ByRef objDataGrd As DataGridView, ByVal eColumnParameter As SPColumnParameter)

        With objDataGrd
            ' ColumnCount 1 leaves exactly one column, which becomes Name below; the rest are
            ' appended, so this call order fixes the indexes 1 to 3 used throughout the form.
            .ColumnCount = 1

            'Defining the property of the DataGridView
            With .ColumnHeadersDefaultCellStyle
                .BackColor = Color.Navy
                .ForeColor = Color.White
                ' The header font is the bold form of dgrdSingleGroup's font, not of the grid
                ' being set up.
                .Font = New Font(dgrdSingleGroup.Font, FontStyle.Bold)
            End With
            With .DefaultCellStyle
                .SelectionBackColor = Color.White
                .SelectionForeColor = Color.Black
            End With
            With objDataGrd
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders
                .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                .CellBorderStyle = DataGridViewCellBorderStyle.Single 'Single
                .GridColor = Color.Black
                .RowHeadersVisible = False
                ' EditOnEnter opens the editor as soon as a cell is entered, which raises
                ' EditingControlShowing for the Value column.
                .EditMode = DataGridViewEditMode.EditOnEnter
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .MultiSelect = False
                .Dock = DockStyle.None

                'Adding three columns and defining their property
                With .Columns(0)
                    .Name = "Name"
                    .HeaderText = "Column"
                    .Width = Convert.ToInt16(objDataGrd.Width * 0.39)
                    .ReadOnly = True
                End With
                ' Columns.Add with a name and header text adds a text box column, so Filter starts
                ' as a text column even though it is named ComboBox.
                .Columns.Add("ComboBox", "Filter")
                .Columns.Item(1).Width = Convert.ToInt16(objDataGrd.Width * 0.2)

                If eColumnParameter = SPColumnParameter.SPParameter Then
                    Dim ValueColumn As DataGridViewComboBoxColumn

                    ' Parameters get a combo box Value column preset with two entries; other
                    ' values are appended to its Items as they are typed or restored.
                    ValueColumn = New DataGridViewComboBoxColumn
                    With ValueColumn
                        .HeaderText = "Value"
                        .DropDownWidth = 120
                        .Width = 90
                        .MaxDropDownItems = 3
                        .FlatStyle = FlatStyle.Flat
                        .Items.Add("EnterpriseID")
                        .Items.Add("PracticeID")
                    End With
                    .Columns.Add(ValueColumn)
                Else
                    ' Column grids use a plain text Value column.
                    .Columns.Add("Value", "Value")
                End If

                .Columns(2).Width = Convert.ToInt16(objDataGrd.Width * 0.4)
                .Columns(2).ReadOnly = False

                ColAdd = True

                'Adding the checkbox column
                If eColumnParameter = SPColumnParameter.SPColumn Then
                    .Columns.Add("Check", "")
                    ' Column 2 is narrowed from 0.4 to 0.3 of the width to make room for the 0.1
                    ' check column.
                    .Columns(2).Width = Convert.ToInt16(objDataGrd.Width * 0.3)
                    .Columns(3).Width = Convert.ToInt16(objDataGrd.Width * 0.1)
                    .Columns(3).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

                    'Define position of the Header CheckBox
                    Dim rectHeader As Rectangle = .GetCellDisplayRectangle(3, -1, True)
                    ' With a 500-pixel grid, 195 + 100 + 150 + 50 / 2 - 5 gives X = 465, near the
                    ' centre of column 3; Y comes from the header cell rectangle moved down 4
                    ' pixels. Adding the box to the grid's Controls draws it on top of the header.
                    rectHeader.X = CInt(.Columns(0).Width + .Columns(1).Width + .Columns(2).Width + .Columns(3).Width / 2 - 5)
                    rectHeader.Y = rectHeader.Y + 4
                    chkSPHeader.Size = New Size(18, 18)
                    chkSPHeader.Location = rectHeader.Location
                    .Controls.Add(chkSPHeader)

                End If
                'Setting the Sort mode
                .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable

            End With
        End With

    End Sub

    ''' <summary>
    ''' A typed Value missing from the combo column's Items is appended and assigned, so the combo
    ''' cell accepts free text. Comparing ColumnIndex with DisplayIndex holds because
    ''' AllowUserToOrderColumns is off, so both stay equal.
    ''' </summary>
    Private Sub dgrdSPParameters_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgrdSPParameters.CellValidating

        'Trigger for handling the validation at the datatype
        If ColAdd = True AndAlso e.ColumnIndex = dgrdSPParameters.Columns(2).DisplayIndex Then
            'Validating the value column combo box 
            Dim cboCell As DataGridViewComboBoxColumn
            cboCell = dgrdSPParameters.Columns(2)
            If Not cboCell.Items.Contains(e.FormattedValue) Then
                'Adding the new entry to the dropdown list
                cboCell.Items.Add(e.FormattedValue)
                dgrdSPParameters.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = cboCell.Items(cboCell.Items.Count - 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' DropDown style makes the editing combo accept typing, so users can enter a parameter value
    ''' not in the list; CellValidating then adds that text to the list.
    ''' </summary>
    Private Sub dgrdSPParameters_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgrdSPParameters.EditingControlShowing

        Dim cmdSingleGroup As ComboBox

        'Will be firing for the Value columns inside DataGridView
        If dgrdSPParameters.CurrentCellAddress.X = dgrdSPParameters.Columns(2).DisplayIndex Then
            cmdSingleGroup = CType(e.Control, ComboBox)
            If cmdSingleGroup IsNot Nothing Then
                cmdSingleGroup.DropDownStyle = ComboBoxStyle.DropDown
            End If
        End If

    End Sub

    ''' <summary>
    ''' On leaving a Value cell, the text shown in the editor is written back as the cell value.
    ''' </summary>
    Private Sub dgrdSPParameters_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrdSPParameters.CellLeave

        'Firing the handling of formatting after the selection of the column
        If ColAdd = True AndAlso e.ColumnIndex = dgrdSPParameters.Columns(2).DisplayIndex Then
            Dim cboCell As DataGridViewComboBoxColumn
            cboCell = dgrdSPParameters.Columns(2)
            dgrdSPParameters.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = dgrdSPParameters.Rows(e.RowIndex).Cells(e.ColumnIndex).EditedFormattedValue.ToString()
        End If

    End Sub

    Private Sub chkSPHeader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSPHeader.CheckedChanged

        CheckUncheckSPColumns(chkSPHeader.Checked)

    End Sub

    ''' <summary>
    ''' Sets the check cell of every row, then EndEdit commits any cell still in edit so it shows
    ''' the new state.
    ''' </summary>
    Private Sub CheckUncheckSPColumns(ByVal CheckColumns As Boolean)

        'Check or uncheck according to the stored procedure
        Dim lngRow As Short

        For lngRow = 0 To CShort(dgrdSPColumns.RowCount - 1)
            dgrdSPColumns.Item(3, lngRow).Value = CheckColumns
        Next

        dgrdSPColumns.EndEdit()

    End Sub

    ''' <summary>
    ''' Refills one filter cell's choices. Parameters only offer Equal; for columns the list depends
    ''' on the filter type, with a fallback list for types not named. The texts must match those in
    ''' ConvertFieldFilterValueToInteger to convert to a non-zero code.
    ''' </summary>
    Private Sub LoadComparisonFilterCombo(ByRef cboFilter As DataGridViewComboBoxCell, ByVal eFilterType As GalraNo.Epm.Components.Reports.Misc.ReportFilterType, ByVal eColumnParameter As SPColumnParameter)

        'Load the filter/ComboBox with values depending on the type of filter
        With cboFilter
            .Items.Clear()

            'Adding items to the combobox according to filter type
            If eColumnParameter = SPColumnParameter.SPParameter Then
                .Items.Add("Equal")
            Else
                If eFilterType = 6 Then 'Text filter
                    .Items.Add("<none>")
                    .Items.Add("Equal")
                    .Items.Add("Not Equal")
                    .Items.Add("Like")
                    .Items.Add("Contains")
                    .Items.Add("IN")
                    .Items.Add("NOT IN")

                ElseIf eFilterType = 7 Or eFilterType = 3 Then 'numeric and real filter
                    .Items.Add("<none>")
                    .Items.Add("=")
                    .Items.Add("<>")
                    .Items.Add(">")
                    .Items.Add("<")
                    .Items.Add(">=")
                    .Items.Add("<=")
                    .Items.Add("IN")
                    .Items.Add("NOT IN")

                ElseIf eFilterType = 2 Or eFilterType = 9 Then 'Date and datetime filter
                    .Items.Add("<none>")
                    .Items.Add("On")
                    .Items.Add("Not On")
                    .Items.Add("Before")
                    .Items.Add("After")
                    .Items.Add("On or Before")
                    .Items.Add("On or After")
                    .Items.Add("Between")

                Else
                    .Items.Add("<none>")
                    .Items.Add("Equal")
                    .Items.Add("Not Equal")
                    .Items.Add("Greater Than")
                    .Items.Add("Less Than")

                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' The name is stored in gcTopReport.SPViewName, and TabsDisableEnable(False) disables the
    ''' other tabs once an object is chosen. With neither type box checked nothing is loaded, but
    ''' the name is still recorded.
    ''' </summary>
    Private Sub cboSPList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSPList.SelectedIndexChanged

        'Calls on the selection of a Stored procedure. Calls before SPTab.click, so enabling all tab
        If chkSPStoredProc.Checked Then
            LoadSPParameters(cboSPList.SelectedItem.ToString, ADOData.ConnectionType.ODBCType)
        ElseIf chkSPView.Checked Then
            LoadViewColumns(cboSPList.SelectedItem.ToString, ADOData.ConnectionType.ODBCType)
        End If
        'Bug #33152 Populate the SPName in object so that it can get save in DB
        gcTopReport.SPViewName = cboSPList.SelectedItem.ToString()
        TabsDisableEnable(False)
    End Sub

    ''' <summary>
    ''' A check box cell stays dirty until the cell is left; committing on each dirty change makes a
    ''' click update the cell value immediately.
    ''' </summary>
    Private Sub dgrdSPColumns_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgrdSPColumns.CurrentCellDirtyStateChanged

        'Commit the change on clicking the checkbox of the cell
        dgrdSPColumns.CommitEdit(DataGridViewDataErrorContexts.Commit)

    End Sub

    Private Sub cmdSPClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSPClear.Click

        'Clear the stored procedure tab and reset all the settings
        ClearSPTab(True)

    End Sub

    ''' <summary>
    ''' EnableOtherTabs True is a full reset that also unchecks the type boxes and re-enables the
    ''' other tabs; False empties the list and grids but keeps the type selection and leaves other
    ''' tabs disabled. Either way the tab is marked not dirty and mbSort and msSPName are reset.
    ''' </summary>
    Private Sub ClearSPTab(ByVal EnableOtherTabs As Boolean)

        cboSPList.Items.Clear()
        cboSPList.Text = ""
        dgrdSPParameters.Rows.Clear()
        dgrdSPColumns.Rows.Clear()
        If EnableOtherTabs = True Then
            chkSPStoredProc.Checked = False
            chkSPView.Checked = False
        End If
        TabsDisableEnable(EnableOtherTabs)
        gcReport.Tabs("StorProc").TabDirty = False
        mbSort = False
        msSPName = String.Empty

    End Sub

    ''' <summary>
    ''' Applies blnEnabled to every tab page except index 3, which keeps its state; indexes 14 and 2
    ''' are then enabled whatever blnEnabled is.
    ''' </summary>
    Private Sub TabsDisableEnable(ByVal blnEnabled As Boolean)

        Dim C As Short

        'Disable all the tab on select of the report type
        For C = 0 To tabFilter.TabPages.Count - 1
            If C <> 3 Then
                tabFilter.set_TabEnabled(C, blnEnabled)
            End If
        Next
        tabFilter.set_TabEnabled(14, True)
        tabFilter.set_TabEnabled(2, True)

    End Sub

    Private Sub TabsVisible(ByVal blnVisible As Boolean)

        Dim Index As Short

        ' The loop stops at Count - 2, so the last tab page keeps its visibility; the report-type
        ' options and sub-report buttons are then enabled or disabled to match.
        For Index = 0 To tabFilter.TabPages.Count - 2
            tabFilter.TabPages(Index).Visible = blnVisible
        Next Index
        For Index = 0 To optReportType.Count() - 1
            optReportType(Index).Enabled = blnVisible
        Next Index
        For Index = 0 To cmdSubReport.Count() - 1
            cmdSubReport(Index).Enabled = blnVisible
        Next Index

    End Sub

#End Region

#Region "Code for Template Tab"

    Private Sub cmdTClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTClear.Click

        Call ClearTemplatesTab()
    End Sub

    ''' <summary>
    ''' Unchecks every template, empties the report field list and search text, clears both check
    ''' boxes and returns both combos to their first item; SelectedIndex 0 needs each combo to hold
    ''' at least one item.
    ''' </summary>
    Private Sub ClearTemplatesTab()
        Dim i As Integer

        For i = 0 To lstTemplate.Items.Count - 1
            If lstTemplate.Items(i).Checked Then
                lstTemplate.Items(i).Checked = False
            End If
        Next i

        lstReportFields.Items.Clear()
        txtSearchTemplate.Text = String.Empty
        chkPatientsNoOccurences.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkTemplateConvertToNumeric.CheckState = System.Windows.Forms.CheckState.Unchecked
        cboTemplateLatestValue.SelectedIndex = 0
        cboFilterNegativeTimePeriod.SelectedIndex = 0
    End Sub
#End Region

#Region "Code for Procedure Tab"
    Private Sub cmdPClearProviderReferral_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPClearProviderReferral.Click
        ' Clearing is left entirely to ClearProcedureProviderReferring.
        Call ClearProcedureProviderReferring()

    End Sub
#End Region

#Region "Manual Filter TextBox KeyPress Event"
	Private Sub txtCustomChar_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtCustomChar.KeyPressEvent
		Dim Index As Short
		Dim KeyAscii As Short = CShort(eventArgs.KeyCode)
		
		' Index identifies which txtCustomChar element raised the event, since one handler serves
		' the whole control array. KeyAscii holds the key code rather than a character and is
		' compared with Keys.Back as a code.
		Index = txtCustomChar.GetIndex(eventSender)
		' When the text is already 500 characters or longer, the key is marked handled unless
		' the key is Backspace. And evaluates both conditions.
		If txtCustomChar(Index).Text.Length >= 500 And KeyAscii <> CShort(Keys.Back) Then
			KeyAscii = 0
		End If
		
		If KeyAscii = 0 Then
			' Handled stops the key from reaching the text box; other keys pass through unchanged.
			eventArgs.Handled = True
		End If
	End Sub
#End Region

#Region "Helper function to detect the selectedindex change of combobox"
	''' <summary>
	''' Serves every cboCustomFilterExp element; only a choice at list index 7 calls
	''' CustomFilterExpItemClick with the raising control, and other selections do nothing here.
	''' </summary>
	Private Sub cboCustomFilterExp_SelectedIndexClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCustomFilterExp.SelectedIndexClick
		Dim Index As Short = cboCustomFilterExp.GetIndex(eventSender)
		Const COMBO_ADD_ITEM As Short = 7
		If cboCustomFilterExp(Index).ListIndex = COMBO_ADD_ITEM Then
			Call CustomFilterExpItemClick(eventSender)
		End If
	End Sub

#End Region


End Class
