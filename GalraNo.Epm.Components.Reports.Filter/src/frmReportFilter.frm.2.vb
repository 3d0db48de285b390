' Handles user input on the report filter form: custom filter combos, date range combos, checkbox
' groups, sort and column ordering buttons, table drill-down, and the OK and Cancel buttons. Most
' change handlers return at once while mbLoading is set and otherwise raise mbDirty and mbFilter.
' cmdOK_Click reads these flags to choose between regenerating the report and only updating its
' properties. Grouped controls are control arrays, so one handler serves every element, using the
' Index that GetIndex returns for the sender. Code that changes controls itself can raise
' mbLoading around the change so that the handlers it triggers do nothing, as
' chkTempTable_CheckStateChanged does.
#Region " Imports "

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.Licensing.License

#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Maps a type code to its matching "to" text box array and unloads the element at iIndex. An
    ''' unknown code exits at once. "BOOL" leaves onCtl as Nothing, so the method returns without
    ''' unloading anything. For the other codes, the array element is read before onCtl is set.
    ''' </summary>
    Private Sub UnloadControl(ByVal sType As String, ByVal iIndex As Short)

        ' Declared as late-bound Object so one loop can handle any of the arrays. GetIndex and
        ' unload are resolved at run time.
        Dim onCtl As Object = Nothing
        Select Case sType
            Case "DATE"
                If Not txtCustomDateTo(iIndex) Is Nothing Then
                    onCtl = txtCustomDateTo
                End If
            Case "DATETIME"
                If Not txtCustomDateTimeTo(iIndex) Is Nothing Then
                    onCtl = txtCustomDateTimeTo
                End If
            Case "NUMERIC"
                If Not txtCustomIntTo(iIndex) Is Nothing Then
                    onCtl = txtCustomIntTo
                End If
            Case "CHAR"
                If Not txtCustomCharTo(iIndex) Is Nothing Then
                    onCtl = txtCustomCharTo
                End If
            Case "MONEY"
                If Not txtCustomMoneyTo(iIndex) Is Nothing Then
                    onCtl = txtCustomMoneyTo
                End If
            Case "BOOL"
            Case "DECIMAL"
                If Not txtCustomDecimalTo(iIndex) Is Nothing Then
                    onCtl = txtCustomDecimalTo
                End If
            Case Else
                Exit Sub
        End Select

        If onCtl Is Nothing Then Return
        ' Walks the array to confirm that an element with this index is present before unloading
        ' it, and stops at the first match so at most one element is removed.
        For Each ele As Object In onCtl
            If onCtl.GetIndex(ele) = iIndex Then
                onCtl.unload(iIndex)
                Exit For
            End If
        Next ele

    End Sub

    ''' <summary>
    ''' On the Down arrow key, asks mcEventSettings to drop down the list of the combo that raised
    ''' the event. When mcODBC.ReportServer is True, the key does nothing here.
    ''' </summary>
    Private Sub cboCustomFilterExp_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboCustomFilterExp.KeyDownEvent

        Dim Index As Short = cboCustomFilterExp.GetIndex(CType(eventSender, MITAREXComboEx))
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then
            If mcODBC.ReportServer = False Then
                mcEventSettings.UseObject(cboCustomFilterExp(Index), EventAction.ComboDropdown, Nothing)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the selected range code from column 1 of the combo. Code 20 formats both boxes with
    ''' False and clears them as DATE fields. Code 18 formats them with True and jumps to ExitSub.
    ''' Any other code formats them with True and fills them from MMLoadDateControls.
    ''' </summary>
    Private Sub cboFilterDate_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboFilterDate.ClickEvent

        Dim Index As Short = cboFilterDate.GetIndex(CType(eventSender, MITAREXComboEx))
        Dim sInputRange As String
        Dim sOutputTo As String = Nothing
        ' The guard comes after the Index lookup, so the lookup runs even while the form is
        ' loading.
        If mbLoading Then Exit Sub
        sInputRange = CStr(mcMisc.MMGetCurrentComboValue(cboFilterDate(Index), 1, cboFilterDate(Index).ListIndex))
        If sInputRange = CStr(20) Then

            ' mbDateChange stays True while the boxes are rewritten. It is set back to False after
            ' either branch, except on the code 18 path.
            mbDateChange = True
            MMFormatTextBox(txtFilterStartDate(Index), False)
            MMFormatTextBox(txtFilterEndDate(Index), False)
            MMClearDateTextBox(txtFilterStartDate(Index), "DATE")
            MMClearDateTextBox(txtFilterEndDate(Index), "DATE")
        Else
            MMFormatTextBox(txtFilterStartDate(Index), True)
            MMFormatTextBox(txtFilterEndDate(Index), True)
            If sInputRange = CStr(18) Then
                ' Jumping to ExitSub skips resetting mbDateChange and skips setting mbDirty and
                ' mbFilter, so choosing code 18 does not mark the form as changed.
                GoTo ExitSub
            End If
            mbDateChange = True
            ' ReportFirstQtr is refreshed from the practice preference just before the range is
            ' worked out, so a changed preference is picked up on every selection.
            mcMisc.ReportFirstQtr = CInt(mcODBC.GetPracticePref(PreferenceKeyID.FirstFiscQtrName, False)) '04/10/2012 - 4697 FISCAL - Changed the filter prompt at the beginning of the fiscal year based on the preference; changes for revenue usage
            ' The start date goes straight into the start box, and the end date comes back in
            ' sOutputTo. For example, with a range code other than 18 or 20, sOutputTo starts as
            ' Nothing and holds the end date after the call.
            mcMisc.MMLoadDateControls(sInputRange, txtFilterStartDate(Index), sOutputTo, True)
            txtFilterEndDate(Index).CtlText = sOutputTo 'set the end date (converting to an end of month if needed)

        End If

        mbDateChange = False
        mbDirty = True
        mbFilter = True

