' Sets up and saves a user-preferences dialog. It binds three list boxes to shared helpers and
' hides their side columns, fills the task color and sort-column combos, and forces a tab order by
' pushing controls to the top in reverse. It also replaces autoflow rows in the database.
' DefaultUserPrefMode and KeyID fill fields that SetTabOrder and MMSaveAutoFlowInfo read, so they
' need to be set before those run; Go then shows the form modally.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmUserPrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents lblCCProcessor As GalraNo.Epm.Components.UI.MITAREXLabel
    Public WithEvents lblMainTitle As System.Windows.Forms.Label
    ''' <summary>
    ''' These report check boxes are placed in the tab order with the Report tab at the end of
    ''' SetTabOrder.
    ''' </summary>
    Public WithEvents chkDateTime As System.Windows.Forms.CheckBox
    Public WithEvents chkReportType As System.Windows.Forms.CheckBox
    Public WithEvents chkPracticeTitle As System.Windows.Forms.CheckBox
    Public WithEvents chkTargetEncInfo As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Each wrapper field is pointed at its list control and given the shared gcMisc and gcOdbc
    ''' objects. Each gets three columns with column 0 at zero width, so its contents never show.
    ''' Custom charts shows only column 1, stretched to the full control width. The two table lists
    ''' show a check box column sized to the picture width plus a fixed 167-wide text column.
    ''' AutoRespond is turned off on all three.
    ''' </summary>
    Private Sub MMSetupListBoxes()
        mclstCustomCharts = lstCustomCharts
        With mclstCustomCharts
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .ScrollBars = ListBox.ListBoxScrollBarConstants.eSBNone
            .Clear()
            .Columns = 3
            ' Columns 0 and 2 are zero width, so column 1, set to the list's own width, is the
            ' only visible one.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = lstCustomCharts.Width
            .ColumnWidth(2) = 0
            .ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.eFlat
            ' Runs after the column widths are final, because the horizontal extent is computed
            ' from them.
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With

        'setup ListBoxes
        mclstTableLeft = lstTableLeft
        With mclstTableLeft
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 167
            .ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.eFlat
            ' The check box goes in column 1, whose width was just set to the picture width.
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .ScrollBars = ListBox.ListBoxScrollBarConstants.eSBNone
            .AutoRespond = False
        End With
        'setup ListBoxes
        mclstTableRight = lstTableRight
        With mclstTableRight
            .MMMisc = gcMisc
            .MMODBC = gcOdbc
            .Clear()
            .Columns = 3
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = CShort(gcMisc.mmListBoxPictureWidth)
            .ColumnWidth(2) = 167
            .ColHeaderAppearance = ListBox.ListBoxHeaderAppearance.eFlat
            .ScrollBars = ListBox.ListBoxScrollBarConstants.eSBNone
            .UseCheckBox(1)
            .RecalcHorizontalExtent()
            .AutoRespond = False
        End With
    End Sub
    ''' <summary>
    ''' When true, the autoflow save writes user id -97 instead of gcMisc.User, and SetTabOrder adds
    ''' txtUserPrefName to the tab order.
    ''' </summary>
    Public WriteOnly Property DefaultUserPrefMode() As Boolean
        Set(ByVal Value As Boolean)
            mbDefaultUserPrefMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as msKeyID and written as user_pref_id in both the DELETE and the INSERTs, with
    ''' apostrophes doubled.
    ''' </summary>
    Public WriteOnly Property KeyID() As String
        Set(ByVal Value As String)
            msKeyID = Value
        End Set
    End Property

    ''' <summary>
    ''' ShowDialog blocks, so Go returns only after the form closes.
    ''' </summary>
    Public Sub Go()
        ShowDialog()
    End Sub
    ''' <summary>
    ''' Calls run in reverse of the wanted order, so the last control called (txtRptMainTitle) ends
    ''' up first and the first called (cmdCancel) ends up last. To add a control, put its call just
    ''' before the control it should follow.
    ''' </summary>
    Private Sub SetTabOrder()
        'Go backwards through the tabs to force the first one to the
        ' top of the tab order...
        'VB does have a weird quirk about Tab  Orders
        'General ~ Accounts
        'Efforts ~ Playbook
        'Tasks   ~ Toolbar
        Call SetToTopTabIndex(cmdCancel)
        Call SetToTopTabIndex(cmdOK)
        'Accounts Tab
        Call SetToTopTabIndex(txtUserETStoreID)
        Call SetToTopTabIndex(txtUserETTerminalID)
        Call SetToTopTabIndex(txtUserETNoSwipeMID)
        Call SetToTopTabIndex(txtUserETSwipeMID)
        Call SetToTopTabIndex(txtUserETRegKeyID)
        Call SetToTopTabIndex(txtUserETMerchantID)
        'Task Tab
        Call SetToTopTabIndex(chkTasksRefresh)
        ' Option 1 is called before option 0, so option 0 comes first when tabbing.
        Call SetToTopTabIndex(optTasksSortOrder(1))
        Call SetToTopTabIndex(optTasksSortOrder(0))
        Call SetToTopTabIndex(cboTasksSortCol)
        Call SetToTopTabIndex(cboTasksColor)
        'There is some strange thing with these two listboxes under the New Behavior. I've verified that the
        '  Resetting _DOES_ happen after the load when MMOptionalShowHide() is called and
        'that the .TabIndex is = 60 at that time ~ but the interaction is lost and the Tab
        'order resets to its original positions rather than the forced ones. One exception though,
        'if New Behavior is set to False, the VB bug still crops up, but THIS time, as in here
        'when this sub is called, the resetting does not actually occur and the tab order
        'is preserved, callled and set just like all of the other objects...Wierd...but monkey it.
        Call SetToTopTabIndex(lstTableRight)
        Call SetToTopTabIndex(lstTableLeft)
        'Playbook Tab
        Call SetToTopTabIndex(chkAdvisor(1))
        Call SetToTopTabIndex(chkAdvisor(0))
        ' The calls are not in index order. Reversing them gives a tab order of spinners 0, 1, 10,
        ' 2, 3, 6, 7, 4, 5, 9, 8.
        Call SetToTopTabIndex(spnLimit(8))
        Call SetToTopTabIndex(spnLimit(9))
        Call SetToTopTabIndex(spnLimit(5))
        Call SetToTopTabIndex(spnLimit(4))
        Call SetToTopTabIndex(spnLimit(7))
        Call SetToTopTabIndex(spnLimit(6))
        Call SetToTopTabIndex(spnLimit(3))
        Call SetToTopTabIndex(spnLimit(2))
        Call SetToTopTabIndex(spnLimit(10))
        Call SetToTopTabIndex(spnLimit(1))
        Call SetToTopTabIndex(spnLimit(0))

        'Printing Tab.
        Call SetToTopTabIndex(lstPrinting)

        Call SetToTopTabIndex(chkDefault)
        Call SetToTopTabIndex(chkDisplayICSImages)
        Call SetToTopTabIndex(chkFeeTicketOptions)
        Call SetToTopTabIndex(chkFeeTicketPreview)

        'Encounters/Who Whens Tab...
        Call SetToTopTabIndex(optByVID)
        Call SetToTopTabIndex(optByVDate)
        Call SetToTopTabIndex(cboEditor)
        Call SetToTopTabIndex(cboDiagCategory)
        Call SetToTopTabIndex(chkDiagCategory)
        Call SetToTopTabIndex(chkRefresh)
        Call SetToTopTabIndex(chkPhoneticSearch)
        Call SetToTopTabIndex(cboCursorStart)
        Call SetToTopTabIndex(chkRedactNormal)
        Call SetToTopTabIndex(chkSecure(1))
        Call SetToTopTabIndex(chkSecure(0))
        Call SetToTopTabIndex(optDefaultMail(1))
        Call SetToTopTabIndex(optDefaultMail(0))
        Call SetToTopTabIndex(chkMAPILogon)
        'Win Tab...
        Call SetToTopTabIndex(cboToolbar)
        Call SetToTopTabIndex(chkToolbarToolTips)
        Call SetToTopTabIndex(chkToolbarCaptions)
        Call SetToTopTabIndex(chkSuspendEPMEMRSync)
        Call SetToTopTabIndex(chkShowAlerts)
        Call SetToTopTabIndex(chkSessionSetting)

        'Charts tab
        Call SetToTopTabIndex(lstCustomCharts)
        Call SetToTopTabIndex(cmdCustomChartMenu)

        'Images Tab
        Call SetToTopTabIndex(chkCacheDocTypes)
        Call SetToTopTabIndex(chkNewSearchOption)
        Call SetToTopTabIndex(chkExpandResults)
        Call SetToTopTabIndex(cboDefaultTemplate)
        Call SetToTopTabIndex(chkDisableAnnotationSave)
        Call SetToTopTabIndex(chkSingleClickSignature)
        Call SetToTopTabIndex(chkNewViewer)
        Call SetToTopTabIndex(chkSignatureWarning)
        Call SetToTopTabIndex(cboDefaultAnnotation2)
        Call SetToTopTabIndex(cboDefaultAnnotation1)
        Call SetToTopTabIndex(spnSignatureSize)
        Call SetToTopTabIndex(txtSignatureColor)
        Call SetToTopTabIndex(txtSingatureFont)
        Call SetToTopTabIndex(spnFontSize)
        Call SetToTopTabIndex(txtColor)
        Call SetToTopTabIndex(txtFont)
        Call SetToTopTabIndex(cboFitTo)
        Call SetToTopTabIndex(chkPrintPagesIndividually)
        Call SetToTopTabIndex(txtWatermarkText)
        Call SetToTopTabIndex(chkWatermarkText)
        Call SetToTopTabIndex(chkPrintPageNotes)
        Call SetToTopTabIndex(chkPrintICSNotes)
        Call SetToTopTabIndex(chkPrintAnnotations)
        Call SetToTopTabIndex(chkDefaultToday)
        Call SetToTopTabIndex(cboTaskCategory)
        Call SetToTopTabIndex(cboUser)
        Call SetToTopTabIndex(chkDisableAutoSecure)
        Call SetToTopTabIndex(chkDocTypeClearing)
        Call SetToTopTabIndex(chkAutoPost)
        Call SetToTopTabIndex(chkPreventSync)
        Call SetToTopTabIndex(chkCacheUDData)
        Call SetToTopTabIndex(chkCachePatientData)
        Call SetToTopTabIndex(chkPreview)
        Call SetToTopTabIndex(chkPadMRNBarcode)
        Call SetToTopTabIndex(chkSinglePatientBC)
        Call SetToTopTabIndex(chkBarcode)
        Call SetToTopTabIndex(cboDefaultRendering)
        Call SetToTopTabIndex(cboDefaultDocType)
        Call SetToTopTabIndex(cboQuickIndex)
        ' In default mode txtUserPrefName lands right after the Report tab controls and before
        ' cboQuickIndex. DefaultUserPrefMode must be set before this runs, or the box is left out.
        If mbDefaultUserPrefMode Then
            Call SetToTopTabIndex(txtUserPrefName)
        End If
        'Report Tab
        Call SetToTopTabIndex(chkTargetEncInfo)
        Call SetToTopTabIndex(chkDateTime)
        Call SetToTopTabIndex(chkReportType)
        Call SetToTopTabIndex(chkPracticeTitle)
        Call SetToTopTabIndex(txtRptMainTitle)
    End Sub
    Private Sub PopulateTasksColorCombo()
        With cboTasksColor
            .Clear()
            .Visible = True
            .Sorted = False
            .Separator = ";"
            .ListItems.Add(-1, vbNullString, "<none>", vbNullString, Nothing, 0, False, True, Nothing, Nothing)
            .ListItems.Add(-1, vbNullString, "Blue", vbNullString, Nothing, 0, False, True, ColorTranslator.ToOle(Color.Blue), Nothing)
            .ListItems.Add(-1, vbNullString, "Cyan", vbNullString, Nothing, 0, False, True, &H808000, Nothing)
            .ListItems.Add(-1, vbNullString, "Gold", vbNullString, Nothing, 0, False, True, &H2E9198, Nothing)
            .ListItems.Add(-1, vbNullString, "Green", vbNullString, Nothing, 0, False, True, &H8000, Nothing)
            .ListItems.Add(-1, vbNullString, "Magenta", vbNullString, Nothing, 0, False, True, &HC000C0, Nothing)
            .ListItems.Add(-1, vbNullString, "Red", vbNullString, Nothing, 0, False, True, ColorTranslator.ToOle(Color.Red), Nothing)
        End With
    End Sub
    ''' <summary>
    ''' Sorted is on, so Due Date, though added last, is shown between Completed By and Priority.
    ''' Each item's value is the same text as its caption.
    ''' </summary>
    Private Sub PopulateTasksSortColCombo()
        With cboTasksSortCol
            .Clear()
            .Visible = True
            .Sorted = True
            .Separator = ";"
            .ListItems.Add(-1, vbNullString, "Assigned To", vbNullString, Nothing, 0, False, True, "Assigned To", Nothing)
            .ListItems.Add(-1, vbNullString, "Completed By", vbNullString, Nothing, 0, False, True, "Completed By", Nothing)
            .ListItems.Add(-1, vbNullString, "Priority", vbNullString, Nothing, 0, False, True, "Priority", Nothing)
            .ListItems.Add(-1, vbNullString, "Source Type", vbNullString, Nothing, 0, False, True, "Source Type", Nothing)
            .ListItems.Add(-1, vbNullString, "Status", vbNullString, Nothing, 0, False, True, "Status", Nothing)
            .ListItems.Add(-1, vbNullString, "Subject", vbNullString, Nothing, 0, False, True, "Subject", Nothing)
            .ListItems.Add(-1, vbNullString, "Task Type", vbNullString, Nothing, 0, False, True, "Task Type", Nothing)
            .ListItems.Add(-1, vbNullString, "Due Date", vbNullString, Nothing, 0, False, True, "Due Date", Nothing)
        End With
    End Sub
    ''' <summary>
    ''' Builds one batch of statements for both autoflow spreads and runs it in a single call. Index
    ''' 1 holds a DELETE for this user and key. Each row whose column 2 combo has a selection above
    ''' 0 then adds an INSERT at the end.
    ''' </summary>
    Private Sub MMSaveAutoFlowInfo()
        Dim masSQLStmnt(1) As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim mbolSuccess As Short
        Dim liNGResultCode As Short
        Dim iSpreadIndex As Short
        Dim iSpreadRow As Short
        Dim sDefaultID As String

        'DELETE ANY EXISTING AUTOFLOW SETTINGS
        masSQLStmnt(1) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        ' No autoflow_mode filter is used here, so rows for both spreads are removed. Only the
        ' rows re-inserted below remain for this user and key.
        masSQLStmnt(1).Sql = "DELETE FROM user_autoflow_preferences WHERE user_id = " & VB.IIf(mbDefaultUserPrefMode, CShort(-97), gcMisc.User) & " and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"

        ' The spread index is also written as autoflow_mode: spread 0 gives mode 0 and spread 1
        ' gives mode 1.
        For iSpreadIndex = 0 To 1
            With sprAutoFlow(iSpreadIndex)
                For iSpreadRow = 1 To .MaxRows
                    .Col = 2
                    .Row = iSpreadRow
                    ' A selection of 0 counts as no setting, so no row is written for it.
                    If .TypeComboBoxCurSel > 0 Then
                        'SAVE NEW SETTING
                        If iSpreadRow = 1 Then
                            sDefaultID = "00000000-0000-0000-0000-000000000000"
                        Else
                            sDefaultID = masAutoFlowLocations(1, iSpreadRow - 1)
                        End If
                        ' ReDim Preserve keeps earlier statements while adding one slot. With two
                        ' selected rows, the upper bound goes from 1 to 3.
                        ReDim Preserve masSQLStmnt(UBound(masSQLStmnt) + 1)
                        masSQLStmnt(UBound(masSQLStmnt)) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
                        ' The selected combo index is used directly as the second index into
                        ' masAutoFlowSequences. The combo's item order must therefore match that
                        ' array's columns.
                        masSQLStmnt(UBound(masSQLStmnt)).Sql = "INSERT INTO user_autoflow_preferences(user_id, autoflow_seq_id, location_id, user_pref_id, autoflow_mode)VALUES('" & VB.IIf(mbDefaultUserPrefMode, CShort(-97), gcMisc.User) & "' ,'" & Replace(masAutoFlowSequences(2, .TypeComboBoxCurSel), "'", "''") & "', '" & Replace(sDefaultID, "'", "''") & "', '" & Replace(msKeyID, "'", "''") & "', " & iSpreadIndex & ")"
                        masSQLStmnt(UBound(masSQLStmnt)).Signature = GalraNo.Epm.Components.Odbc.SignatureFormat.Recordset
                    End If
                Next iSpreadRow
            End With
        Next iSpreadIndex
        ' The DELETE is at index 1, ahead of every INSERT in the array passed to one DBExecManyTS
        ' call. gcMisc.Process then receives the returned result code.
        liNGResultCode = gcOdbc.DBExecManyTS(masSQLStmnt, False, False) ' No default ErrorObject notification...
        mbolSuccess = gcMisc.Process(liNGResultCode)
        ' Releases the statement array once the batch has run.
        Erase masSQLStmnt
    End Sub

    ''' <summary>
    ''' Reads and writes mbDirty directly, with no other side effect in this code.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Return mbDirty
        End Get
        Set(ByVal Value As Boolean)
            mbDirty = Value
        End Set
    End Property

End Class
