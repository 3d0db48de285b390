' Loads and saves two practice preference tabs: AutoFlow sequences per location and My Patients
' notification contact methods. For AutoFlow, SetupAutoFlowSpread builds two identical grids
' (spread index 0 and 1, stored as autoflow_mode) from the practice's locations and the sequence
' list. MMLoadAutoFlowInfo then selects each saved sequence in those grids. MMSaveAutoFlowInfo
' turns the grids back into one batch that deletes and reinserts the practice's rows. The
' notification routines share the mcTrans query object and the masNotificationPrefName/mlNumRows
' buffers, so each load overwrites the previous one's results, and saving is gated by the flag
' ValidateContactMethod sets.
Partial Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents chkAttachEncounterToReleaseOrder As UI.MITAREXCheckBox

#Region "General Properties"
    ''' <summary>
    ''' Exposes mbDirty, the form's unsaved-changes flag, to callers.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get

            Return mbDirty

        End Get
        Set(ByVal Value As Boolean)

            mbDirty = Value

        End Set
    End Property
#End Region
#Region "Autoflow Functions"
    Private Sub MMSaveAutoFlowInfo()
        ' This routine saves setup data to the database


        Dim iRow As Short
        Dim lCol As Short
        Dim sGUID As String
        ' Statement batch for DBExecManyTS; slot 1 holds the delete, and inserts are appended
        ' after it so the delete always runs first.
        Dim uTrans(1) As Odbc.MITAREXTransTSType

        uTrans(1) = New Odbc.MITAREXTransTSType
        uTrans(1).Sql = "DELETE FROM practice_autoflow WHERE practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "'"

        ' lCol is both the spread index and the autoflow_mode value written, so grid 0 saves mode
        ' 0 and grid 1 saves mode 1.
        For lCol = 0 To 1
            With sprAutoFlow.Item(lCol)
                For iRow = 1 To .MaxRows
                    .Col = 2
                    .Row = iRow
                    If .TypeComboBoxCurSel > 0 Then
                        ' Row 1 is the "<All Locations>" row and is saved with the fixed GUID
                        ' string that MMLoadAutoFlowInfo matches back to row 1; row n otherwise
                        ' maps to location n-1 in masAutoFlowLocations.
                        If iRow = 1 Then
                            sGUID = "00000000-0000-0000-0000-000000000000"
                        ElseIf masAutoFlowLocations(1, iRow - 1) <> vbNullString Then
                            sGUID = masAutoFlowLocations(1, iRow - 1)
                        Else
                            ' A row without a location id ends the scan of this grid, so later
                            ' rows in the same grid are not saved.
                            Exit For
                        End If

                        ReDim Preserve uTrans(UBound(uTrans) + 1)
                        uTrans(UBound(uTrans)) = New Odbc.MITAREXTransTSType
                        uTrans(UBound(uTrans)).Sql = "INSERT INTO practice_autoflow(practice_id, autoflow_seq_id, location_id, autoflow_mode)" &
                                            "VALUES(" & "'" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "' " &
                                            "," & "'" & Replace(masAutoFlowSequences(2, .TypeComboBoxCurSel), "'", "''") & "', '" & Replace(sGUID, "'", "''") & "', " & lCol & ")"
                        uTrans(UBound(uTrans)).Signature = -2
                    End If
                Next iRow
            End With
        Next lCol

        ' All statements go in one DBExecManyTS call, and its result code is handed to Process.
        modPass.gcMisc.Process(modPass.gcOdbc.DBExecManyTS(uTrans, False, False))

        uTrans = Nothing
    End Sub

    Private Sub MMLoadAutoFlowInfo()

        Dim asLocations(,) As String = Nothing
        Dim lCol As Short
        Dim iRow As Short
        Dim lRow As Short
        Dim lLocRow As Short

        On Error GoTo Err_Renamed

        ' Marks tab 11 as loaded before any query runs, so the flag is set even if an error is
        ' raised below.
        mabTabLoaded(11) = True

        SetupAutoFlowSpread()
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_autoflow pa, autoflow_sequences asq"
            ' Result columns are 1 = location_id, 2 = sequence description, 3 = autoflow_mode,
            ' matching the indexes used in the loops below.
            .Columns = "location_id, description, autoflow_mode"
            .Where = "where pa.autoflow_seq_id = asq.autoflow_seq_id and pa.practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "'"
            .OrderBy = "order by autoflow_mode"
        End With
        modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans, asLocations, miNumCols, mlNumRows, Nothing))

        ' iRow here is the grid index; comparing it as text with column 3 keeps mode 0 rows in
        ' grid 0 and mode 1 rows in grid 1.
        For iRow = 0 To 1
            With sprAutoFlow.Item(iRow)
                For lRow = 1 To UBound(asLocations, 2)
                    ' A saved row with the fixed GUID or an empty location fills row 1, the "<All
                    ' Locations>" row; only the first match is used.
                    If (asLocations(1, lRow) = "00000000-0000-0000-0000-000000000000" Or asLocations(1, lRow) = vbNullString) And asLocations(3, lRow) = CStr(iRow) Then
                        .SetText(2, 1, asLocations(2, lRow))
                        Exit For
                    End If
                Next lRow
                ' Location n in masAutoFlowLocations sits on grid row n+1, so a match for the
                ' second location writes the description into row 3; setting the text picks the
                ' combo entry with that description.
                For lCol = 1 To UBound(masAutoFlowLocations, 2)
                    For lRow = 1 To UBound(asLocations, 2)
                        If masAutoFlowLocations(1, lCol) = asLocations(1, lRow) And asLocations(3, lRow) = CStr(iRow) Then
                            .SetText(2, lCol + 1, asLocations(2, lRow))
                            Exit For
                        End If
                    Next lRow
                Next lCol

                .Row = -1
                .Col = -1
            End With
        Next iRow

        asLocations = Nothing

        Exit Sub