ExitSub:

    End Sub
    ''' <summary>
    ''' Works like cboFilterDate_ClickEvent but for a single date box. MMLoadDateControls gets
    ''' Nothing instead of a start box and False as its last argument, and the single date comes
    ''' back in sOutputTo.
    ''' </summary>
    Private Sub cboFilterSingleDate_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboFilterSingleDate.ClickEvent

        Dim Index As Short = cboFilterSingleDate.GetIndex(CType(eventSender, MITAREXComboEx))
        Dim sInputRange As String
        Dim sOutputTo As String = Nothing
        If mbLoading Then Exit Sub
        sInputRange = CStr(mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(Index), 1, cboFilterSingleDate(Index).ListIndex))
        If sInputRange = CStr(20) Then

            mbDateChange = True
            MMFormatTextBox(txtSingleDate(Index), False)
            MMClearDateTextBox(txtSingleDate(Index), "DATE")
        Else
            MMFormatTextBox(txtSingleDate(Index), True)
            If sInputRange = CStr(18) Then
                GoTo ExitSub
            End If
            mbDateChange = True
            mcMisc.MMLoadDateControls(sInputRange, Nothing, sOutputTo, False)
            txtSingleDate(Index).CtlText = sOutputTo 'set the date

        End If

        mbDateChange = False
        mbDirty = True
        mbFilter = True

ExitSub:

    End Sub

    ''' <summary>
    ''' Typing and list selection in cboToTime both mark the filter as changed, through this handler
    ''' and cboToTime_ClickEvent.
    ''' </summary>
    Private Sub cboToTime_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboToTime.Change

        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub cboToTime_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboToTime.ClickEvent

        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkCOB_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkCOB.CheckStateChanged

        Dim Index As Short = Me.chkCOB.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    ''' <summary>
    ''' Besides setting the flags, keeps mbSubTotalCount in step with the box. It is True only for
    ''' Checked; Unchecked and Indeterminate both give False.
    ''' </summary>
    Private Sub chkCountRows_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkCountRows.CheckStateChanged
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True
        mbSubTotalCount = (Me.chkCountRows.CheckState = System.Windows.Forms.CheckState.Checked)
    End Sub

    Private Sub chkERType_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkERType.CheckStateChanged

        Dim Index As Short = Me.chkERType.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkEventSource_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkEventSource.CheckStateChanged

        Dim Index As Short = chkEventSource.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkIndicator_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkIndicator.CheckStateChanged
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True
    End Sub

    Private Sub chkMediaType_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkMediaType.CheckStateChanged

        Dim Index As Short = chkMediaType.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub
    Private Sub chkNotExist_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkNotExist.CheckStateChanged

        Dim Index As Short = Me.chkNotExist.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkRqStatus_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkRqStatus.CheckStateChanged
        Dim Index As Short = chkRqStatus.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True
    End Sub

    Private Sub chkSource_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSource.CheckStateChanged

        Dim Index As Short = Me.chkSource.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkStatus_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkStatus.CheckStateChanged

        Dim Index As Short = Me.chkStatus.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkPrimEncRateBillStatus_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPrimEncRateBillStatus.CheckStateChanged

        Dim Index As Short = Me.chkPrimEncRateBillStatus.GetIndex(DirectCast(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkSecEncRateBillStatus_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSecEncRateBillStatus.CheckStateChanged

        Dim Index As Short = Me.chkSecEncRateBillStatus.GetIndex(DirectCast(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    Private Sub chkPayerType_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPayerType.CheckStateChanged

        Dim Index As Short = Me.chkPayerType.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

    End Sub

    ''' <summary>
    ''' Unlike the other checkbox handlers, has no mbLoading guard, so a state change made while
    ''' loading also sets mbDirty and mbFilter.
    ''' </summary>
    Private Sub chkSumOnly_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSumOnly.CheckStateChanged
        mbDirty = True
        mbFilter = True
    End Sub
    Private Sub chkTempTable_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkTempTable.CheckStateChanged

        Dim Index As Short = Me.chkTempTable.GetIndex(CType(eventSender, System.Windows.Forms.CheckBox))
        If mbLoading Then Exit Sub
        mbDirty = True
        mbFilter = True

        ' Checking the temp table box unchecks and disables the matching not-exist box. mbLoading
        ' is raised during that change so chkNotExist_CheckStateChanged returns early. mbLoading
        ' was False on entry, since the handler returns otherwise, so setting it back to False
        ' restores it. The list for the same index is then cleared.
        If chkTempTable(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
            mbLoading = True
            chkNotExist(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkNotExist(Index).Enabled = False
            mbLoading = False
            ClearListBox(Index)
        End If

    End Sub

    ''' <summary>
    ''' Maps indexes 0 to 37 to the fields mclstTempTable0 through mclstTempTable37 and clears the
    ''' matching list. Any other index does nothing. The ByRef argument is not changed.
    ''' </summary>
    Private Sub ClearListBox(ByRef iIndex As Short)
        'LastMDChange: 8/9/02
        'Remove all items from specified List
        Select Case iIndex
            Case 0 : mclstTempTable0.Clear()
            Case 1 : mclstTempTable1.Clear()
            Case 2 : mclstTempTable2.Clear()
            Case 3 : mclstTempTable3.Clear()
            Case 4 : mclstTempTable4.Clear()
            Case 5 : mclstTempTable5.Clear()
            Case 6 : mclstTempTable6.Clear()
            Case 7 : mclstTempTable7.Clear()
            Case 8 : mclstTempTable8.Clear()
            Case 9 : mclstTempTable9.Clear()
            Case 10 : mclstTempTable10.Clear()
            Case 11 : mclstTempTable11.Clear()
            Case 12 : mclstTempTable12.Clear()
            Case 13 : mclstTempTable13.Clear()
            Case 14 : mclstTempTable14.Clear()
            Case 15 : mclstTempTable15.Clear()
            Case 16 : mclstTempTable16.Clear()
            Case 17 : mclstTempTable17.Clear()
            Case 18 : mclstTempTable18.Clear()
            Case 19 : mclstTempTable19.Clear()
            Case 20 : mclstTempTable20.Clear()
            Case 21 : mclstTempTable21.Clear()
            Case 22 : mclstTempTable22.Clear()
            Case 23 : mclstTempTable23.Clear()
            Case 24 : mclstTempTable24.Clear()
            Case 25 : mclstTempTable25.Clear()
            Case 26 : mclstTempTable26.Clear()
            Case 27 : mclstTempTable27.Clear()
            Case 28 : mclstTempTable28.Clear()
            Case 29 : mclstTempTable29.Clear()
            Case 30 : mclstTempTable30.Clear()
            Case 31 : mclstTempTable31.Clear()
            Case 32 : mclstTempTable32.Clear()
            Case 33 : mclstTempTable33.Clear()
            Case 34 : mclstTempTable34.Clear()
            Case 35 : mclstTempTable35.Clear()
            Case 36 : mclstTempTable36.Clear()
            Case 37 : mclstTempTable37.Clear()
        End Select
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click

        ' mbCancelled is set before Close so that code reading it after the form closes can tell a
        ' cancel from OK.
        mbCancelled = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Moves the selected sort item down. Button index 0 moves it one place and any other index
    ''' moves it to the bottom. With no selection (ListIndex below 0) nothing happens, and the last
    ''' item gives a message instead. Example with 5 items and item 2 selected: index 0 calls
    ''' MoveItem(3, 2) and selects 3, while index 1 calls MoveItem(2, 4) and selects 4. Only mbDirty
    ''' is set, not mbFilter.
    ''' </summary>
    Private Sub cmdDemote_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDemote.ClickEvent

        Dim iCurrLoc As Short
        Dim iNewLoc As Short
        Dim Index As Short = cmdDemote.GetIndex(CType(eventSender, MITAREXFpBtn))

        iCurrLoc = CShort(mclstSort.ListIndex)
        'Check if an item is selected
        If iCurrLoc < 0 Then Exit Sub
        If iCurrLoc = mclstSort.ListCount - 1 Then
            mcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Index = 0 Then
            iNewLoc = iCurrLoc + 1
            With mclstSort
                .MoveItem(iNewLoc, iCurrLoc, False)
                .Selected(iNewLoc) = True
            End With
        Else 'move to bottom
            With mclstSort
                .MoveItem(iCurrLoc, .ListCount - 1, False)
                .Selected(.ListCount - 1) = True
            End With
        End If

        mbDirty = True

    End Sub

    ''' <summary>
    ''' Moves the selected column one place down. It has the same selection and last-item checks as
    ''' cmdDemote, but it also sets mbFilter and mbReorderedColumns. Example: with item 1 of 4
    ''' selected, it calls MoveItem(2, 1) and selects item 2.
    ''' </summary>
    Private Sub cmdDemoteCols_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDemoteCols.ClickEvent

        Dim iCurrLoc As Short
        Dim iNewLoc As Short

        iCurrLoc = CShort(mclstColumns.ListIndex)
        'Check if an item is selected
        If iCurrLoc < 0 Then Exit Sub
        If iCurrLoc = mclstColumns.ListCount - 1 Then
            mcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        'Move the item one place down the list
        iNewLoc = iCurrLoc + 1

        With mclstColumns
            .MoveItem(iNewLoc, iCurrLoc, False)
            .Selected(iNewLoc) = True
        End With

        mbDirty = True
        mbFilter = True 'Changing filter values
        mbReorderedColumns = True 'User reordered headers
    End Sub
    ''' <summary>
    ''' Moves the selected column to the bottom. The arguments are the current position first and
    ''' then the last position. For example, item 1 of 4 gives MoveItem(1, 3) and selects item 3.
    ''' </summary>
    Private Sub cmdDemoteColsBottom_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDemoteColsBottom.ClickEvent

        Dim iCurrLoc As Short
        Dim iNewLoc As Short

        iCurrLoc = CShort(mclstColumns.ListIndex)
        'Check if an item is selected
        If iCurrLoc < 0 Then Exit Sub
        If iCurrLoc = mclstColumns.ListCount - 1 Then
            mcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        'Start moving the item to the bottom of the list
        iNewLoc = mclstColumns.ListCount - 1

        With mclstColumns
            .MoveItem(iCurrLoc, iNewLoc, False)
            .Selected(iNewLoc) = True
        End With

        mbDirty = True
        mbFilter = True 'Changing filter values
        mbReorderedColumns = True 'User reordered headers
    End Sub

    ''' <summary>
    ''' Fills lstTempTable(Index) from the search add/remove form and then sets the checkboxes to
    ''' match the result. The flags are raised first, so they stay set even if the search adds
    ''' nothing.
    ''' </summary>
    Private Sub cmdDrill_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdDrill.ClickEvent

        Dim iTableCnt As Short
        Dim btTableType As Byte = Nothing
        Dim sRange As String = Nothing
        Dim Index As Short = cmdDrill.GetIndex(CType(eventSender, MITAREXFpBtn))
        'This sub launches the search add/remove table form to fill our list box
        'LastMDChange: 07/08/01

        mbDirty = True
        mbFilter = True

        ' Searches from element 1 for the first entry whose TempTblFilterIndex equals Index + 1.
        ' For example, drill button 2 matches an entry with TempTblFilterIndex 3. If nothing
        ' matches, btTableType stays 0 and sRange stays Nothing.
        For iTableCnt = 1 To UBound(macTempTbls)
            If macTempTbls(iTableCnt).TempTblFilterIndex = Index + 1 Then
                btTableType = macTempTbls(iTableCnt).TempTblType
                sRange = macTempTbls(iTableCnt).TempTblFilterVal
                Exit For
            End If
        Next
        MMLoadSearchAddRemove(btTableType, lstTempTable(Index), mcReportProperties.ReportType, sRange)
        ' A non-empty list unchecks the temp table box and enables the not-exist box. An empty
        ' list checks the temp table box and unchecks and disables the not-exist box. These
        ' changes are not wrapped in mbLoading. So if the temp table box becomes checked,
        ' chkTempTable_CheckStateChanged runs, repeats the not-exist reset and clears the list.
        If MMGetListCount(Index) > 0 Then
            chkTempTable(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkNotExist(Index).Enabled = True
        Else
            chkTempTable(Index).CheckState = System.Windows.Forms.CheckState.Checked
            chkNotExist(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
            chkNotExist(Index).Enabled = False
        End If

    End Sub

    Private Sub cmdHeader_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdHeader.Click

        MMLoadHeadFootDialog()

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOK.Click

        ' mbCallBack is set only when the form caption exactly equals this fixed title, so
        ' changing the caption text changes this behavior.
        If Me.Text = "GalraNo Report Filter: Practice Summary" Then mbCallBack = True
        ' For a system report, or for a report whose original name contains the fixed text, OK
        ' behaves like Cancel unless mbCallBack is True.
        If mcReportMisc.ProcessSystemReport(mcReportProperties.ReportType) Or (mcReportProperties.ReportOrigName.Contains("ERA Import Posting") And mbCallBack = False) Then
            If mbCallBack = False Then
                cmdCancel_Click(cmdCancel, New System.EventArgs()) 'User Summary

                Exit Sub
            End If
        End If

        mbCancelled = False
        ' mbReSaveReport copies mbDirty at this point, before the calls below run.
        mbReSaveReport = mbDirty
        'This sub writes each object on the form to the summary form in the
        'format it should appear in the title block at the top of the report
        'LastMDChange: 07/14/01
        MMUpdateFilterSort()
        MMProcessColumnList()
        If mbCallBack = True Then 'Practice Summary Reports
            ' For practice summary reports, mbFilter is forced to True so that reports with no
            ' changes still take the regeneration path.
            mbFilter = mbCallBack
        End If
        If mbDirty Or mbCallBack = True Then
            If MMValidateForm() Then
                'Refresh needed on report
                If mcMisc.SilentMode = False Then
                    ' Activates the first open form and hides this one. DoEvents then lets the
                    ' screen repaint before the long processing starts. In silent mode, the form
                    ' is neither hidden nor shown.
                    Application.OpenForms(0).Activate()
                    Me.Visible = False
                    System.Windows.Forms.Application.DoEvents()
                End If

                MMUpdateFilterTables() 'Generate SQL command
                ' If processing fails, the form is shown again (unless silent) and left open so
                ' the user can change the filter.
                If MMProcessFilterChoices() = False Then 'Process filter choices, spawns own cursor
                    If mcMisc.SilentMode = False Then Me.Visible = True
                    Exit Sub
                End If
                MMUpdateReportProperties()
                ProcessNewColumnOrder()
                prefLocDisplayMsg = False
                ' For practice summary reports, mbMultiPrac is cleared before the form closes.
                If mbCallBack = True Then mbMultiPrac = False
                Me.Close()
            End If
        Else
            'No Processing or Refresh needed on report
            If MMValidateForm() Then
                ' In this path, filter choices are processed before the form is hidden. So if they
                ' fail, the handler returns with the form still visible and open.
                If MMProcessFilterChoices() = False Then 'Process filter choices - Spawns own cursor
                    Exit Sub
                End If
                If mcMisc.SilentMode = False Then
                    Application.OpenForms(0).Activate()
                    Me.Visible = False
                    System.Windows.Forms.Application.DoEvents()
                End If

                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                ' mbDirty is cleared because this path updates report properties and totals
                ' without regenerating the report.
                mbDirty = False
                System.Windows.Forms.Application.DoEvents()
                MMUpdateReportProperties()
                ProcessNewColumnOrder()
                MMBuildTotalsString()
                Me.Close()

                ' mbCancelled is set to False again after Close, and the cursor is then restored.
                mbCancelled = False
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            End If
        End If
    End Sub

    Private Sub cmdOptions_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdOptions.Click

        'User selected option dialog from right click menu
        MMUpdateReportProperties()
        ' Report properties are updated from the form first, so the options dialog opens after the
        ' current choices have been written to them.
        MMLoadOptionsDialog()

    End Sub
End Class
