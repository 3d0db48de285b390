' Implements the report filter form's behaviour: initial loading, clicks and edits in the column,
' sort, totals, practice and template lists, switching between detail and summary reports, tab
' changes, and limits on custom filter input. The handlers share module-level state. This includes
' the column arrays macColumns, macReorderedColumns and gacColumns, the list wrappers
' (mclstColumns, mclstSort, mclstTotals, mclstPractices), the current and top-level report objects
' gcReport and gcTopReport, and the flags mbLoading, mbDirty, mbFilter, mbSort and mbTotal.
' LoadForm must run its setup steps in order with mbLoading raised, so that handlers fired during
' population skip their save logic. After that, each tab switch copies the old tab's screen state
' into the report objects before the new tab is prepared.
#Region "Imports"

Imports GalraNo.Core
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Data
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm


    ''' <summary>
    ''' Fills the allergy combo box from one of two sources. If SQL_Input is True and the Allergy
    ''' tab has SQL text, the query runs against the report database and the DESCRIPTION column is
    ''' read from each row. Otherwise the descriptions come from the tab's stored PKs collection.
    ''' The argument is only read, even though it is passed ByRef.
    ''' </summary>
    Public Sub LoadAllergyCombo(ByRef SQL_Input As Boolean)
        ' Any failure jumps to the handler, which logs the error and resumes at the exit label, so
        ' the combo may be left partially filled.
        On Error GoTo ErrorHandler
        Dim cTab As ZALRONIXTab
        Dim x As Short
        Dim SQL As String


        ' The combo is cleared first, so repeated calls replace the list rather than appending to
        ' it.
        cboAllergy.Items.Clear()
        If SQL_Input And Len(gcReport.Tabs.Item("Allergy").TabSQL) > 0 Then
            SQL = gcReport.Tabs.Item("Allergy").TabSQL
            Using oRS As New SmartDataReader(SQL, gcTopReport.ReportDB.DBClient)
                While oRS.Read()
                    cboAllergy.Items.Add(CType(oRS(DESCRIPTION), NGValue).ToString())
                End While
            End Using
        Else
            cTab = gcReport.Tabs.Item("Allergy")
            ' Walking the PKs collection backwards adds the descriptions in reverse order.
            For x = cTab.PKs.Count - 1 To 0 Step -1
                'Get Current Report Records
                cboAllergy.Items.Add((cTab.PKs(x).PKDescription))
            Next
            cTab = Nothing
        End If
        ' Selects the first entry only when at least one item was added, so an empty combo keeps
        ' no selection.
        If cboAllergy.Items.Count > 0 Then cboAllergy.SelectedIndex = 0
ExitSub:
        Exit Sub
