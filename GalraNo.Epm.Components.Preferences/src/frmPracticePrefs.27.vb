' Formats and saves the per-practice CDC immunization schedule, and loads the vaccine favorite
' categories, flu season months, auto-release options and favorite vaccine rows into their
' controls. FormatCDCScheduleDisplay turns raw month counts and sex codes into readable text in
' the list. It first copies the raw values into msCDCStartEndAgeSex, and SaveCDCSchedule and the
' double-click editor read them back from there. It must therefore run after each schedule load
' and before a save or edit. The favorites popup sets msOMOldCategoryName before
' UpdateVaccineFavCategories runs, and that value decides whether a name is renamed or added. The
' loaders share mcTrans, and each one re-initialises it before building its query.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Printer
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

#Region "Global Variables"
    '-------------------------------------------------------------------------------
    '   VARIABLES
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    'vaccine collection classes
    '-------------------------------------------------------------------------------

#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Rewrites the age and sex columns as readable text, keeping the raw values for later SQL and
    ''' edits. Ages are month counts and are read with CInt, so a blank or non-numeric cell raises
    ''' an error to the caller, since this routine has no handler. For example, 18 gives 18\12 = 1
    ''' and 18 Mod 12 = 6, which shows as "1 year , 6 months". 24 shows as "2 years ", 12 shows as
    ''' "12 months", and 0 shows as "At Birth".
    ''' </summary>
    Private Sub FormatCDCScheduleDisplay()
        Dim iLoop As Integer
        Dim iStartAge, iEndAge, iEndYears, iEndMonths As Integer
        Dim sEndAgeYears, sEndAgeMonths As String
        Dim iStartAgeRowIndex, iEndAgeRowIndex As Integer

        'clear the array
        msCDCStartEndAgeSex = Nothing

        'redim aray with component count
        ReDim msCDCStartEndAgeSex(3, mclstOMCDCSchedule.ListCount)

        ' Row 0 of the array holds start ages, row 1 end ages and row 2 the sex code. The second
        ' index is the list row, so indexes 0 to ListCount-1 line up with the list rows.
        iStartAgeRowIndex = 0
        iEndAgeRowIndex = 1

        'format rows
        'CP-319 format list following CP-317 display issues with unimmunized and reactions
        For iLoop = 0 To mclstOMCDCSchedule.ListCount - 1
            ' The raw start age is read from mclstOMCDCSchedule and stored before any display text
            ' is written to column 2.
            iStartAge = CInt(Trim(mclstOMCDCSchedule.TextMatrix(iLoop, 2, Nothing)))
            msCDCStartEndAgeSex(iStartAgeRowIndex, iLoop) = CStr(iStartAge)
            ' Strictly greater than 12, so exactly 12 months stays in months rather than becoming
            ' "1 year ".
            If iStartAge > 12 Then
                iEndYears = iStartAge \ 12
                iEndMonths = iStartAge Mod 12
                If iEndYears = 1 Then
                    sEndAgeYears = CStr(iEndYears) & " year "
                Else
                    sEndAgeYears = CStr(iEndYears) & " years "
                End If
                If iEndMonths = 1 Then
                    sEndAgeMonths = ", " & CStr(iEndMonths) & " month"
                ElseIf iEndMonths > 1 Then
                    sEndAgeMonths = ", " & CStr(iEndMonths) & " months"
                Else
                    sEndAgeMonths = ""
                End If
                lstOMCDCSchedule.CellText(iLoop, 2) = sEndAgeYears & sEndAgeMonths
            Else
                ' Ages of 12 months or less are shown in months only; zero is shown as "At Birth".
                iEndMonths = iStartAge
                If iEndMonths = 1 Then
                    sEndAgeMonths = CStr(iEndMonths) & " month"
                ElseIf iEndMonths > 1 Then
                    sEndAgeMonths = CStr(iEndMonths) & " months"
                Else
                    sEndAgeMonths = "At Birth"
                End If
                lstOMCDCSchedule.CellText(iLoop, 2) = sEndAgeMonths
            End If

            ' The end age in column 3 follows the same formatting rules as the start age.
            iEndAge = CInt(Trim(mclstOMCDCSchedule.TextMatrix(iLoop, 3, Nothing)))
            msCDCStartEndAgeSex(iEndAgeRowIndex, iLoop) = CStr(iEndAge)
            If iEndAge > 12 Then
                iEndYears = iEndAge \ 12
                iEndMonths = iEndAge Mod 12
                If iEndYears = 1 Then
                    sEndAgeYears = CStr(iEndYears) & " year "
                Else
                    sEndAgeYears = CStr(iEndYears) & " years "
                End If
                If iEndMonths = 1 Then
                    sEndAgeMonths = ", " & CStr(iEndMonths) & " month"
                ElseIf iEndMonths > 1 Then
                    sEndAgeMonths = ", " & CStr(iEndMonths) & " months"
                Else
                    sEndAgeMonths = ""
                End If
                lstOMCDCSchedule.CellText(iLoop, 3) = sEndAgeYears & sEndAgeMonths
            Else
                iEndMonths = iEndAge
                If iEndMonths = 1 Then
                    sEndAgeMonths = CStr(iEndMonths) & " month"
                ElseIf iEndMonths > 1 Then
                    sEndAgeMonths = CStr(iEndMonths) & " months"
                Else
                    sEndAgeMonths = "At Birth"
                End If

                lstOMCDCSchedule.CellText(iLoop, 3) = sEndAgeMonths
            End If

            ' The raw code is kept in row 2 for saving. "B" displays as Both and "M" as Male; any
            ' other value, including an empty cell, displays as Female.
            Dim sSex As String = Trim(mclstOMCDCSchedule.TextMatrix(iLoop, 4, Nothing))
            msCDCStartEndAgeSex(2, iLoop) = sSex
            Select Case sSex
                Case "B"
                    lstOMCDCSchedule.CellText(iLoop, 4) = "Both"
                Case "M"
                    lstOMCDCSchedule.CellText(iLoop, 4) = "Male"
                Case Else
                    lstOMCDCSchedule.CellText(iLoop, 4) = "Female"
            End Select

        Next iLoop
    End Sub

    ''' <summary>
    ''' Rewrites the imm_cdc_schedule table from the list by building one transaction array and
    ''' handing it to DBExecManyTS in a single call. Slot 0 is left unused and slot 1 always holds
    ''' the first DELETE. Ages and sex come from msCDCStartEndAgeSex, not from the formatted cells,
    ''' so FormatCDCScheduleDisplay must have run on the current list. Any runtime error is reported
    ''' through MMErrorMsg.
    ''' </summary>
    Private Sub SaveCDCSchedule()
        Dim iLoop As Short
        Dim rGetCheckProcess As Short

        On Error GoTo ErrForm

        Dim gtrans() As MITAREXTransTSType
        Dim iPractice As Short
        Dim iIndex As Short

        iIndex = 1
        ReDim Preserve gtrans(iIndex)
        gtrans(iIndex) = New MITAREXTransTSType

        ' When apply-to-all is checked, slot 1 clears every practice's rows. The loops then insert
        ' the whole list once per practice in the copy-from combo. With 3 practices and 10 rows,
        ' that is slots 2 to 31.
        If chkOMCDCAppyToAll.Checked = True Then
            With gtrans(iIndex)
                .Init()
                .Sql = "DELETE FROM imm_cdc_schedule"
            End With
            For iPractice = 0 To cboOMCDCCopyFromPractice.ListCount - 1
                For iLoop = 0 To mclstOMCDCSchedule.ListCount - 1
                    iIndex = iIndex + 1

                    ReDim Preserve gtrans(iIndex)
                    gtrans(iIndex) = New MITAREXTransTSType

                    With gtrans(iIndex)
                        .Init()
                        ' Group name and note go through DBCheckSingleQuotes because they are free
                        ' text. delete_ind is "N" when the row's cell picture is the null image
                        ' and "Y" when a picture is shown.
                        .Sql = "INSERT INTO imm_cdc_schedule (practice_id, vaccine_group, " & _
                            "start_age, end_age, sex, delete_ind, note) VALUES (" & _
                                "'" & cboOMCDCCopyFromPractice.ItemData(iPractice) & "'" & _
                                ",'" & gcOdbc.DBCheckSingleQuotes(mclstOMCDCSchedule.TextMatrix(iLoop, 1, Nothing)) & "'" & _
                                ",'" & msCDCStartEndAgeSex(0, iLoop) & "'" & _
                                ",'" & msCDCStartEndAgeSex(1, iLoop) & "'" & _
                                ",'" & msCDCStartEndAgeSex(2, iLoop) & "'" & _
                                ", '" & IIf((mclstOMCDCSchedule.CellPicture(iLoop, 0, Nothing).Equals(MITAREXListBox.NullImage)), "N", "Y") & "'" & _
                                ",'" & gcOdbc.DBCheckSingleQuotes(mclstOMCDCSchedule.TextMatrix(iLoop, 5, Nothing)) & "')"
                        .Signature = SignatureFormat.ngOnly
                    End With
                Next iLoop
            Next iPractice
            ' A fresh slot is added so the practice-specific DELETE below does not overwrite the
            ' global DELETE in slot 1.
            iIndex = iIndex + 1
            ReDim Preserve gtrans(iIndex)
            gtrans(iIndex) = New MITAREXTransTSType
        End If

        ' Removes the current practice's rows, including any just inserted by the apply-to-all
        ' loop, so that practice ends up with exactly one copy of the list.
        With gtrans(iIndex)
            .Init()
            .Sql = "DELETE FROM imm_cdc_schedule WHERE practice_id = '" & gcMisc.PracticeID & "'"
        End With

        For iLoop = 0 To mclstOMCDCSchedule.ListCount - 1
            iIndex = iIndex + 1

            ReDim Preserve gtrans(iIndex)
            gtrans(iIndex) = New MITAREXTransTSType

            With gtrans(iIndex)
                .Init()
                .Sql = "INSERT INTO imm_cdc_schedule (practice_id, vaccine_group," & _
                    "start_age, end_age, sex, delete_ind, note) VALUES (" & _
                        "'" & gcMisc.PracticeID & "'" & _
                        ",'" & gcOdbc.DBCheckSingleQuotes(mclstOMCDCSchedule.TextMatrix(iLoop, 1, Nothing)) & "'" & _
                        ",'" & msCDCStartEndAgeSex(0, iLoop) & "'" & _
                        ",'" & msCDCStartEndAgeSex(1, iLoop) & "'" & _
                        ",'" & msCDCStartEndAgeSex(2, iLoop) & "'" & _
                        ", '" & IIf((mclstOMCDCSchedule.CellPicture(iLoop, 0, Nothing).Equals(MITAREXListBox.NullImage)), "N", "Y") & "'" & _
                        ",'" & gcOdbc.DBCheckSingleQuotes(mclstOMCDCSchedule.TextMatrix(iLoop, 5, Nothing)) & "')"
                .Signature = SignatureFormat.ngOnly
            End With
        Next iLoop

        ' All statements are passed together in array order, so the DELETEs come before the
        ' INSERTs that follow them.
        rGetCheckProcess = gcMisc.Process(gcOdbc.DBExecManyTS(gtrans, False, False))
        Exit Sub

