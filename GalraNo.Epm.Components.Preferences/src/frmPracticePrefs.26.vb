' Handles the events of a preferences form for several settings areas. Most handlers mark the tab
' or form dirty only when mbLoading is false, so values the form fills in while loading are not
' counted as user edits. The CDC immunization schedule code reuses the shared mcTrans object,
' calling Init before each query. It reads the selected row of mclstOMCDCSchedule together with
' msCDCStartEndAgeSex at the same row index, so the list and that array must stay in step. Hiding
' a schedule, applying it to all practices and copying one from another practice act straight away
' rather than waiting for a later save.
Imports GalraNo.Epm.Utilities
Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'Vars for handle CDC Start/End Ages and Recommended Sex

#Region "Prescription Export List Code"

#End Region

#Region "Behavioral Health Rounding"

    ''' <summary>
    ''' The BH rounding flag and the form-wide flag are both raised, so code that checks either one
    ''' sees the edit.
    ''' </summary>
    Private Sub sprBHRounding_Change(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadMouseClickArgs) Handles sprBHRounding.Change
        If Not mbLoading Then
            mbBHRoundingDirty = True
            mbDirty = True
        End If
    End Sub

    Private Sub sprBHRounding_ComboCloseUp(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadComboCloseUpArgs) Handles sprBHRounding.ComboCloseUp
        ' Closing the combo and leaving the cell both run the same check, so the deselect entry is
        ' cleared whether the user picks it or tabs away.
        SpreadComboCloseUp(sprBHRounding, eventArgs.Col, eventArgs.Row)
    End Sub

    Private Sub sprBHRounding_LeaveCell(ByVal eventSender As System.Object, ByVal eventArgs As GalraNo.Epm.Components.UI.MITAREXSpread.SpreadLeaveCellArgs) Handles sprBHRounding.LeaveCell
        SpreadComboCloseUp(sprBHRounding, eventArgs.Col, eventArgs.Row)
    End Sub

    ''' <summary>
    ''' Handles the ComboCloseUp and LeaveCell events for the BH Rounding spread.
    ''' </summary>
    Private Sub SpreadComboCloseUp(ByVal Spread As GalraNo.Epm.Components.UI.MITAREXSpread, ByVal Col As Integer, ByVal Row As Integer)
        ' sText is an Object that GetText fills with the cell value; it is then compared as a
        ' string with the deselect text.
        Dim sText As Object

        ' If the value selected is the combo's deselect text then clear it.
        If Spread.GetText(Col, Row, sText) Then
            ' When the cell holds the combo's deselect entry, writing Nothing back leaves the cell
            ' empty, so the placeholder text is never kept as a value.
            If sText = gcOdbc.mmComboDeselectText Then
                sText = Nothing
                Spread.SetText(Col, Row, sText)
            End If
        End If
    End Sub

#End Region

#Region "TAGGED FOR UPDATE 'ADMISSION ATUH"
    ''' <summary>
    ''' Besides flagging the tab, the checkbox controls the count spinner: Unchecked disables
    ''' spnEncCount, and any other state, checked or indeterminate, enables it. The handler is
    ''' attached to ChkEncAuthind, whatever the method's name says.
    ''' </summary>
    Private Sub ChkEncUnitAuth_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkEncAuthind.CheckStateChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If

        If ChkEncAuthind.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            spnEncCount.Enabled = False
        Else
            spnEncCount.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' This handles both Click and ValueChanged, so a spin-button click and a value change each
    ''' mark the tab dirty.
    ''' </summary>
    Private Sub spnEncUnitCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnEncCount.Click, spnEncCount.ValueChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub ChkUnitAuthind_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkUnitAuthind.CheckStateChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If

        ' The same pattern as the encounter checkbox: Unchecked disables spnUnitCount and any
        ' other state enables it.
        If ChkUnitAuthind.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            spnUnitCount.Enabled = False
        Else
            spnUnitCount.Enabled = True
        End If
    End Sub
    Private Sub spnUnitCount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnUnitCount.Click, spnUnitCount.ValueChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub ChkMaxAmtind_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkMaxAmtind.CheckStateChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If

        ' Unchecked disables the maximum amount text box; any other state enables it for entry.
        If ChkMaxAmtind.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            txtAuthMaxAmt.Enabled = False
        Else
            txtAuthMaxAmt.Enabled = True
        End If
    End Sub
    Private Sub txtAuthMaxAmt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAuthMaxAmt.TextChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub
#End Region

    Private Sub chkOMReqAllergyReview_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMReqAllergyReview.CheckedChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub cboOMDefaultRegistry_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMDefaultRegistry.Change
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub
    Private Sub cboOMDefaultTaskGrp_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMDefaultTaskGrp.Change
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' All three VIS print-mode radio buttons share this handler. Switching the choice raises
    ''' CheckedChanged on both the old and the new button, and both calls simply mark the tab dirty.
    ''' </summary>
    Private Sub rbnOMVISPrintMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbnOMVISPrompt.CheckedChanged, rbnOMVISNone.CheckedChanged, rbnOMVISAuto.CheckedChanged
        If Not mbLoading Then
            SetTabDirty(True)
        End If
    End Sub

    ''' <summary>
    ''' Opens the entity add/remove search over mclstOMLabPerfEnt. Only an OK result marks the tab
    ''' dirty, checks that the preferred lab entity still appears in the chosen list, and reloads
    ''' the system IDs. Cancel changes nothing here.
    ''' </summary>
    Private Sub cmdDrillLabPerfEnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillLabPerfEnt.Click
        Dim oAddRemoveList As New Epm.Components.Search.SearchAddRemove.SearchAddRemove(gcMisc, gcOdbc, gcPlaybook)
        Dim iStatus As Epm.Components.Search.SearchAddRemove.AddRemoveStatus
        With oAddRemoveList
            .Mode = Epm.Components.Search.SearchAddRemove.AddRemoveSearchMode.mmModeEntities
            .ListPass = mclstOMLabPerfEnt
            iStatus = .SearchItems
        End With
        ' Any status other than mmCmdOK skips the dirty flag, the check and the reload.
        If iStatus = Epm.Components.Search.SearchAddRemove.AddRemoveStatus.mmCmdOK Then
            SetTabDirty(True)
            Dim bFound As Boolean = False
            Dim i As Integer
            ' An empty or Nothing preferred entity skips the check, so no warning is shown.
            If Not String.IsNullOrEmpty(msPrefLabEntity) Then
                ' This is a linear scan of column 1 that stops at the first exact match. For
                ' example, with msPrefLabEntity "X" and rows "A","X", a match is found at i = 1
                ' and no message appears.
                For i = 0 To mclstOMLabPerfEnt.Items.Count - 1
                    If mclstOMLabPerfEnt.CellText(i, 1) = msPrefLabEntity Then
                        bFound = True
                        Exit For
                    End If
                Next
                ' The warning only informs the user. Execution goes on to LoadSystemIDs either
                ' way.
                If Not bFound Then
                    gcMisc.ShowMessageBox( _
                           String.Format( _
                                    "The prefered performing entity '{0}' is being reset as it no longer exists in the selected entities. Please choose an appropriate preferred entity.", _
                                    msPrefLabEntity), MsgBoxStyle.OkOnly)
                End If
            End If
            ' LoadSystemIDs runs after every OK, whether or not the preferred entity was found.
            LoadSystemIDs()
        End If
        oAddRemoveList = Nothing
    End Sub

    ''' <summary>
    ''' This mirrors the lab handler for radiology, using mclstOMRadPerfEnt and msPrefRadEntity.
    ''' </summary>
    Private Sub cmdDrillRadPerfEnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDrillRadPerfEnt.Click
        Dim oAddRemoveList As New Epm.Components.Search.SearchAddRemove.SearchAddRemove(gcMisc, gcOdbc, gcPlaybook)
        Dim iStatus As Epm.Components.Search.SearchAddRemove.AddRemoveStatus
        With oAddRemoveList
            .Mode = Epm.Components.Search.SearchAddRemove.AddRemoveSearchMode.mmModeEntities
            .ListPass = mclstOMRadPerfEnt
            iStatus = .SearchItems
        End With
        If iStatus = Epm.Components.Search.SearchAddRemove.AddRemoveStatus.mmCmdOK Then
            SetTabDirty(True)
            Dim bFound As Boolean = False
            Dim i As Integer
            If Not String.IsNullOrEmpty(msPrefRadEntity) Then
                For i = 0 To mclstOMRadPerfEnt.Items.Count - 1
                    If mclstOMRadPerfEnt.CellText(i, 1) = msPrefRadEntity Then
                        bFound = True
                        Exit For
                    End If
                Next
                If Not bFound Then
                    gcMisc.ShowMessageBox( _
                           String.Format( _
                                    "The prefered performing entity '{0}' is being reset as it no longer exists in the selected entities. Please choose an appropriate preferred entity.", _
                                    msPrefRadEntity), MsgBoxStyle.OkOnly)
                End If
            End If
            LoadSystemIDs()
        End If
        oAddRemoveList = Nothing
    End Sub