ErrorHandler:
        Err.Source = "frmReportFilter.LoadAllergyCombo"
        WriteErrorLog(Err, "")
        Resume ExitSub
    End Sub

    ''' <summary>
    ''' Routes both buttons of the cmdSubReport control array to this one handler, using the index
    ''' to choose between editing and adding a sub report.
    ''' </summary>
    Private Sub cmdSubReport_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSubReport.Click
        Dim Index As Short = cmdSubReport.GetIndex(eventSender)

        Select Case Index
            Case 0 'Edit Sub Report
                EditSubReport()
            Case 1 'Add Sub Report
                AddSubReport()
        End Select
        ' After any add or edit, the add button stays enabled only while there are fewer than two
        ' reports. Buttons 2 and 3 are enabled only once more than one report exists. For example,
        ' a count of 1 gives Add on with 2 and 3 off, and a count of 2 gives Add off with 2 and 3
        ' on.
        cmdSubReport(1).Enabled = gcTopReport.Reports.Count < 2
        cmdButton(2).Enabled = gcTopReport.Reports.Count > 1
        cmdButton(3).Enabled = gcTopReport.Reports.Count > 1
        'AIM 260361
    End Sub

    Private Sub frmReportFilter_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Activate gets called everytime the current tab is clicked from the report controller filter option, so bypass if already in SP tab
        If gcReport.Tabs.Item("StorProc").TabDirty And tabFilter.CurrTab <> 2 Then
            SwitchTabsSPView()
            ActivateTab(14)
            lstTabs.ListIndex = lstTabs.SearchList(0, 0, "SP")
        End If
    End Sub

    ''' <summary>
    ''' Loading work is not done in this handler; it is done in LoadForm.
    ''' </summary>
    Private Sub frmReportFilter_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Builds the whole form from the global report. It raises mbLoading while the controls are
    ''' populated, then clears every change flag at the end, so changes made during setup are not
    ''' counted as user edits.
    ''' </summary>
    Private Sub LoadForm()
        On Error GoTo ERROR_HANDLER
        Dim X As Short
        Dim t1 As Short
        Dim cTab As ZALRONIXTab
        Dim cTab2 As ZALRONIXTab
        ' The wait cursor is restored at the ExitSub label on the normal path and the error path.
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        mbLoading = True
        mblnOKClick = False

        'Set any form defaults
        gobjMisc.SetFormDefaults(Me)

        'Clear the custom filter array
        masCustomFilter = Nothing
        ' Recreates the custom filter array with three rows, indices 0 to 2, and a single column,
        ' index 0.
        ReDim masCustomFilter(2, 0)

        'AIM 213571
        'Get any report properties from the global report
        InitReportProps()

        'setup the controls on the form
        Call MMSetupControls()

        'Setup global column array
        UpdateGlobalColumns(macColumns)

        'initialize reordered columns array
        Call CopyColumns(macColumns, macReorderedColumns)

        'Setup the lists on the column tab.
        Call MMSetupAvailColumnList()

        'Setup the list of sort options for each column
        'This must come after the lists are set up
        Call MMSetupSortOrderList()

        'Setup the list of total options for each column
        'This must come after the lists are set up
        Call MMSetupTotalsList()


        ' Prepares the custom filter field controls before the enterprise and filter controls are
        ' loaded.
        Call MMSetupCustomFilterFields()


        ''AIM 260361 - MOved before LoadControls to populate LOB combobox dropdown list
        Call LoadEnterprise()


        'set up the filter tab
        Call LoadControls()


        'set up the template tab
        Call LoadTemplates()

        'Test the result enable/disable according to Template setting.
        TestResultEnableDesable(False)

        'AIM 213571
        'We need to get data from global report file and apply it to the screen
        Call GetDataFromGlobalReport()

        ' If loading the global report data set Cancelled, the rest of the setup is skipped.
        If Cancelled = True Then Exit Sub
        Call LoadTabList()
        Call ActivateTab(0)
        lstColumns.TabIndex = 0
        'MM set to true 3/2/06 to allow enabling zero index for custom filter
        mbZeroCustomIndexEnabled = True
        ' These flags are reset only after all population steps have run, so the Change and Click
        ' handlers fired while filling the controls do not leave the form marked as edited.
        mbDirty = False
        mbFilter = False
        mbSort = False
        mbTotal = False
        mbLoading = False
        Cancelled = False
        mbReorderedColumns = False
        ' The re-save flag is cleared only for reports that are not memorized; a memorized report
        ' keeps whatever value it already had.
        If mcReportProperties.ReportMemorized = False Then mbReSaveReport = False
        SetGlobalObjects(False)
        ' Pushes the freshly loaded screen state back into the global report and applies the
        ' form's column array to it. This makes both start in agreement.
        SetDataToGlobalReport()
        gcReport.SetColumns(macColumns)
        msSPName = gcTopReport.SPViewName
        CenterForm(Me)
        ' The template tab counter restarts at zero after loading, so template check events raised
        ' during setup do not load table fields.
        miTimesTemplateTabOpened = 0
        Application.DoEvents()