ErrForm:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SaveCDCSchedule")
    End Sub


    ''' <summary>
    ''' Opens the CDC schedule editor for the double-clicked row, but only when the click area type
    ''' is 5 and a row is selected. The editor is seeded from the cached raw ages and sex code. The
    ''' hidden flag is the inverse of the null-image test used for delete_ind on save. On a true
    ''' result, the schedule is reloaded for the current practice and the tab is marked dirty.
    ''' </summary>
    Private Sub lstOMCDCSchedule_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstOMCDCSchedule.ItemDblClick
        Dim frmCDC As frmCDCSchedule

        If AreaType <> 5 Then Exit Sub

        frmCDC = New frmCDCSchedule
        If mclstOMCDCSchedule.ListIndex < 0 Then Return
        With frmCDC
            .Mode = frmCDCSchedule.FormModes.mmModeEdit
            .KeyID = gcMisc.PracticeID
            .GroupName = mclstOMCDCSchedule.TextMatrix(mclstOMCDCSchedule.ListIndex, 1, Nothing)
            .StartAge = msCDCStartEndAgeSex(0, mclstOMCDCSchedule.ListIndex)
            .EndAge = msCDCStartEndAgeSex(1, mclstOMCDCSchedule.ListIndex)
            .Sex = msCDCStartEndAgeSex(2, mclstOMCDCSchedule.ListIndex)
            .Note = mclstOMCDCSchedule.TextMatrix(mclstOMCDCSchedule.ListIndex, 5, Nothing)
            If mclstOMCDCSchedule.CellPicture(mclstOMCDCSchedule.ListIndex, 0, Nothing).Equals(MITAREXListBox.NullImage) Then
                .Hidden = False
            Else
                .Hidden = True
            End If
            .Go()
            If .Result Then
                LoadCDCSchedules(gcMisc.PracticeID)
                SetTabDirty(True)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shows the schedule popup only for a right-button release (Button 2) over an actual row.
    ''' HitTest returns a negative value when no row is under the pointer.
    ''' </summary>
    Private Sub lstOMCDCSchedule_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstOMCDCSchedule.MouseUp
        Dim iTmp As Integer

        If Button <> 2 Then Exit Sub
        iTmp = lstOMCDCSchedule.HitTest(CInt(X), CInt(Y))
        If iTmp < 0 Then Exit Sub
        ShowCDCPopupMenu()
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Fills the favorite category combo with the distinct category names for the current practice,
    ''' storing the trimmed name as both the item text and the ItemData. DBLoadArray returns a
    ''' 1-based array indexed by column and then row, so combo index rGetRow-1 matches data row
    ''' rGetRow. Adult and Pediatrics are appended when absent, so the combo is never empty and
    ''' selecting index 0 is valid.
    ''' </summary>
    Private Sub LoadVaccineFavCategories()
        On Error GoTo ErrForm

        Dim rGetCheckProcess As Integer
        Dim rGetNumCols As Integer
        Dim rGetNumRows As Long
        Dim rGetRow As Long
        Dim aData(,) As String = Nothing

        With mcTrans
            .Init()
            .Trans = "SELECT Distinct"
            .Table = "imm_vaccine_favorites "
            .Columns = "category_name"
            .Where = "WHERE practice_id = '" & gcOdbc.DBCheckSingleQuotes(gcMisc.PracticeID) & "' "
            .OrderBy = "ORDER BY category_name"
        End With

        rGetCheckProcess = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aData, rGetNumCols, rGetNumRows, Nothing))

        cboOMFavCategory.Clear()

        For rGetRow = 1 To rGetNumRows
            cboOMFavCategory.AddItem(aData(1, rGetRow).Trim, -1)
            cboOMFavCategory.ItemData(rGetRow - 1) = aData(1, rGetRow).Trim
        Next rGetRow

        'check for the two GalraNo defined categories Adult and Pediatrics and if these categories do not exist; add them 
        If cboOMFavCategory.IsItemInList("adult") = False Then
            cboOMFavCategory.AddItem("Adult", -1)
            cboOMFavCategory.ItemData(cboOMFavCategory.Items.Count - 1) = "Adult"
        End If

        If cboOMFavCategory.IsItemInList("pediatrics") = False Then
            cboOMFavCategory.AddItem("Pediatrics", -1)
            cboOMFavCategory.ItemData(cboOMFavCategory.Items.Count - 1) = "Pediatrics"
        End If
        cboOMFavCategory.SelectedIndex = 0

        Exit Sub

ErrForm:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadVaccineFavCategories")
    End Sub

    ''' <summary>
    ''' Fills both flu season combos with the names of the FluSeasonMonths enum values, storing each
    ''' value as text in ItemData. ItemData is indexed by value minus 1, which lines up with the
    ''' combo rows only if the enum values run 1, 2, 3 and so on in order. Both combos are left with
    ''' no selection, so no month is chosen until one is set.
    ''' </summary>
    Private Sub LoadFluSeasons()
        On Error GoTo ErrForm

        Dim iMonth As Integer = 1

        cboOMFluSeasonStart.Clear()
        cboOMFluSeasonEnd.Clear()

        For Each iMonth In CType([Enum].GetValues((GetType(FluSeasonMonths))), Integer())
            'CDC Vaccine Start Months
            cboOMFluSeasonStart.AddItem(CType(iMonth, FluSeasonMonths).ToString, -1)
            cboOMFluSeasonStart.ItemData(iMonth - 1) = iMonth.ToString
        Next

        iMonth = 1
        For Each iMonth In CType([Enum].GetValues((GetType(FluSeasonMonths))), Integer())
            'CDC Vaccine End Months
            cboOMFluSeasonEnd.AddItem(CType(iMonth, FluSeasonMonths).ToString, -1)
            cboOMFluSeasonEnd.ItemData(iMonth - 1) = iMonth.ToString
        Next

        cboOMFluSeasonStart.SelectedIndex = -1
        cboOMFluSeasonEnd.SelectedIndex = -1

        Exit Sub

ErrForm:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadFluSeasons")
    End Sub
    ''' <summary>
    ''' Fills the auto-release combo from the PracticeAutoReleaseOption enum. Value 1 shows as "Opt
    ''' In", value 2 as "Opt Out", and any other value as the auto-release text. As with the flu
    ''' months, ItemData is indexed by value minus 1. Index 2, the third entry, is selected as the
    ''' default.
    ''' </summary>
    Private Sub LoadAutoReleaseOption()
        Dim strPracOptIn As String = "Opt In"
        Dim strPracOptOut As String = "Opt Out"
        Dim strPracOptInAutoRel As String = "Opt In-Default To Auto Release"


        On Error GoTo ErrForm

        Dim iPractAutoRelOpt As Integer = 1

        cboOMAutoReleaseOption.Clear()
        For Each iPractAutoRelOpt In CType([Enum].GetValues((GetType(PracticeAutoReleaseOption))), Integer())
            If iPractAutoRelOpt = 1 Then
                cboOMAutoReleaseOption.AddItem(strPracOptIn, -1)
            ElseIf iPractAutoRelOpt = 2 Then
                cboOMAutoReleaseOption.AddItem(strPracOptOut, -1)
            Else
                cboOMAutoReleaseOption.AddItem(strPracOptInAutoRel, -1)
            End If
            cboOMAutoReleaseOption.ItemData(iPractAutoRelOpt - 1) = iPractAutoRelOpt.ToString
        Next

        'default - opt in-default to auto release
        cboOMAutoReleaseOption.SelectedIndex = 2

        Exit Sub

ErrForm:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadFluSeasons")
    End Sub
    ''' <summary>
    ''' Applies a category name returned by the category dialog, then looks it up in the combo with
    ''' ComboFindString. A non-empty msOMOldCategoryName means rename. In that case, the first combo
    ''' entry whose ItemData matches the old name, ignoring case, gets the new text and ItemData.
    ''' Then UpdateImmFavoriteVaccines is called with the old and new names, even when no combo
    ''' entry matched. An empty old name means a new category, which is appended.
    ''' </summary>
    Private Sub UpdateVaccineFavCategories(ByVal categoryName As String)
        Dim iSelColRowNum As Integer = -1

        On Error GoTo ErrForm

        Dim rCount As Long

        If Not String.IsNullOrEmpty(msOMOldCategoryName) Then
            'this is an update function
            'search for the old category name 
            For rCount = 0 To cboOMFavCategory.Items.Count - 1
                If cboOMFavCategory.ItemData(rCount).ToString.ToLower = msOMOldCategoryName.ToLower Then
                    iSelColRowNum = CType(rCount, Integer)
                    Exit For
                End If
            Next rCount

            If iSelColRowNum > -1 Then
                cboOMFavCategory.Items(iSelColRowNum).Text = categoryName
                cboOMFavCategory.ItemData(iSelColRowNum) = categoryName
            End If

            'update the name in the col
            UpdateImmFavoriteVaccines(msOMOldCategoryName, categoryName)
        Else
            cboOMFavCategory.AddItem(categoryName, -1)
            cboOMFavCategory.ItemData(cboOMFavCategory.Items.Count - 1) = categoryName
        End If

        gcMisc.ComboFindString(cboOMFavCategory, categoryName, Nothing)

        Exit Sub