Err_Renamed:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadAutoFlowInfo")

    End Sub
    Private Sub SetupAutoFlowSpread()
        ' This routine will load table data.
        Dim lCol As Integer
        Dim iRow As Short
        Dim lRow As Short
        ' Tab-delimited combo option list, built once and given to every sequence cell in both
        ' grids.
        Dim sLOptions As String
        Dim lRowTmp As Short

        On Error GoTo Err_Renamed

        modPass.gcMisc.MMInitializeSpread(Me, sprAutoFlow.Item(0))
        modPass.gcMisc.MMInitializeSpread(Me, sprAutoFlow.Item(1))

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_location_xref plx,location_mstr lm "
            .Columns = "lm.location_id, location_name"
            .Where = "where lm.location_id = plx.location_id " &
                    " and plx.practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "' " &
                    "and lm.delete_ind <> 'Y' "
            .OrderBy = "order by location_name"
        End With

        ' Fills masAutoFlowLocations (column 1 id, column 2 name) and sets mlNumRows to the
        ' location count, which the grid sizing below depends on.
        lRowTmp = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans,
                    masAutoFlowLocations, miNumCols, mlNumRows, Nothing))


        ' Set up Spreads on screen prior to loading...
        ' AutoFlow spread
        For lCol = 0 To 1
            With sprAutoFlow.Item(lCol)
                ' vertical scroll bar only
                .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ssScrollBarsVerticalOnly
                ' show col headers, hide row headers
                .DisplayColHeaders = True
                .DisplayRowHeaders = False
                ' remove user resizing
                .UserResize = False

                ' set max rows/cols
                .MaxRows = mlNumRows + 1
                .MaxCols = 2

                ' Set up spread values
                .UnitType = 2
                .ColWidth(1) = 267 ' twips
                .ColWidth(2) = 267 ' twips
                ' The grid width is the two columns plus 25 units of slack in the same unit type.
                .Width = .ColWidth(1) + .ColWidth(2) + 25

                ' Do Column headers
                .Col = 1
                .Row = 0
                .Text = "Location"
                .Lock = True
                .Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(.Font, True)
                .Col = 2
                .Row = 0
                .Text = "AutoFlow Sequence"
                .Lock = True
                .Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(.Font, True)

                ' Load data (header and rows).
                .Col = 1
                .Row = 1
                .Text = "<All Locations>"
                .Lock = True

                ' Loop for each row.
                For iRow = 2 To (mlNumRows + 1)
                    ' Assign column value first.
                    .Col = 1
                    .Row = iRow
                    .Text = masAutoFlowLocations(2, iRow - 1)
                    .Lock = True
                Next iRow
            End With
        Next lCol

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "autoflow_sequences"
            .Columns = "description, autoflow_seq_id"
            .Where = "where delete_ind <> 'Y'"
            .OrderBy = "order by description"
        End With

        ' This load overwrites mlNumRows with the sequence count, so it must come after the grids
        ' are sized from the location count.
        lRowTmp = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans,
                    masAutoFlowSequences, miNumCols, mlNumRows, Nothing))

        sLOptions = "<none>" & vbTab
        For lRow = 1 To mlNumRows

            sLOptions = sLOptions & masAutoFlowSequences(1, lRow) & vbTab
        Next lRow

        For lCol = 0 To 1
            With sprAutoFlow.Item(lCol)
                ' Assign column value first.
                For iRow = 1 To .MaxRows
                    .Col = 2
                    .Row = iRow
                    .CellType = UI.MITAREXSpread.CellTypeConstants.ssCellTypeComboBox
                    .TypeComboBoxList = sLOptions
                    .SetText(2, iRow, "<none>")
                Next iRow
            End With
        Next lCol