ExitSub:
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Sub
ERROR_HANDLER:
        Err.Source = "frmReportFilter.LoadForm"
        WriteErrorLog(Err, "")
        Resume ExitSub
    End Sub

    Private Sub frmReportFilter_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Practice selections are written back first, while mclstPractices and the other list
        ' wrappers are still assigned. The statements that follow release them.
        Call UpdateGlobalPractice()
        pCheck = Nothing
        pHide = Nothing
        mclstSort = Nothing
        mclstTotals = Nothing
        mclstColumns = Nothing
        mcReportMisc = Nothing
        mcReportProperties = Nothing
        mclstPractices = Nothing
        mcReportFunctions = Nothing
        mcFooter = Nothing
        mcHeader = Nothing
        macTempTbls = Nothing
        macFilterFields = Nothing
        macColumns = Nothing
        mbDisplayFilter = False
        ' Disposes the dynamically created custom filter control arrays, one call per array.
        UnloadControls(lblCustomField)
        UnloadControls(txtCustomDate)
        UnloadControls(cboCustomFilterExp)
        UnloadControls(cboANDOR)
        UnloadControls(txtCustomBool)
        UnloadControls(txtCustomChar)
        UnloadControls(txtCustomInt)
        UnloadControls(txtCustomMoney)
        UnloadControls(txtCustomDecimal)
        UnloadControls(cmdAddSqlInItem)
        UnloadControls(cmdAddSqlInItemN)
        UnloadControls(cmdAddSqlInItemD)
    End Sub


    ''' <summary>
    ''' Validates an edited display name in column 3. An empty name, or one that matches another
    ''' row's column 3 text, reverts the cell to the column 2 text and cancels the edit.
    ''' </summary>
    Private Sub lstColumns_AfterEdit(ByRef Cancel As Boolean, ByRef NewString As String,
                                     ByVal CBIndex As Integer, ByVal Index As Integer, ByVal ColNum As Short) Handles lstColumns.AfterEdit
        Dim i As Short

        ' A whitespace-only entry counts as empty because it is trimmed before the comparison.
        If NewString.Trim = String.Empty Then
            mclstColumns.CellText(Index, 3) = mclstColumns.TextMatrix(Index, 2)
            MessageBox.Show("Please provide the column name!", "GalraNo Report Server",
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Cancel = True
            Return
        End If

        ' Compares the new name against every other row, ignoring case and surrounding spaces. For
        ' example, entering " Total " when another row shows "total" is rejected.
        For i = 0 To mclstColumns.ListCount - 1 Step 1
            If i <> Index Then
                If NewString.ToLower.Trim = mclstColumns.TextMatrix(i, 3).ToLower.Trim Then
                    mclstColumns.CellText(Index, 3) = mclstColumns.TextMatrix(Index, 2)
                    ' Column 0 of the row holds the index into macColumns, so the array entry's
                    ' ColumnName is reverted to match the restored cell.
                    macColumns(CShort(mclstColumns.TextMatrix(Index, 0))).ColumnName = mclstColumns.TextMatrix(Index, 2)
                    MessageBox.Show("The column name already exists!", "GalraNo Report Server",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Cancel = True
                    Exit For
                End If
            End If
        Next i

    End Sub


    ''' <summary>
    ''' Only clicks in column 1 with the left button (Button = 1) are handled. After either kind of
    ''' click, MMProcessColumnList copies the check states into the column array, and
    ''' SyncListAndColumns brings the two back into agreement.
    ''' </summary>
    Private Sub lstColumns_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short,
                                     ByVal Button As Short, ByVal Shift As Short) Handles lstColumns.ItemClick
        'process the client request
        Select Case ColNum
            Case 1
                If AreaType = 6 And Button = 1 Then
                    'User clicked in the column header.
                    'Reverse the check box state
                    mclstColumns.ColumnChecked = Not mclstColumns.ColumnChecked
                    'Set the dirty flag
                    mbDirty = True
                    'Set the include flag in the column array object
                    MMProcessColumnList()
                    SyncListAndColumns()

                ElseIf AreaType = 10 And Button = 1 Then
                    'User clicked in a cell on the column name
                    'Toggle the state of the check box
                    mclstColumns.Checked(Index) = Not mclstColumns.Checked(Index)
                    'Set the include flag in the column array object
                    MMProcessColumnList()
                    SyncListAndColumns()
                    'Set the dirty flag
                    mbDirty = True
                End If
            Case Else
                'do nothing
        End Select

    End Sub

    ''' <summary>
    ''' Shows a context menu on right-click over a row of a non-empty column list. The chosen action
    ''' applies to the list's current ListIndex.
    ''' </summary>
    Private Sub lstColumns_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstColumns.MouseUp
        Dim lItem As Short
        Dim mcMenu As New MITAREXPopupMenuList
        '>>> Action Item AIM 213571
        'New pop up menu added for renaming columns.  If user attempts to override the existing
        'column name, the report server forces the column name value to be within SQL guidelines to
        'prevent SQL errors.  An error message then alerts user if column name was changed.

        If Button <> VB6.MouseButtonConstants.RightButton Or mclstColumns.ListCount < 1 Then GoTo CleanUp

        ' HitTest returns a negative value when the pointer is not over a row, and in that case no
        ' menu is shown.
        lItem = lstColumns.HitTest(X, Y)
        If lItem < 0 Then GoTo CleanUp


        'Populate the popup menu
        With mcMenu
            .AddItem("&Rename Column...", 0, True, True)
            .AddItem("Reset &Column Name", 0, True, True)
            ' The separator occupies menu position 3. Because of that, the choices returned are 1,
            ' 2, 4 and 5, which the Select Case below matches.
            .AddItem(.mmSeparator, 0, True, True)
            .AddItem("&Select All", 0, True, True)
            .AddItem("D&eselect All", 0, True, True)
            'Get the choice from the client
            lItem = .PopupMenu(-1)
            'clean up
            .Destroy()
        End With
        ' A return value below 1 means the menu was dismissed without a choice.
        If lItem < 1 Then GoTo ExitSub

        'Process the choice
        Select Case lItem
            Case 1 'Rename Column...
                ' Starts an in-place edit of column 3, the editable name. The edit is then checked
                ' by lstColumns_AfterEdit.
                lstColumns.StartEdit(mclstColumns.ListIndex, 3)


            Case 2 'Reset Column Name
                ' Copies the column 2 text back into column 3 before ResetColumnName runs.
                mclstColumns.CellText(mclstColumns.ListIndex, 3) = mclstColumns.TextMatrix(mclstColumns.ListIndex, 2)
                ResetColumnName()

            Case 4
                'select all columns
                mclstColumns.CheckAll(True)
            Case 5
                '<<< Action Item AIM 213571
                'deselect all columns
                mclstColumns.CheckAll(False)
            Case Else
                'do nothing
        End Select
CleanUp:
        mcMenu = Nothing
ExitSub:

    End Sub

    ''' <summary>
    ''' A header click only flips the check-all state and returns early. Any other click, including
    ''' clicks outside column 1, falls through and writes the practice selections back to the global
    ''' report.
    ''' </summary>
    Private Sub lstPractice_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short,
                                      ByVal Button As Short, ByVal Shift As Short) Handles lstPractice.ItemClick
        'process the client request
        Select Case ColNum
            Case 1
                If AreaType = 6 And Button = 1 Then
                    'User clicked in the column header.
                    'Reverse the check box state
                    mclstPractices.ColumnChecked = Not mclstPractices.ColumnChecked
                    Exit Sub

                ElseIf AreaType = 10 And Button = 1 Then
                    'User clicked in a cell on the check box column
                    'Toggle the state of the check box
                    mclstPractices.Checked(Index) = Not mclstPractices.Checked(Index)
                End If
            Case Else
                'do nothing
        End Select

        SetDatatToGlobalReportPractices()
    End Sub


    ''' <summary>
    ''' Acts only while the selected-template-fields checkbox is checked. In that case the field
    ''' whose row was checked or unchecked is removed from the template selection, and the list is
    ''' redrawn with only the selected items.
    ''' </summary>
    Private Sub lstReportFields_ItemCheck(eventSender As Object, eventArgs As ItemCheckEventArgs) Handles lstReportFields.ItemCheck
        Dim item As ListViewItem = lstReportFields.Items(eventArgs.Index)

        If chkSelectedTemplatesFields.CheckState = CheckState.Checked Then
            UnselectTemplateField(item.Text)
            SelectedItemsOnly()
        End If
    End Sub

    ''' <summary>
    ''' Keeps column 0 of the sort list hidden by forcing its width back to zero after any resize,
    ''' then recalculates the horizontal scroll extent.
    ''' </summary>
    Private Sub lstSort_ColumnSize() Handles lstSort.ColumnSize
        With lstSort
            If .ColumnWidth(0) <> 0 Then .ColumnWidth(0) = 0
            .RecalcHorizontalExtent()
        End With
    End Sub

    ''' <summary>
    ''' Toggles the check marks in the sort list's option columns. Column 2 and column 3 are the
    ''' total and subtotal options and exclude each other. Column 4 is the page break and column 5
    ''' is the section change.
    ''' </summary>
    Private Sub lstSort_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short,
                                  ByVal Button As Short, ByVal Shift As Short) Handles lstSort.ItemClick
        Dim iSortIdx As Short
        Dim Temp As String
        'User Must Have Clicked Somewhere in the Cell of the Active Column to Here
        If Not AreaType = 5 Or Not Button = 1 Then Exit Sub

        With mclstSort

            iSortIdx = CShort(.ListIndex)
            Select Case ColNum
                Case 2, 3
                    'User Wants to Specify a Total or SubTotal on a Column
                    'Check if the option selected is no total. Then don't check the check box
                    Temp = .TextMatrix(iSortIdx, ColNum, vbNullString)
                    ' A row whose cell text equals mmNoTotal cannot be checked, so the click is
                    ' ignored.
                    If Temp = mmNoTotal Then
                        Exit Sub
                    Else
                        ' The check state lives in the cell picture, and MITAREXNullImage means
                        ' unchecked. Clearing a total also clears the page break (4) and section
                        ' change (5) that depend on it.
                        If Not TypeOf .CellPicture(iSortIdx, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            .CellPicture(iSortIdx, ColNum, vbNullString) = Nothing
                            .CellPicture(iSortIdx, 4, vbNullString) = Nothing
                            .CellPicture(iSortIdx, 5, vbNullString) = Nothing

                        Else
                            .CellPicture(iSortIdx, ColNum, vbNullString) = pCheck
                            .CellPictureAlign(iSortIdx, ColNum, vbNullString) = PictureHAlignments.Center
                            ' Checking one total column clears the other, so a row never has both
                            ' column 2 and column 3 checked.
                            If ColNum = 2 Then
                                .CellPicture(iSortIdx, 3, vbNullString) = Nothing
                            Else
                                .CellPicture(iSortIdx, 2, vbNullString) = Nothing
                            End If
                            ' Once a total is checked, MMCheckNumSortItems is given the row and
                            ' column.
                            MMCheckNumSortItems(iSortIdx, ColNum)
                        End If
                    End If
                Case 4 'User wants to specify a page break
                    'Check if the option selected is no total. Then don't check the check box
                    Temp = .TextMatrix(iSortIdx, ColNum, vbNullString)
                    If Temp = mmNoTotal Then
                        Exit Sub
                    Else
                        If Not TypeOf .CellPicture(iSortIdx, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            .CellPicture(iSortIdx, ColNum, vbNullString) = Nothing
                            .CellPicture(iSortIdx, 5, vbNullString) = Nothing
                        Else
                            .CellPicture(iSortIdx, ColNum, vbNullString) = pCheck
                            .CellPictureAlign(iSortIdx, ColNum, vbNullString) = PictureHAlignments.Center
                            ' A page break needs a total, so checking column 4 on a row with
                            ' neither total checked also checks column 2. For example, a row with
                            ' no marks ends with columns 2 and 4 checked.
                            If TypeOf .CellPicture(iSortIdx, 2) Is MITAREXListBox.MITAREXNullImage And TypeOf .CellPicture(iSortIdx, 3) Is MITAREXListBox.MITAREXNullImage Then
                                .CellPicture(iSortIdx, 2, vbNullString) = pCheck
                                .CellPictureAlign(iSortIdx, 2, vbNullString) = PictureHAlignments.Center
                            End If
                        End If
                    End If
                Case 5 'User Wants to Specify a Change in Sort Section
                    'Check if the option selected is no total. Then don't check the check box
                    Temp = .TextMatrix(iSortIdx, ColNum, vbNullString)
                    If Temp = mmNoTotal Then
                        Exit Sub
                    Else
                        If Not TypeOf .CellPicture(iSortIdx, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            .CellPicture(iSortIdx, ColNum, vbNullString) = Nothing
                        Else
                            ' A section change needs a page break. If column 4 is unchecked, a
                            ' message is shown and nothing changes. The early exit also leaves the
                            ' change flags untouched.
                            If TypeOf .CellPicture(iSortIdx, 4) Is MITAREXListBox.MITAREXNullImage Then
                                mcMisc.ShowMessageBox(mmMsgNoPageBreak, MsgBoxStyle.Information, "")
                                Exit Sub
                            Else
                                .CellPicture(iSortIdx, ColNum, vbNullString) = pCheck
                                .CellPictureAlign(iSortIdx, ColNum, vbNullString) = PictureHAlignments.Center
                            End If

                        End If
                    End If
            End Select
        End With

        ' These are reached only when the click was acted on and no early exit occurred.
        mbDirty = True
        mbFilter = True
        mbSort = True
    End Sub

    Private Sub lstTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTemplate.Click
        ' Counts clicks on the template list. Together with the count of tab 4 visits, this value
        ' controls when lstTemplate_ItemCheck starts loading table fields.
        miTimesTemplateTabOpened += 1
    End Sub

    Private Sub lstTemplate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstTemplate.GotFocus
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, and CurrentValue still holds the old state.
    ''' The clone is therefore given the state the item is changing to. The name is assigned to the
    ''' clone explicitly.
    ''' </summary>
    Private Sub lstTemplate_ItemCheck(eventSender As Object, eventArgs As ItemCheckEventArgs) Handles lstTemplate.ItemCheck
        Dim item As ListViewItem = lstTemplate.Items(eventArgs.Index)
        Dim oldItem As ListViewItem = item.Clone()

        oldItem.Name = item.Name
        oldItem.Checked = Not eventArgs.CurrentValue = CheckState.Checked

        ' we don't want to load fields on initialization of form
        If miTimesTemplateTabOpened > 1 Then
            LoadTableFields(oldItem)
        End If
    End Sub

    Private Sub lstTotals_ColumnSize() Handles lstTotals.ColumnSize
        With Me.lstTotals
            If .ColumnWidth(0) <> 0 Then .ColumnWidth(0) = 0
            .RecalcHorizontalExtent()
        End With
    End Sub

    ''' <summary>
    ''' Toggles the check marks in the totals list. Columns 2, 3 and 4 exclude each other, while
    ''' column 5 can be checked alongside any of them.
    ''' </summary>
    Private Sub lstTotals_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short,
                                    ByVal Button As Short, ByVal Shift As Short) Handles lstTotals.ItemClick
        Dim iTotalIdx As Short
        'User Must Have Clicked Somewhere in the Cell of the Active Column to Here
        If Not AreaType = 5 Or Not Button = 1 Then Exit Sub

        With mclstTotals

            ' Clicks in column 0, column 1 or columns beyond 5 change no cells, but they still
            ' reach the flag assignments below.
            If ColNum = 2 Or ColNum = 3 Or ColNum = 4 Or ColNum = 5 Then
                'Check if the option selected for no total. Then don't check the check box
                iTotalIdx = CShort(.ListIndex)
                ' As in the sort list, a row showing mmNoTotal cannot be checked.
                If .TextMatrix(iTotalIdx, ColNum, vbNullString) = mmNoTotal Then
                    Exit Sub
                Else
                    If Not TypeOf .CellPicture(iTotalIdx, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                        .CellPicture(iTotalIdx, ColNum, vbNullString) = Nothing
                    Else
                        .CellPicture(iTotalIdx, ColNum, vbNullString) = pCheck
                        .CellPictureAlign(iTotalIdx, ColNum, vbNullString) = PictureHAlignments.Center
                        Select Case ColNum
                            Case 2
                                .CellPicture(iTotalIdx, 3, vbNullString) = Nothing
                                .CellPicture(iTotalIdx, 4, vbNullString) = Nothing
                            Case 3
                                .CellPicture(iTotalIdx, 2, vbNullString) = Nothing
                                .CellPicture(iTotalIdx, 4, vbNullString) = Nothing
                            Case 4
                                .CellPicture(iTotalIdx, 2, vbNullString) = Nothing
                                .CellPicture(iTotalIdx, 3, vbNullString) = Nothing
                            Case Else
                        End Select
                    End If
                End If
            End If
        End With

        ' These run for every left-button cell click that passes the early exits, including those
        ' that changed nothing.
        mbDirty = True
        mbFilter = True
        mbTotal = True
    End Sub


    ''' <summary>
    ''' All option handlers in this group follow one pattern. CheckedChanged fires for the button
    ''' being cleared as well as the one being set, so only the newly checked button acts. Index 0
    ''' never changes a caption. For example, checking optDAnd(2) sets
    ''' fraDiagnosisSearchCode(2).Text to "AND".
    ''' </summary>
    Private Sub optDAnd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDAnd.CheckedChanged
        If IsInitializing Then Return

        If eventSender.Checked Then
            Dim index As Short = optDAnd.GetIndex(eventSender)
            If index > 0 Then fraDiagnosisSearchCode(index).Text = "AND"
        End If

    End Sub

    Private Sub optDOr_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDOr.CheckedChanged
        If IsInitializing Then Return
        If eventSender.Checked Then
            Dim index As Short = optDOr.GetIndex(eventSender)
            If index > 0 Then fraDiagnosisSearchCode(index).Text = "OR"
        End If

    End Sub

    Private Sub optMAnd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMAnd.CheckedChanged
        If IsInitializing Then Return
        If eventSender.Checked Then
            Dim index As Short = optMAnd.GetIndex(eventSender)
            If index > 0 Then fraMSearchCode(index).Text = "AND"
        End If

    End Sub

    Private Sub optMOr_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optMOr.CheckedChanged
        If IsInitializing Then Return
        If eventSender.Checked Then
            Dim index As Short = optMOr.GetIndex(eventSender)
            If index > 0 Then fraMSearchCode(index).Text = "OR"
        End If

    End Sub

    Private Sub optPAnd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPAnd.CheckedChanged
        If IsInitializing Then Return
        If eventSender.Checked Then
            Dim index As Short = optPAnd.GetIndex(eventSender)
            If index > 0 Then fraProcedureSearchCode(index).Text = "AND"
        End If
    End Sub

    Private Sub optPOr_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPOr.CheckedChanged
        If IsInitializing Then Return
        If eventSender.Checked Then
            Dim index As Short = optPOr.GetIndex(eventSender)
            If index > 0 Then fraProcedureSearchCode(index).Text = "OR"
        End If
    End Sub

    ''' <summary>
    ''' Switches between a detailed report (index 0) and a summary report (index 1). The sub-report
    ''' buttons are updated even while loading. Saving and dialog logic runs only after loading has
    ''' finished.
    ''' </summary>
    Private Sub optReportType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optReportType.CheckedChanged
        If IsInitializing Then Return
        If eventSender.Checked Then
            Dim Index As Short = optReportType.GetIndex(eventSender)
            ' The edit sub-report button works only for summary reports. Adding is also limited to
            ' fewer than two reports.
            cmdSubReport(0).Enabled = Index = 1
            cmdSubReport(1).Enabled = gcTopReport.Reports.Count < 2 And Index = 1
            If mbLoading Then Exit Sub
            Call CheckCurrentTab()
            If Index = 1 Then
                gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary
                '<<< Action Item AIM(4-142)
                If gcTopReport.Reports.Count > 1 Then Exit Sub
                'Summary report
                cmdButton(2).Enabled = False
                cmdButton(3).Enabled = False
                'Add a sub report
                Dim subReportDialog As New frmSubReportDialog
                Dim reportName As String
                With subReportDialog
                    .MainReport = True
                    ' The dialog is shown modally, and an empty ReportName afterwards means no
                    ' main report was named.
                    subReportDialog.ShowDialog(Me)
                    reportName = .ReportName
                End With
                subReportDialog = Nothing
                If Len(reportName) > 0 Then
                    ' The current screen is saved into the current report before gcReport is
                    ' switched to the first report in the collection. That report is then renamed,
                    ' and its data is loaded back onto the screen.
                    MMUpdateCustomFilterFields()
                    Call SetDataToGlobalReport()
                    gcReport = gcTopReport.Reports(0)
                    gcReport.ReportName = reportName
                    Call GetDataFromGlobalReport()
                    If Len(gcReport.ReportName) > 0 Then Me.Text = gcReport.ReportName
                Else
                    ' Cancelling the dialog reverts to the detailed option. This raises this
                    ' handler again for index 0, which restores the detail settings.
                    optReportType(0).Checked = True
                    Exit Sub
                End If
                ' A summary report disables tabs 2 and 3, and the detail branch turns them back
                ' on.
                tabFilter.set_TabEnabled(2, False)
                tabFilter.set_TabEnabled(3, False)
            ElseIf Index = 0 Then
                If Len(gcReport.ReportName) > 0 Then Me.Text = gcReport.ReportName
                'Detailed report
                gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Detail
                tabFilter.set_TabEnabled(2, True)
                tabFilter.set_TabEnabled(3, True)
                cmdButton(2).Enabled = True
                cmdButton(3).Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' DoEvents lets pending messages finish before the panel for the current tab is brought to the
    ''' front.
    ''' </summary>
    Private Sub tabFilter_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabFilter.ClickEvent
        Application.DoEvents()

        vseTab(tabFilter.CurrTab).BringToFront()
        Dim tab As MITAREXTabPage = Nothing
    End Sub


    Private Sub tabFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabFilter.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Runs on every tab change. It first saves what the user entered on the tab being left, then
    ''' prepares the newly selected tab.
    ''' </summary>
    Private Sub tabFilter_Switch(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXTabControl.TabSwitchEventArgs) Handles tabFilter.Switch


        ' Reselecting the same tab does nothing.
        If eventArgs.newTab = eventArgs.oldTab Then Exit Sub

        If eventArgs.oldTab = 13 Then
        End If

        txtSearchTemplate.Text = String.Empty

        ' The panel for the new tab is made visible and brought to the front only when it is still
        ' hidden.
        If vseTab(eventArgs.newTab).Visible = False Then
            vseTab(eventArgs.newTab).Visible = True
            vseTab(eventArgs.newTab).BringToFront()
        End If

        Call MMSetTabOrder(eventArgs.newTab)

        ' Each visit to the template tab (4) counts toward the template counter checked in
        ' lstTemplate_ItemCheck.
        If eventArgs.newTab = 4 Then
            miTimesTemplateTabOpened += 1
        End If

        If mbLoading Then
            ' While loading, only the reordered column array is filled, and only when it is empty
            ' or has a single element (upper bound 0 or less). No screen state is saved.
            If mobjUtility.GetUpper(macReorderedColumns) <= 0 Then ReorderedReportColumnsSet(macColumns)

        Else
            'Else save off the report info from the screen
            Select Case eventArgs.oldTab
                ' Leaving the columns tab copies check states and column order into the arrays.
                ' The report is then given gacColumns rather than macColumns.
                Case 0
                    Call MMProcessColumnList()
                    Call SyncListAndColumns()
                    Call ProcessNewColumnOrder()
                    Call ReorderOldColumns()
                    'We must reset our column array
                    gcReport.SetColumns(gacColumns)
                Case 2, 3
                    Call MMProcessFilterChoices()
                Case 4
                    Call VisitedTemplateTab()
                ' Leaving tab 12 pushes the screen into the report. It also makes gacColumns and
                ' macReorderedColumns copies of macColumns, so the three arrays agree before the
                ' logical group list is rebuilt.
                Case 12
                    '<<< Action Item AIM 213571
                    Call SetDataToGlobalReport()
                    gcReport.SetColumns(macColumns)
                    MMUpdateCustomFilterFields()
                    CopyColumns(macColumns, gacColumns)
                    CopyColumns(macColumns, macReorderedColumns)

                    PopulateLogicalGroupList()
                Case 14
                    VisitedSPTab(False)
                Case Else
                    Call SetGlobalObjects(False)
                    Call SetDataToGlobalReport()
                    gcReport.SetColumns(macColumns)
                    ' The custom filter fields and logical groups are refreshed only when the
                    ' report has a non-empty Where clause.
                    If gcReport.Where.Length > 0 Then
                        MMUpdateCustomFilterFields()
                        PopulateLogicalGroupList()
                    End If
            End Select

            'Set a beginning focus on the new tab
            Select Case eventArgs.newTab
                Case 1
                    txtPtLastName.Focus()
                Case 2
                    ' The sort and totals lists are rebuilt each time their tabs are entered, so
                    ' they reflect any column changes made on other tabs.
                    MMSetupSortOrderList()
                Case 3
                    MMSetupTotalsList()
                    txtSearchTemplate.Focus()
                Case 4
                    txtDDescription.Focus()
                Case 5
                    txtPServiceDescription.Focus()
                Case 6
                    cboAllergy.Focus()
                Case 7
                    _txtMFilter_0.Focus()
                Case 8
                    cboLLab.Focus()
                Case 9
                    _cboPrProvider_0.Focus()
                Case 10
                Case 11
                Case 12
                    MMSetupCustomFilterFields()
                Case 13
                    MMUpdateCustomFilterFields()
                    PopulateLogicalGroupList()
                Case 14
                    PopulateSPViewComboBox()
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Limits a character filter value to 500 characters. Setting Text to the truncated string
    ''' raises this event again, but the length check then fails, so it does not repeat. For
    ''' example, a 512-character paste keeps its first 500 characters.
    ''' </summary>
    Private Sub txtCustomChar_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomChar.Change
        'limit length of filter value
        If IsInitializing Then Return
        Dim index As Short = txtCustomChar.GetIndex(eventSender)
        If txtCustomChar(index).Text.Length > 500 Then
            ' Chr(13) & Chr(10) is a carriage return and line feed, which splits the message onto
            ' two lines.
            MsgBox("The maximum number of characters in the filter string can not be more than 500!" & Chr(13) & Chr(10) & "The string will be truncated to 500 characters!", MsgBoxStyle.Information)

            txtCustomChar(index).Text = txtCustomChar(index).Text.Substring(0, 500)
        End If
        ' Any edit, truncated or not, marks the form and its filter as changed.
        mbDirty = True
        mbFilter = True
    End Sub

    ''' <summary>
    ''' Marks the form and its filter as changed. Unlike the other Change handlers, it has no
    ''' IsInitializing guard.
    ''' </summary>
    Private Sub txtCustomDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomDate.Change

        Dim index As Short = txtCustomDate.GetIndex(eventSender)
        mbDirty = True
        mbFilter = True
    End Sub

    ''' <summary>
    ''' Ignored during initialization. Otherwise each change marks the form and its filter as
    ''' changed.
    ''' </summary>
    Private Sub txtCustomInt_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCustomInt.Change
        If IsInitializing Then Return
        Dim index As Short = txtCustomInt.GetIndex(eventSender)

        mbDirty = True
        mbFilter = True
    End Sub


End Class