#Region "Immunization CDC Schedule"

    Private Sub cmdMenuOMCDCSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMenuOMCDCSchedule.Click
        ShowCDCPopupMenu()
    End Sub

    ''' <summary>
    ''' Fills the copy-from combo with every other practice whose delete_ind is not 'Y', sorted by
    ''' name. DBLoadArray returns a 1-based array indexed column first: column 1 holds practice_id,
    ''' column 2 holds practice_name, and rows run from 1 to iNoOfRecords.
    ''' </summary>
    Private Sub LoadPractices()
        On Error GoTo ErrHandler
        Dim iRecordCount As Integer
        Dim iNoOfRecords As Long
        Dim i As Long
        Dim sActivePreferences(,) As String = Nothing
        ' Load other practices
        With mcTrans
            .Init()
            .Trans = "SELECT "
            .Table = "practice "
            .Columns = "practice_id, practice_name "
            ' The current practice id goes into the SQL literal through DBCheckSingleQuotes, and
            ' the current practice is excluded, so a practice cannot copy from itself.
            .Where = " WHERE practice_id <> '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND delete_ind != 'Y'"
            .OrderBy = "ORDER BY practice_name"
        End With
        iRecordCount = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sActivePreferences, 0, iNoOfRecords))

        cboOMCDCCopyFromPractice.Clear()
        ' The combo is 0-based, so row i goes to item i - 1. For example, with two rows, items 0
        ' and 1 get the names and their ItemData get the ids.
        For i = 1 To iNoOfRecords
            cboOMCDCCopyFromPractice.AddItem(sActivePreferences(2, i))
            cboOMCDCCopyFromPractice.ItemData(i - 1) = sActivePreferences(1, i)
        Next

ExitHandler:
        Exit Sub
ErrHandler:
        ' On error the message is reported with the procedure name, and the combo keeps any items
        ' added before the failure.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadPractices")
    End Sub

    ''' <summary>
    ''' Opens the schedule editor for the selected row. The vaccine group comes from column 1, the
    ''' note from column 5, and the start age, end age and sex from msCDCStartEndAgeSex at the same
    ''' row index. ListIndex must point to a real row; the popup menu disables Open when nothing is
    ''' selected.
    ''' </summary>
    Private Sub EditCDCSchedule()
        Dim oCDCSchedule As New frmCDCSchedule
        With oCDCSchedule
            .Mode = frmCDCSchedule.FormModes.mmModeEdit
            .KeyID = gcMisc.PracticeID
            .GroupName = mclstOMCDCSchedule.TextMatrix(mclstOMCDCSchedule.ListIndex, 1)
            .StartAge = msCDCStartEndAgeSex(0, mclstOMCDCSchedule.ListIndex)
            .EndAge = msCDCStartEndAgeSex(1, mclstOMCDCSchedule.ListIndex)
            .Sex = msCDCStartEndAgeSex(2, mclstOMCDCSchedule.ListIndex)
            .Note = mclstOMCDCSchedule.TextMatrix(mclstOMCDCSchedule.ListIndex, 5)

            ' A row counts as hidden when column 0 holds any picture other than NullImage.
            ' LoadCDCSchedules puts mpHide there for rows with delete_ind 'Y'.
            If mclstOMCDCSchedule.CellPicture(mclstOMCDCSchedule.ListIndex, 0).Equals( _
                    GalraNo.Epm.Components.ListBox.MITAREXListBox.NullImage) Then
                .Hidden = False
            Else
                .Hidden = True
            End If

            .Go()
            ' Only a successful edit reloads the list and marks the tab dirty. A cancelled edit
            ' leaves the list untouched.
            If .Result Then
                LoadCDCSchedules(gcMisc.PracticeID)
                SetTabDirty(True)
            End If
        End With
        oCDCSchedule = Nothing
    End Sub

    ''' <summary>
    ''' Reloads the schedule list for the given practice. Hidden rows are included because
    ''' delete_ind is selected but not filtered on. Array columns are 1 delete_ind, 2 vaccine_group,
    ''' 3 start_age, 4 end_age, 5 sex and 6 note. When called with another practice's id, the list
    ''' shows that practice's rows.
    ''' </summary>
    Private Sub LoadCDCSchedules(ByVal sPracticeID As String)
        On Error GoTo ErrHandler
        Dim sCDCSchedule(,) As String = Nothing
        Dim iRecordCount As Short
        Dim iNoOfRecords As Integer
        Dim i As Integer

        With mcTrans
            ' Init resets mcTrans, so settings left by an earlier query, such as an OrderBy, do
            ' not carry into this one.
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "Select"
            .Table = "imm_cdc_schedule"
            .Columns = "delete_ind, vaccine_group, start_age, end_age, sex, note"

            .Where = "WHERE practice_id = '" & gcOdbc.DBCheckSingleQuotes(sPracticeID) & "' "

            .OrderBy = " Order By vaccine_group asc"
        End With

        iRecordCount = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sCDCSchedule, 0, iNoOfRecords))

        With mclstOMCDCSchedule
            ' BulkUpdate is on while the list is cleared and refilled row by row, and is switched
            ' off after the loop.
            .BulkUpdate = True
            .Clear()
            For i = 1 To iNoOfRecords
                .AddItem(Trim(sCDCSchedule(2, i)), -333)
                ' The test trims and upper-cases the value. For example, " y " becomes "Y", so the
                ' row gets the centered hide picture in column 0; any other value clears that
                ' cell's text and picture.
                If UCase(Trim(sCDCSchedule(1, i))) = "Y" Then
                    .CellPicture(i - 1, 0, Nothing) = mpHide
                    .CellPictureAlign(i - 1, 0, Nothing) = GalraNo.Epm.Components.ListBox.PictureHAlignments.Center
                Else
                    .CellText(i - 1, 0) = Nothing
                    .CellPicture(i - 1, 0, Nothing) = Nothing
                End If
                .CellText(i - 1, 1) = Trim(sCDCSchedule(2, i)) 'vaccine group
                .CellText(i - 1, 2) = Trim(sCDCSchedule(3, i)) 'strt age
                .CellText(i - 1, 3) = Trim(sCDCSchedule(4, i)) 'end age
                .CellText(i - 1, 4) = Trim(sCDCSchedule(5, i)) 'sex
                .CellText(i - 1, 5) = Trim(sCDCSchedule(6, i)) 'note
            Next
            .BulkUpdate = False
        End With

        ' FormatCDCScheduleDisplay runs after every reload, once the list rows exist.
        FormatCDCScheduleDisplay()

ExitHandler:
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadCDCSchedules")
    End Sub

    ''' <summary>
    ''' Returns the number of schedule rows for a practice. COUNT(*) yields one row, and the loop
    ''' takes column 1 of the last row returned. If no rows come back, the result stays 0.
    ''' </summary>
    Private Function CountCDCSchedulesSetup(ByVal sPracticeID As String) As Integer
        Dim rh As String(,)
        Dim rc As Integer
        Dim rr As Integer
        Dim iCount As Integer = 0

        ' Initial Check
        On Error GoTo ErrHandler

        With mcTrans
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "Select"
            .Table = "imm_cdc_schedule"
            .Columns = "COUNT(*)"
            .Where = "WHERE practice_id = '" & gcOdbc.DBCheckSingleQuotes(sPracticeID) & "' "
        End With

        rc = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, rh, 0, rr))
        Dim c As Integer
        For c = 1 To rr
            iCount = CInt(Trim(rh(1, c)))
        Next c
        Return iCount

ExitHandler:
        Exit Function
' After an error is reported, the function ends without a Return, so it gives Integer's default of
' 0. The copy-from handler treats that as a practice with no schedule.
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CountCDCSchedulesSetup")
    End Function

    ''' <summary>
    ''' Builds a three-item menu. PopupMenu returns the chosen item's 1-based position: 1 New, 2
    ''' Open, 3 Hide. Item indexes here are also 1-based.
    ''' </summary>
    Private Sub ShowCDCPopupMenu()
        Dim query As GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList = New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList
        Dim pick As Short
        Dim oCDCSchedule As New frmCDCSchedule

        ' Any error jumps straight to cleanup without a message, so the menu is still destroyed.
        On Error GoTo ExitHandler

        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

        With query
            .AddItem("&New", 0, True, True)
            .AddItem("&Open", 0, True, True)
            .AddItem("&Hide", 0, True, True)

            ' With no row selected, Open and Hide are disabled, which keeps EditCDCSchedule and
            ' HideCDCSchedule from reading row -1.
            If mclstOMCDCSchedule.ListIndex < 0 Then
                .Item(2).Enabled = False
                .Item(3).Enabled = False
            Else
                ' The Hide item is shown checked when the selected row is already hidden, so
                ' choosing it toggles the state.
                If Not mclstOMCDCSchedule.CellPicture(mclstOMCDCSchedule.ListIndex, 0).Equals( _
                       GalraNo.Epm.Components.ListBox.MITAREXListBox.NullImage) Then
                    .Item(3).Checked = True
                End If
            End If

            pick = .PopupMenu(-1)

            Select Case pick
                Case 1 'NEW
                    With oCDCSchedule
                        .Mode = frmCDCSchedule.FormModes.mmModeNew
                        .KeyID = gcMisc.PracticeID
                        .Go()
                        ' New always reloads the list but marks the tab dirty only when the editor
                        ' reports success.
                        If .Result = True Then
                            SetTabDirty(True)
                        End If
                        LoadCDCSchedules(gcMisc.PracticeID)
                    End With
                Case 2 'OPEN
                    EditCDCSchedule()
                Case 3 'HIDE
                    ' A checked item means the row is hidden, so False is passed to unhide it. For
                    ' example, a hidden row gives Checked True, IIf returns False, and delete_ind
                    ' is written as 'N'.
                    HideCDCSchedule(IIf(.Item(3).Checked, False, True))
                    LoadCDCSchedules(gcMisc.PracticeID)
            End Select
        End With

ExitHandler:
        oCDCSchedule = Nothing
        query.Destroy()
        query = Nothing

        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes delete_ind for the selected row of the current practice, matching on its vaccine
    ''' group, start age, end age and sex. It uses its own transaction object t rather than the
    ''' shared mcTrans, and the update goes to the database immediately. A row must be selected.
    ''' </summary>
    Private Sub HideCDCSchedule(ByVal hide As Boolean)
        Dim iStatus As Short
        Dim t As New GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim pret() As Object = New Object(1) {}
        On Error GoTo ErrHandler

        With t
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = "Update"
            .Table = "imm_cdc_schedule"
            .VarColumns = "delete_ind "
            .Where = "WHERE vaccine_group = '" & gcOdbc.DBCheckSingleQuotes(mclstOMCDCSchedule.TextMatrix(mclstOMCDCSchedule.ListIndex, 1)) & "' " _
                     & "AND start_age = '" & gcOdbc.DBCheckSingleQuotes(msCDCStartEndAgeSex(0, mclstOMCDCSchedule.ListIndex)) & "' " _
                     & "AND end_age = '" & gcOdbc.DBCheckSingleQuotes(msCDCStartEndAgeSex(1, mclstOMCDCSchedule.ListIndex)) & "' " _
                     & "AND sex = '" & gcOdbc.DBCheckSingleQuotes(msCDCStartEndAgeSex(2, mclstOMCDCSchedule.ListIndex)) & "' " _
                     & "AND practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' "
            ' Vars(1) feeds the single variable column: 'Y' hides the row and 'N' shows it again.
            If hide Then
                .Vars(1) = "Y"
            Else
                .Vars(1) = "N"
            End If
            .Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.mmSigOverWrite
        End With

        iStatus = gcMisc.Process(gcOdbc.DBTransSingle(pret, t))