ErrForm:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateVaccineFavCategories")
    End Sub

    ''' <summary>
    ''' Shows the New/Open menu for favorite categories and runs the category dialog in the chosen
    ''' mode. Menu items are numbered from 1, so the return value is 1 for New and 2 for Open. Both
    ''' the normal path and any runtime error end at CleanUp, which destroys the menu.
    ''' </summary>
    Private Sub ShowVacFavCatPopupMenu()
        Dim iTmp As Short
        Dim oPopupMenu As New MITAREXPopupMenuList
        Dim fVaccineFavCategoryForm As frmVaccineFavCategory
        fVaccineFavCategoryForm = New frmVaccineFavCategory

        On Error GoTo CleanUp

        Cursor.Current = Cursors.WaitCursor
        With oPopupMenu
            .AddItem("&New", 0, True, True, False)
            .AddItem("&Open", 0, True, True, False)

            If Me.cboOMFavCategory.SelectedIndex < 0 Then
                ' Open needs a selected category because its ItemData becomes the name to edit.
                .Item(2).Enabled = False
            Else
                .Item(2).Enabled = True
            End If
            ' Cleared before the menu is shown, so the New path reaches UpdateVaccineFavCategories
            ' with an empty old name and adds instead of renaming.
            msOMOldCategoryName = String.Empty
            iTmp = .PopupMenu(-1, Nothing)
        End With
        Select Case iTmp
            Case 1  '&New
                With fVaccineFavCategoryForm
                    .FormMode = frmVaccineFavCategory.FormModes.mmModeNew
                    .ComboPass = cboOMFavCategory

                    .Go()

                    Dim result As frmVaccineFavCategory.CodeListReturnCodes = .Result
                    If result = frmVaccineFavCategory.CodeListReturnCodes.ngCLReturnCodeTrue Then
                        UpdateVaccineFavCategories(.CategoryName)
                        mbDirty = True
                        SetTabDirty(True)

                    End If
                End With
            Case 2  '&Open
                With fVaccineFavCategoryForm
                    .FormMode = frmVaccineFavCategory.FormModes.mmModeEdit
                    .ComboPass = cboOMFavCategory
                    .CategoryName = cboOMFavCategory.ItemData(cboOMFavCategory.SelectedIndex).ToString
                    ' The two built-in categories are matched case-insensitively and are never
                    ' renamed. The message is shown and the dialog is skipped.
                    If .CategoryName.ToLower = "adult" Or .CategoryName.ToLower = "pediatrics" Then
                        gcMisc.ShowMessageBox("'Adult' and 'Pediatrics' are GalraNo supplied favorite categories which cannot be renamed.", MsgBoxStyle.Information, "")
                        GoTo CleanUp
                    End If
                    ' Set just before the edit dialog runs, so UpdateVaccineFavCategories renames
                    ' this entry and its favorite vaccines.
                    msOMOldCategoryName = .CategoryName

                    .Go()
                    Dim result As frmVaccineFavCategory.CodeListReturnCodes = .Result
                    If result = frmVaccineFavCategory.CodeListReturnCodes.ngCLReturnCodeTrue Then
                        UpdateVaccineFavCategories(.CategoryName)
                        mbDirty = True
                        SetTabDirty(True)
                    End If
                End With
        End Select

CleanUp:
        fVaccineFavCategoryForm = Nothing
        oPopupMenu.Destroy()
        oPopupMenu = Nothing
    End Sub

    ''' <summary>
    ''' Loads the favorite vaccines of one category for the current practice into the favorites
    ''' list, one row per returned record. The ten selected columns map in order to cells 0 to 9.
    ''' vaccine_id and total_components are selected as null, so those cells are always empty.
    ''' BulkUpdate is on while the list is cleared and refilled.
    ''' </summary>
    Private Sub LoadImmFavoriteVaccines(ByVal categoryName As String)
        Dim rGetNumCols As Short
        Dim rGetNumRows As Long
        Dim rGetRow As Long
        Dim rGetCheckProcess As Short
        Dim aData(,) As String = Nothing

        On Error GoTo ErrForm

        With mcTrans
            .Init()
            .Timestamp = gcOdbc.mmTimestampNone
            .Trans = " SELECT DISTINCT "
            .Table = "imm_vaccine_favorites vf "
            .Columns = " vf.vaccine_favorite_id, vf.category_name, null as vaccine_id, vf.cvx," & _
                " vf.vaccine_name, vf.cpt, ng_icd, user_icd, vf.hicl_seqno, null as total_components"
            .Where = "WHERE (vf.practice_id = '" & gcMisc.PracticeID & "') and (vf.category_name = '" & gcOdbc.DBCheckSingleQuotes(categoryName) & "')"
            ' Ordinal 5 is the fifth selected column, vaccine_name, so rows are listed by vaccine
            ' name.
            .OrderBy = " ORDER BY 5 asc"
        End With

        rGetCheckProcess = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, aData, rGetNumCols, rGetNumRows, Nothing))

        mclstOMVacFavorites.BulkUpdate = True
        mclstOMVacFavorites.Clear()

        With mclstOMVacFavorites
            For rGetRow = 1 To rGetNumRows
                ' The favorite id in data column 1 is both the row's item text and the text of
                ' cell 0.
                .AddItem(Trim(aData(1, rGetRow)), -333)
                .CellText(.Items.Count - 1, 0) = Trim(aData(1, rGetRow))
                .CellText(.Items.Count - 1, 1) = Trim(aData(2, rGetRow))
                .CellText(.Items.Count - 1, 2) = Trim(aData(3, rGetRow))
                .CellText(.Items.Count - 1, 3) = Trim(aData(4, rGetRow))
                .CellText(.Items.Count - 1, 4) = Trim(aData(5, rGetRow))
                .CellText(.Items.Count - 1, 5) = Trim(aData(6, rGetRow))
                .CellText(.Items.Count - 1, 6) = Trim(aData(7, rGetRow))
                .CellText(.Items.Count - 1, 7) = Trim(aData(8, rGetRow))
                .CellText(.Items.Count - 1, 8) = Trim(aData(9, rGetRow))
                .CellText(.Items.Count - 1, 9) = Trim(aData(10, rGetRow))
            Next rGetRow
        End With

        mclstOMVacFavorites.BulkUpdate = False
        Exit Sub

ErrForm:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadImmFavoriteVaccines")
    End Sub

#End Region

End Class