EXIT_SUB:
        Exit Sub

Err_Renamed:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "SetupAutoFlowSpread")

    End Sub
#End Region
#Region "My Patients Notification Functions"
    Private Sub MMLoadPatientNotificationInfo()
        ' This routine loads setup data from the database into the form and
        ' prepares the form for access by other routines.

        On Error GoTo Err_Renamed

        ' Marks tab 38 as loaded before the three setup calls run in order: list view setup, data
        ' load, then hiding.
        mabTabLoaded(38) = True

        SetupListView()

        LoadPatNotificationData()

        HideNotificationData()

EXIT_SUB:
        Exit Sub

Err_Renamed:
        modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "MMLoadPatientNotificationInfo")

    End Sub
    Private Sub ValidateContactMethod()
        Dim liRows As Integer

        ' Ends True only if a checked notification row has an empty contact method combo, which
        ' blocks MMSavePatientNotification.
        mbValidateContactMethod = False

        For liRows = 0 To lvPatientNotification.Items.Count - 1
            If lvPatientNotification.Items.Item(liRows).Checked Then
                ' SetNotprefIndex maps the list view row to its matching cboInput control, so each
                ' checked row is checked against its own combo.
                If cboInput.Item(SetNotprefIndex(liRows)).CtlText = vbNullString Then
                    mbValidateContactMethod = True
                    Exit Sub
                Else
                    mbValidateContactMethod = False
                End If
            End If
        Next

    End Sub

    Private Sub MMSavePatientNotification()
        'This functions saves the setup data entered 

        Dim lRow2 As Integer
        Dim lRows As Integer
        Dim lRow As Short
        Dim sTmp As String

        sTmp = ""

        ValidateContactMethod()

        ' When validation fails nothing is deleted or written, so the stored preferences stay as
        ' they were.
        If mbValidateContactMethod = False Then
            'This deletes all previous information in the table for this practice.
            With mcTrans
                .Init()
                .Trans = "delete"
                .Table = "notification_pref"
                .Where = "where practice_id = '" & Replace(modPass.gcMisc.PracticeID, "'", "''") & "' "

            End With
            ' All existing rows for the practice are deleted before reinserting, so unchecked rows
            ' or deselected methods disappear from the table.
            modPass.gcMisc.Process(modPass.gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

            'This function saves information into the notification_pref table.
            For lRows = 0 To lvPatientNotification.Items.Count - 1

                If lvPatientNotification.Items.Item(lRows).Checked Then
                    ' One row is inserted for each selected contact method of a checked list item;
                    ' a checked item with several selections yields several rows.
                    For lRow2 = 0 To cboInput.Item(SetNotprefIndex(lRows)).ListCount - 1
                        'This inserts the appropriate rows according to what is checked on the form per practice.
                        If cboInput.Item(SetNotprefIndex(lRows)).Items.Item(lRow2).Selected Then
                            With mcTrans
                                ' moTrans is redimensioned for every insert and passed with
                                ' mcTrans to DBTransSingle.
                                ReDim moTrans(8)
                                .Init()
                                .Trans = "insert"
                                .Table = "notification_pref"

                                .VarColumns = "notification_id, practice_id, not_pref_code_type, not_contact_method_type, not_pref_ind,created_by,modified_by"


                                ' Vars 1 to 7 follow the order of the seven VarColumns names; each
                                ' row gets a fresh GUID as its notification_id.
                                .Vars(1) = System.Guid.NewGuid.ToString
                                .Vars(2) = modPass.gcMisc.PracticeID
                                .Vars(3) = lvPatientNotification.Items.Item(lRows).Tag
                                .Vars(4) = cboInput.Item(SetNotprefIndex(lRows)).Items.Item(lRow2).TagVariant
                                ' Always "Y" here, because this code only runs inside the Checked
                                ' branch.
                                .Vars(5) = IIf(lvPatientNotification.Items.Item(lRows).Checked, "Y", "N")
                                .Vars(6) = modPass.gcMisc.User
                                .Vars(7) = modPass.gcMisc.User

                            End With

                            modPass.gcMisc.Process(modPass.gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
                        End If
                    Next lRow2
                End If
            Next lRows
        End If
    End Sub
#End Region
#Region "Load Notification DropDown Contents"

    Private Sub LoadContactPref(ByVal input As Integer)

        Dim lRow As Short
        Dim i As Integer

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "mstr_lists "
            .Columns = "mstr_list_item_desc,mstr_list_item_id"
            .Where = "where mstr_list_type= 'contact_pref' "
            .OrderBy = "order by mstr_list_item_desc"
        End With
        ' Reuses masNotificationPrefName and mlNumRows, which LoadContactMethod also writes, so
        ' the list must be added before another load runs.
        lRow = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans,
                    masNotificationPrefName, miNumCols, mlNumRows, Nothing))

        If Not (masNotificationPrefName Is Nothing) Then
            For i = 1 To mlNumRows
                ' Fills cmbInput (not cboInput) with each description, passing the item id column
                ' along with it.
                cmbInput(input).ListItems.Add(-1, Nothing, masNotificationPrefName(1, i), Nothing, Nothing,
                                           0, False, True, masNotificationPrefName(2, i), Nothing)
            Next i
        End If

    End Sub
    Private Sub LoadContactMethod(ByVal input As Integer)

        Dim lRow As Short
        Dim i As Integer

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "code_tables "
            .Columns = "description,code"
            ' EA and PP are left out here and added by LoadEmail and LoadPortal, which each call
            ' for a specific combo index.
            .Where = "where code_type='contact_method' and code not in ('EA' , 'PP') and delete_ind='N' "
            .OrderBy = "order by description"
        End With
        lRow = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans,
                    masNotificationPrefName, miNumCols, mlNumRows, Nothing))

        If Not (masNotificationPrefName Is Nothing) Then
            For i = 1 To mlNumRows
                cboInput(input).ListItems.Add(-1, Nothing, masNotificationPrefName(1, i), Nothing, Nothing,
                                           0, False, True, masNotificationPrefName(2, i), Nothing)
            Next i
        End If

    End Sub
    Private Sub LoadEmail(ByVal lIndex As Integer)

        Dim lRow As Short

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "code_tables "
            .Columns = "description,code"
            .Where = "where code_type='contact_method' and code ='EA' and delete_ind='N' "
            .OrderBy = "order by description"
        End With
        lRow = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans,
                    masEmail, miNumCols, mlNumRows, Nothing))

        ' At most one item is added, taken from the first result row, and nothing is added when
        ' the code is missing or deleted.
        If mlNumRows > 0 Then
            cboInput(lIndex).ListItems.Add(-1, Nothing, masEmail(1, 1), Nothing, Nothing,
                                                 0, False, True, masEmail(2, 1), Nothing)
        End If
    End Sub
    Private Sub LoadPortal(ByVal lIndex As Integer)

        Dim lRow As Short

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "code_tables "
            .Columns = "description,code"
            .Where = "where code_type='contact_method' and code ='PP' and delete_ind='N' "
            .OrderBy = "order by description"
        End With
        lRow = modPass.gcMisc.Process(modPass.gcOdbc.DBLoadArray(mcTrans,
                    masPortal, miNumCols, mlNumRows, Nothing))

        ' Like LoadEmail, this adds at most the first PP row to the given combo and nothing when
        ' the query returns no rows.
        If mlNumRows > 0 Then
            cboInput(lIndex).ListItems.Add(-1, Nothing, masPortal(1, 1), Nothing, Nothing,
                                                 0, False, True, masPortal(2, 1), Nothing)
        End If
    End Sub
#End Region
End Class
