' Handles clicks, double-clicks and the add/remove button for the multiple-system list on the
' external tab of the practice preferences form. Each list handler stops early when lstRHIOs is
' disabled or _chkExternal_4 is unchecked. It then marks the form and the external tab dirty, and
' only for a left-button click in area type 5 does it toggle check images in columns 9 to 14 of
' mclstMultipleRHIOs. The single-click handler enforces cross-column rules: ticks in columns 10
' and 12 are exclusive down the column, and setting one clears the paired column in the same row.
' A row whose column 2 code is 4100 blocks changes to column 10. The button handler passes the
' same list to a search add/remove object and then refreshes the check marks.
Option Strict Off
Option Explicit On

imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Search

Partial Friend Class frmPracticePrefs
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Reads the clicked column from ColNum and the clicked row from Index, but most writes go to
    ''' the list's current ListIndex row. Column 2 holds a numeric code, and column 9 holds the
    ''' default tick. Columns 10/11 are a preferred/additional pair, as are columns 12/13, and
    ''' column 14 is a free Y/N toggle. An empty cell reads back as a
    ''' MITAREXListBox.MITAREXNullImage, and a ticked cell holds pCheck.
    ''' </summary>
    Private Sub lstRHIOs_ItemClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstRHIOs.ItemClick
        On Error GoTo l_ErrHandler

        If (lstRHIOs.Enabled = False) Then Exit Sub

        If (Me._chkExternal_4.CheckState = System.Windows.Forms.CheckState.Unchecked) Then Exit Sub

        ' The dirty flags are set before any rule is checked, so a click that is later refused
        ' still leaves the tab marked as changed.
        mbDirty = True
        mabTabDirty(mmTabExternal) = True

        ' Area type 5 with button 1 is the only case handled; any other area or button leaves the
        ' list unchanged.
        If (AreaType = 5) And (Button = 1) Then

            Dim liCount As Integer
            Dim liCount2 As Integer
            Dim liCount3 As Integer
            Dim liCount4 As Integer
            Dim liLoopCount As Integer
            Dim lICHK As Integer
            Dim lIcnt As Integer
            Dim lbSiemensFound As Boolean
            Dim lbPrefMPIselected As Boolean
            Dim lbMPIselected As Boolean
            Dim lbPrefExportSelected As Boolean
            Dim lbExportSelected As Boolean
            Dim lbPrefRoutingSelected As Boolean
            Dim lbRoutingSelected As Boolean


            lbSiemensFound = False
            lbExportSelected = False
            lbPrefExportSelected = False
            lbRoutingSelected = False
            lbPrefRoutingSelected = False
            lbMPIselected = False
            lbPrefMPIselected = False
            lIcnt = 0

            ' This scans every row for code 4100 in column 2 and records it in lbSiemensFound. If
            ' several rows match, lIcnt keeps the last matching row index. CInt raises an error on
            ' non-numeric text, which sends control to l_ErrHandler.
            With mclstMultipleRHIOs
                liCount = .ListCount
                If liCount = 0 Then Exit Sub

                'find Siemens
                For liLoopCount = 0 To liCount - 1
                    If CInt(mclstMultipleRHIOs.CellText(liLoopCount, 2).ToString) = 4100 Then
                        lbSiemensFound = True
                        lIcnt = liLoopCount
                    End If
                Next
            End With

            'if Siemens is in list and they try to select a slot then give error msg
            If (lbSiemensFound = True) And ColNum = 10 Then
                ' While a 4100 row exists, any click on column 10 in any row is refused, so the
                ' preferred tick cannot be moved off that row.
                gcMisc.ShowMessageBox("Siemens must be the Preferred MPI System if appearing in list. To select another Preferred MPI System remove Siemens from the list first.", MsgBoxStyle.Exclamation, "")

                Exit Sub
            End If

            ' A column 11 click is refused only on the 4100 row itself, because that row may not
            ' be an additional system; column 11 clicks on other rows fall through.
            If (lbSiemensFound = True) And ColNum = 11 And (lIcnt = Index) Then
                gcMisc.ShowMessageBox("Siemens must be the Preferred MPI System if appearing in list. To select another Preferred MPI System remove Siemens from the list first.", MsgBoxStyle.Exclamation, "")

                Exit Sub
            End If

            Select Case ColNum
                Case 10 'selected preferred transport mpi
                    With mclstMultipleRHIOs
                        ' This checks whether the clicked row already has the column 10 tick. If
                        ' it does, the click is a removal attempt; otherwise it moves the tick.
                        If TypeOf .CellPicture(Index, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            lbPrefMPIselected = False
                        Else
                            lbPrefMPIselected = True
                        End If
                        If lbPrefMPIselected Then

                            ' The tick is cleared first and then put back if the removal breaks
                            ' the rule. For example, suppose row 0 holds the column 10 tick and
                            ' row 2 has column 11 ticked. Clicking row 0 clears it, the scan finds
                            ' row 2, and the message is shown before pCheck is restored.
                            .CellPicture(Index, 10) = Nothing

                            With mclstMultipleRHIOs
                                liCount3 = .ListCount
                                If liCount3 = 0 Then Exit Sub
                                'find out if there are any cell slots set for Additional MPI Systems
                                For liLoopCount = 0 To liCount3 - 1
                                    ' This looks for any additional (column 11) tick in any row; a
                                    ' single one is enough to block removing the preferred tick.
                                    If TypeOf .CellPicture(liLoopCount, ColNum + 1) Is MITAREXListBox.MITAREXNullImage Then

                                    Else
                                        lbMPIselected = True

                                    End If

                                Next
                            End With
                            'if they try to remove the preferred and there is anything in additional error
                            If lbPrefMPIselected And lbMPIselected Then

                                gcMisc.ShowMessageBox("At least one Preferred MPI System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")

                                .CellPicture(Index, 10) = pCheck
                                Exit Sub

                            End If

                            ' If no additional ticks exist, the removal stands and the method ends
                            ' here, skipping the second Select Case.
                            Exit Sub
                        End If

                        ' BulkUpdate is turned on around multi-cell changes and turned off before
                        ' leaving. The early exits in the column 11 and 13 branches turn it off
                        ' themselves.
                        .BulkUpdate = True

                        .CellPicture(.ListIndex, ColNum + 1) = Nothing
                        ' This clears column 10 in every row that has it, so only one row ends up
                        ' preferred. For example, if row 1 is ticked and the user clicks row 3,
                        ' row 1 is cleared, and then row 3 gets pCheck and its column 11 is
                        ' cleared.
                        For liLoopCount = 0 To mclstMultipleRHIOs.ListCount - 1
                            If TypeOf .CellPicture(liLoopCount, ColNum) Is MITAREXListBox.MITAREXNullImage Then

                            Else
                                .CellPicture(liLoopCount, 10) = Nothing
                            End If
                        Next
                        .CellPicture(.ListIndex, ColNum) = pCheck
                        .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter
                        .CellPicture(.ListIndex, ColNum + 1) = Nothing

                        .BulkUpdate = False
                    End With
                Case 11 'selected preferred transport mpi
                    'this is an optional slot so you do not need to deselect anything
                    With mclstMultipleRHIOs
                        ' Column 11 toggles per row and is not exclusive, so ticking it does not
                        ' clear other rows.
                        If TypeOf .CellPicture(Index, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            lbPrefMPIselected = False
                        Else
                            lbPrefMPIselected = True
                        End If
                        'if they are clicking on an active box deselect it
                        If lbPrefMPIselected Then

                            .CellPicture(Index, 11) = Nothing
                        Else

                            .BulkUpdate = True

                            ' This remembers whether this row was the preferred (column 10) row
                            ' before that tick is cleared, so it can be restored if the change is
                            ' refused.
                            If Not TypeOf .CellPicture(.ListIndex, ColNum - 1) Is MITAREXListBox.MITAREXNullImage Then
                                lbPrefExportSelected = True
                            Else
                                lbPrefExportSelected = False
                            End If

                            ' A row cannot be both preferred and additional, so ticking column 11
                            ' removes this row's column 10 tick.
                            .CellPicture(.ListIndex, ColNum - 1) = Nothing

                            With mclstMultipleRHIOs
                                liCount2 = .ListCount
                                If liCount2 = 0 Then Exit Sub
                                'find out if there are any cell slots set for preferred
                                For liLoopCount = 0 To liCount2 - 1
                                    ' This scan runs after this row's column 10 was cleared.
                                    ' Because this branch runs only when the clicked cell was
                                    ' empty, the refusal below comes down to whether any other row
                                    ' is still preferred.
                                    If TypeOf .CellPicture(liLoopCount, ColNum - 1) Is MITAREXListBox.MITAREXNullImage Then

                                    Else
                                        lbExportSelected = True

                                    End If

                                Next
                            End With
                            'if there is anything selected for preferred and it is being deselected then display error msg.
                            If lbPrefMPIselected = False And lbExportSelected = False Then

                                ' For example, with a single row that is preferred, clicking its
                                ' column 11 clears column 10, the scan finds no preferred row, and
                                ' the message is shown.
                                gcMisc.ShowMessageBox("At least one Preferred MPI System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")

                                ' The column 10 tick and the "Y" in column 5 are restored only if
                                ' this row held them before, and column 11 is not ticked.
                                If lbPrefExportSelected = True Then
                                    .CellPicture(.ListIndex, ColNum - 1) = pCheck
                                    .CellText(.ListIndex, 5) = "Y"
                                End If

                                .BulkUpdate = False

                                Exit Sub
                            End If


                            ' On success the row gets the column 11 tick and "Y" in text column 5.
                            ' Column 5 is not cleared anywhere in this method.
                            .CellPicture(.ListIndex, ColNum) = pCheck
                            .CellText(.ListIndex, 5) = "Y"
                            .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter

                            .BulkUpdate = False
                        End If
                    End With
                Case 12 'selected preferred result mpi
                    'this is an optional slot so you do not need to deselect anything
                    With mclstMultipleRHIOs
                        ' Column 12 works like column 10 but without the 4100 rule and without
                        ' checking column 13 on removal: clicking a ticked cell simply clears it.
                        If TypeOf .CellPicture(Index, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            lbPrefMPIselected = False
                        Else
                            lbPrefMPIselected = True
                        End If
                        'if they are clicking on an active box deselect it
                        If lbPrefMPIselected Then

                            .CellPicture(Index, 12) = Nothing
                        Else

                            .BulkUpdate = True

                            .CellPicture(.ListIndex, ColNum + 1) = Nothing

                            ' This clears column 12 in every row so only the current row holds it,
                            ' then ticks it and clears the same row's column 13.
                            For liLoopCount = 0 To mclstMultipleRHIOs.ListCount - 1
                                If TypeOf .CellPicture(liLoopCount, ColNum) Is MITAREXListBox.MITAREXNullImage Then

                                Else
                                    .CellPicture(liLoopCount, 12) = Nothing
                                End If
                            Next

                            .CellPicture(.ListIndex, ColNum) = pCheck
                            .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter
                            .CellPicture(.ListIndex, ColNum + 1) = Nothing

                            .BulkUpdate = False
                        End If
                    End With
                Case 13 'selected preferred result routing
                    'this is an optional slot so you do not need to deselect anything
                    With mclstMultipleRHIOs
                        ' Column 13 mirrors column 11, paired with column 12 and text column 7
                        ' instead of column 10 and text column 5.
                        If TypeOf .CellPicture(Index, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            lbPrefMPIselected = False
                        Else
                            lbPrefMPIselected = True
                        End If
                        'if they are clicking on an active box deselect it
                        If lbPrefMPIselected Then

                            .CellPicture(Index, 13) = Nothing
                        Else

                            .BulkUpdate = True

                            ' This records whether the current row held the column 12 tick before
                            ' it is cleared, so the refusal path can restore it.
                            If Not TypeOf .CellPicture(.ListIndex, ColNum - 1) Is MITAREXListBox.MITAREXNullImage Then
                                lbPrefRoutingSelected = True
                            Else
                                lbPrefRoutingSelected = False
                            End If

                            .CellPicture(.ListIndex, ColNum - 1) = Nothing

                            With mclstMultipleRHIOs
                                liCount4 = .ListCount
                                If liCount4 = 0 Then Exit Sub
                                'find out if there are any cell slots set for preferred
                                For liLoopCount = 0 To liCount4 - 1
                                    ' This checks whether any row still has column 12 ticked after
                                    ' this row's was cleared; if none does, the column 13 tick is
                                    ' refused.
                                    If TypeOf .CellPicture(liLoopCount, ColNum - 1) Is MITAREXListBox.MITAREXNullImage Then

                                    Else
                                        lbRoutingSelected = True

                                    End If

                                Next
                            End With
                            'if there is anything selected for preferred and it is being deselected then display error msg.
                            If lbPrefMPIselected = False And lbRoutingSelected = False Then

                                gcMisc.ShowMessageBox("At least one Preferred Export System must exist if an additional system is selected.", MsgBoxStyle.Exclamation, "")

                                ' Only a row that previously held column 12 gets its tick and its
                                ' "Y" in column 7 back; column 13 stays empty.
                                If lbPrefRoutingSelected = True Then
                                    .CellPicture(.ListIndex, ColNum - 1) = pCheck
                                    .CellText(.ListIndex, 7) = "Y"
                                End If

                                .BulkUpdate = False

                                Exit Sub
                            End If


                            ' On success the row gets the column 13 tick and "Y" in text column 7.
                            .CellPicture(.ListIndex, ColNum) = pCheck
                            .CellText(.ListIndex, 7) = "Y"
                            .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter

                            .BulkUpdate = False
                        End If
                    End With
            End Select
            ' This second Select Case handles the columns the first one does not (9 and 14).
            ' Columns 10 to 13 match no case here.
            Select Case ColNum
                Case 9 'selected as Default
                    'does not do anything just displays which one is selected as the default
                    'but admin needs to be able to select it though
                    With mclstMultipleRHIOs
                        If TypeOf .CellPicture(Index, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            lbPrefMPIselected = False
                        Else
                            lbPrefMPIselected = True
                        End If
                        ' Clicking the row that holds the default tick clears it, leaving no
                        ' default; clicking any other row moves the default there.
                        If lbPrefMPIselected Then

                            .CellPicture(Index, 9) = Nothing
                        Else

                            ' Every row's column 9 is cleared before the current row is checked,
                            ' so at most one row is left ticked as default.
                            liCount = .ListCount
                            If liCount = 0 Then Exit Sub
                            .BulkUpdate = True
                            For liLoopCount = 0 To liCount - 1
                                .CellPicture(liLoopCount, ColNum) = Nothing
                            Next
                            .BulkUpdate = False
                            If TypeOf .CellPicture(.ListIndex, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                                .CellPicture(.ListIndex, ColNum) = pCheck
                                .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter
                            Else
                                .CellPicture(.ListIndex, ColNum) = Nothing
                            End If

                        End If
                    End With
                Case 14 'Y/N for additional system
                    ' Inside Case 14, ColNum is 14, so this 4100 check is not reached; the toggle
                    ' below applies to every row.
                    If ColNum = 11 Then
                        If CInt(mclstMultipleRHIOs.CellText(mclstMultipleRHIOs.ListIndex, 2).ToString) = 4100 Then
                            gcMisc.ShowMessageBox("Siemens cannot be an Additional MPI System. If Siemens is selected, it must be the Preferred MPI System.", MsgBoxStyle.Exclamation, "")

                            Exit Sub
                        End If
                    End If
                    With mclstMultipleRHIOs
                        lICHK = .ListCount
                        .BulkUpdate = True
                        ' Column 14 toggles on the current row alone, with no effect on other rows
                        ' or columns.
                        If TypeOf .CellPicture(.ListIndex, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            .CellPicture(.ListIndex, ColNum) = pCheck
                            .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter
                        Else
                            .CellPicture(.ListIndex, ColNum) = Nothing
                        End If
                        .BulkUpdate = False
                    End With
            End Select

        End If

        Exit Sub
l_ErrHandler:
        ' Any runtime error in the handler, such as a failed CInt on column 2, is reported with
        ' the form's type name and the handler name, and the handler then ends.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "lstRHIOs_ItemClick")
    End Sub

    ''' <summary>
    ''' A double-click applies the same entry checks and dirty marking as a single click. Columns 10
    ''' to 13 are ticked outright on the current row, without the removal or preferred-exists rules,
    ''' and columns 9 and 14 behave as in the single-click handler.
    ''' </summary>
    Private Sub lstRHIOs_ItemDblClick(Index As Integer, ColNum As Short, AreaType As Short, Button As Short, Shift As Short) Handles lstRHIOs.ItemDblClick
        On Error GoTo l_ErrHandler
        If (lstRHIOs.Enabled = False) Then Exit Sub

        If (Me._chkExternal_4.CheckState = System.Windows.Forms.CheckState.Unchecked) Then Exit Sub

        mbDirty = True
        mabTabDirty(mmTabExternal) = True

        If (AreaType = 5) And (Button = 1) Then
            Dim liCount As Integer
            Dim liCount2 As Integer
            Dim liLoopCount As Integer
            Dim lbSiemensFound As Boolean

            lbSiemensFound = False

            With mclstMultipleRHIOs
                liCount = .ListCount
                If liCount = 0 Then Exit Sub

                'find Siemens
                For liLoopCount = 0 To liCount - 1
                    ' Only presence matters here; unlike the click handler, the matching row's
                    ' index is not kept because column 11 is not checked against it.
                    If CInt(mclstMultipleRHIOs.CellText(liLoopCount, 2).ToString) = 4100 Then
                        lbSiemensFound = True
                    End If
                Next
            End With

            'if Siemens is in list and they try to select a slot then give error msg
            If (lbSiemensFound = True) And ColNum = 10 Then

                ' Any double-click on column 10 is refused while a 4100 row exists.
                gcMisc.ShowMessageBox("Siemens must be the Preferred MPI System if appearing in list. To select another Preferred MPI System remove Siemens from the list first.", MsgBoxStyle.Exclamation, "")

                Exit Sub
            End If

            Select Case ColNum
                Case 10 'selected preferred transport mpi
                    With mclstMultipleRHIOs
                        ' The cell is ticked even if it was already ticked, so a double-click
                        ' never removes a column 10 to 13 tick. The paired column in the same row
                        ' is cleared, but other rows are left alone, so more than one row can end
                        ' up ticked in column 10 or 12.
                        .BulkUpdate = True
                        .CellPicture(.ListIndex, ColNum + 1) = Nothing
                        .CellPicture(.ListIndex, ColNum) = pCheck
                        .BulkUpdate = False
                    End With
                Case 11 'selected preferred transport mpi
                    With mclstMultipleRHIOs
                        .BulkUpdate = True
                        ' Ticking column 11 clears this row's column 10 but does not set text
                        ' column 5, unlike the single-click path.
                        .CellPicture(.ListIndex, ColNum - 1) = Nothing
                        .CellPicture(.ListIndex, ColNum) = pCheck
                        .BulkUpdate = False
                    End With
                Case 12 'selected preferred result mpi
                    With mclstMultipleRHIOs
                        .BulkUpdate = True
                        .CellPicture(.ListIndex, ColNum + 1) = Nothing
                        .CellPicture(.ListIndex, ColNum) = pCheck
                        .BulkUpdate = False
                    End With
                Case 13 'selected preferred result routing
                    With mclstMultipleRHIOs
                        .BulkUpdate = True
                        .CellPicture(.ListIndex, ColNum - 1) = Nothing
                        .CellPicture(.ListIndex, ColNum) = pCheck
                        .BulkUpdate = False
                    End With
            End Select
            Select Case ColNum
                Case 9 'selected as Default
                    'does not do anything just displays which one is selected as the default
                    'but admin needs to be able to select it though
                    With mclstMultipleRHIOs
                        ' Column 9 is cleared in every row and then ticked on the current row, so
                        ' the default always moves to the double-clicked row.
                        liCount2 = .ListCount
                        If liCount2 = 0 Then Exit Sub
                        .BulkUpdate = True
                        For liLoopCount = 0 To liCount2 - 1
                            .CellPicture(liLoopCount, ColNum) = Nothing
                        Next
                        .BulkUpdate = False
                        If TypeOf .CellPicture(.ListIndex, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            .CellPicture(.ListIndex, ColNum) = pCheck
                            .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter
                        Else
                            .CellPicture(.ListIndex, ColNum) = Nothing
                        End If
                    End With
                Case 14 'Y/N for additional system
                    If ColNum = 11 Then
                        ' As in the click handler, ColNum is 14 in this case, so the 4100 check is
                        ' not reached and the column 14 toggle runs for any row.
                        If CInt(mclstMultipleRHIOs.CellText(mclstMultipleRHIOs.ListIndex, 2).ToString) = 4100 Then
                            gcMisc.ShowMessageBox("Siemens cannot be an Additional MPI System. If Siemens is selected, it must be the Preferred MPI System.", MsgBoxStyle.Exclamation, "")

                            Exit Sub
                        End If
                    End If

                    Dim liCount4 As Integer

                    With mclstMultipleRHIOs
                        liCount4 = .ListCount
                        .BulkUpdate = True
                        ' This flips column 14 on the current row. Together with the single click
                        ' that comes before a double-click, this can toggle the cell twice.
                        If TypeOf .CellPicture(.ListIndex, ColNum) Is MITAREXListBox.MITAREXNullImage Then
                            .CellPicture(.ListIndex, ColNum) = pCheck
                            .CellPictureAlign(.ListIndex, ColNum) = PictureHAlignments.phCenter
                        Else
                            .CellPicture(.ListIndex, ColNum) = Nothing
                        End If
                        .BulkUpdate = False
                    End With

            End Select

        End If

        Exit Sub
l_ErrHandler:
        ' Errors are reported the same way as in the click handler, naming this double-click
        ' handler.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "lstRHIOs_ItemDblClick")
    End Sub


    ''' <summary>
    ''' Opens the add/remove search over mclstMultipleRHIOs, which it may change in place, and then
    ''' redraws the preferred check marks.
    ''' </summary>
    Private Sub cmdDrillRHIOs_Click(sender As Object, e As EventArgs) Handles cmdDrillRHIOs.Click
        On Error GoTo l_ErrHandler

        ' Clicks while the form is loading are ignored, so loading does not mark the form dirty or
        ' open the search.
        If mbLoading Then Exit Sub

        ' The search object gets the form's shared gcMisc, gcOdbc and gcPlaybook helpers, and is
        ' released at l_BugOut on both the normal and error paths.
        Dim gcAddRemove As New SearchAddRemove.SearchAddRemove(gcMisc, gcOdbc, gcPlaybook)
        ' The tab is marked dirty before the search runs, even if the user adds or removes
        ' nothing.
        mbDirty = True
        mabTabDirty(mmTabExternal) = True 'rhio

        With gcAddRemove
            .ListPass = mclstMultipleRHIOs
            ' This mode selects the multi-system list behaviour of the search; it must be set
            ' before SearchItems runs.
            .Mode = SearchAddRemove.AddRemoveSearchMode.gclRCHMultiRHIOLst
            .SearchItems() 'start the search
        End With
        ' This is called after the search returns, so the check marks reflect rows the search
        ' added or removed.
        ShowPrefRHIOListCheckMark()

l_BugOut:
        gcAddRemove = Nothing

        Exit Sub

l_ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdDrillRHIOs_Click")
        ' After reporting, the error path jumps back to l_BugOut, so the search object is released
        ' whether or not an error occurred.
        GoTo l_BugOut
    End Sub

End Class