ExitHandler:
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "HideCDCSchedule")
    End Sub

    ''' <summary>
    ''' Checking the box asks for confirmation. Yes saves the schedule at once and marks the tab
    ''' dirty. No unchecks the box, which raises this event again with Checked False, and that case
    ''' does nothing. Unchecking the box also takes no action here.
    ''' </summary>
    Private Sub chkOMCDCAppyToAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOMCDCAppyToAll.CheckedChanged
        If Not mbLoading Then
            If chkOMCDCAppyToAll.Checked Then
                ' Make sure user wants to save this schedule to all practices.
                Dim iAns As Integer
                iAns = gcMisc.ShowMessageBox( _
                        "All practices will follow this CDC schedule. Any saved schedules " & _
                            "for all other practices will be lost. Continue?", _
                        MsgBoxStyle.YesNo)
                If iAns = MsgBoxResult.Yes Then
                    SaveCDCSchedule()
                    SetTabDirty(True)
                Else
                    chkOMCDCAppyToAll.Checked = False
                End If
            Else
            End If
        Else
        End If
    End Sub

    Private Sub cboOMCDCCopyFromPractice_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboOMCDCCopyFromPractice.Change
        If Not mbLoading Then
            ' Resetting SelectedIndex to -1 below raises Change again, and that call falls into
            ' the empty branch.
            If cboOMCDCCopyFromPractice.SelectedIndex <> -1 Then
                Dim iAns As Integer
                ' Make sure the practice selected has schedules setup.
                If CountCDCSchedulesSetup(cboOMCDCCopyFromPractice.ItemData(cboOMCDCCopyFromPractice.SelectedIndex)) = 0 Then
                    iAns = gcMisc.ShowMessageBox(String.Format("Practice: '{0}' has no CDC schedule setup.", cboOMCDCCopyFromPractice.Value.ToString), _
                                                  MsgBoxStyle.OkOnly)
                    cboOMCDCCopyFromPractice.SelectedIndex = -1
                    Exit Sub
                End If

                ' Make sure user wants to copy the schedule over from the selected source practice.
                lblOMCDCApplyToAll.Focus()
                iAns = gcMisc.ShowMessageBox( _
                      String.Format("Copying CDC Schedule from '{0}' will erase the existing CDC schedule. Do you want to continue?", _
                                    cboOMCDCCopyFromPractice.Value.ToString), _
                      MsgBoxStyle.YesNo)

                If iAns = MsgBoxResult.Yes Then
                    ' After this reload the list holds the source practice's rows when
                    ' SaveCDCSchedule runs. Answering No only clears the selection, so the current
                    ' list is left as it was.
                    LoadCDCSchedules(cboOMCDCCopyFromPractice.ItemData(cboOMCDCCopyFromPractice.SelectedIndex))
                    SaveCDCSchedule()
                    SetTabDirty(True)
                Else
                    cboOMCDCCopyFromPractice.SelectedIndex = -1
                End If
            Else
            End If
        Else
        End If
    End Sub

#End Region

#Region "Immunization CDC Schedule"
    ' BUG#6244 - Defect #20 - VACCINES AND SCRIPT ISSUES
    Private Sub cboMinDrugDUR_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinDrugDUR.Change
        ' Each Change event is passed on to the combo's ClickEvent handler, so typing a value and
        ' picking one follow the same path.
        cboMinDrugDUR_ClickEvent(cboMinDrugDUR, New System.EventArgs())
    End Sub
    Private Sub cboMinDrugAllergy_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinDrugAllergy.Change
        cboMinDrugAllergy_ClickEvent(cboMinDrugAllergy, New System.EventArgs())
    End Sub
    Private Sub cboMinDrugProblem_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinDrugProblem.Change
        cboMinDrugProblem_ClickEvent(cboMinDrugProblem, New System.EventArgs())
    End Sub
    Private Sub cboMinPedPrecaution_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinPedPrecaution.Change
        cboMinPedPrecaution_ClickEvent(cboMinPedPrecaution, New System.EventArgs())

    End Sub
    Private Sub cboMinGerPrecaution_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinGerPrecaution.Change
        cboMinGerPrecaution_ClickEvent(cboMinGerPrecaution, New System.EventArgs())
    End Sub
    'BUG#6244 - Defect #20 - VACCINES AND SCRIPT ISSUES
    Private Sub cboMinPedPrecaution_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinPedPrecaution.ClickEvent
        ' The early exit during loading means the later mbLoading check always passes. UseObject
        ' is called before the tab is marked dirty.
        If mbLoading Then Exit Sub
        gcEventSettings.UseObject(cboMinPedPrecaution, GalraNo.Epm.Components.EventSettings.EventAction.mmSelectedIndexChanged)
        If Not mbLoading Then
            Call SetTabDirty(True)
        End If
    End Sub
    Private Sub cboMinGerPrecaution_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMinGerPrecaution.ClickEvent
        ' This works the same way as the pediatric precaution handler, for the geriatric combo.
        If mbLoading Then Exit Sub
        gcEventSettings.UseObject(cboMinGerPrecaution, GalraNo.Epm.Components.EventSettings.EventAction.mmSelectedIndexChanged)

        If Not mbLoading Then
            Call SetTabDirty(True)
        End If
    End Sub

#End Region
    Private Sub lstListing_Click() Handles lstListing.Click


    End Sub

    ''' <summary>
    ''' Any item click, including the Index -1 cases below, marks the tab dirty when not loading.
    ''' With Index -1, AreaType 6 and Button 1, column 0 toggles ColumnChecked and any other column
    ''' sorts by that column. The single mbSortedAscending flag is shared by all columns. For
    ''' example, starting from False, one click sorts ascending and sets True, and the next click on
    ''' any column sorts descending.
    ''' </summary>
    Private Sub lstListing_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstListing.ItemClick
        If Not mbLoading Then
            SetTabDirty(True)
        End If

        If Index = -1 Then
            If AreaType = 6 And Button = 1 Then
                If ColNum = 0 Then
                    mclstListing.ColumnChecked = Not mclstListing.ColumnChecked
                Else
                    If mbSortedAscending Then
                        mclstListing.SortDependents(0, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.mmSortStringDescending)
                        mbSortedAscending = False
                    Else
                        mclstListing.SortDependents(0, ColNum, GalraNo.Epm.Components.ListBox.ListBoxSort.mmSortStringAscending)
                        mbSortedAscending = True
                    End If
                End If
            ElseIf AreaType = 5 And Button = 1 Then
                mclstListing.Checked(Index) = Not mclstListing.Checked(Index)
            End If
        End If
    End Sub

End Class
