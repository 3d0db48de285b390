' Handles the events and save logic of a practice preferences form. Check-box handlers enable or
' disable dependent inputs and mark the form dirty through mbDirty and the per-tab mabTabDirty
' flags, and mbLoading stops that marking while the form is loading. cmdOK_Click validates input,
' writes each dirty tab through a fixed sequence of SQL selectors, checks pending validation
' flags, then runs unconditional updates, resets caches and closes. LoadBHBaseMinuteRounding fills
' the module arrays and the rounding grid that UpdateBHBaseMinuteRounding later reads back, so it
' must run first. A popup menu edits CPT4 charge-sequence ranges and reloads them into
' mclstChgSeq.
#Region " Imports "

Imports GalraNo.Epm.Base

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.CcowMisc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Scheduling.Misc
Imports GalraNo.Epm.Components.Search.Cpt4Icd9
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.Letters
Imports GalraNo.Shared.MedNecAPI

#End Region

Partial Friend Class frmPracticePrefs
    Inherits NGEPMBaseForm

#Region " Event Procedures"

    Private Sub chkState_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles chkState.CheckStateChanged

        Dim Index As Short = chkState.GetIndex(eventSender)

        ' While loading, the handler exits before both the dirty marking and the enable/disable
        ' logic, so control states set during load are not adjusted here.
        If mbLoading = True Then Exit Sub

        SetTabDirty(True)

        ' Box 0 controls the min/max amount fields and both balance options, and through them
        ' chkExcludeZeroEncounter.
        If Index = 0 Then
            If chkState(0).CheckState = CheckState.Checked Then
                txtMinAmt.Enabled = True
                txtMinAmt.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                txtMaxAmt.Enabled = True
                txtMaxAmt.BackColor = System.Drawing.Color.FromName(gcMisc.mmEnabledBackground)
                optBal(0).Enabled = True
                optBal(1).Enabled = True
                ' With box 0 checked, the exclude-zero box is usable only when optBal(0) is
                ' selected; otherwise it is disabled and cleared.
                If optBal(0).Checked Then
                    EnablePatientBalOnlyEncounters(True)
                Else

                    EnablePatientBalOnlyEncounters(False)
                End If
            Else
                txtMinAmt.Enabled = False
                txtMinAmt.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                txtMaxAmt.Enabled = False
                txtMaxAmt.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
                optBal(0).Enabled = False
                optBal(1).Enabled = False
                ' With box 0 unchecked, the exclude-zero box is enabled whatever optBal shows.
                EnablePatientBalOnlyEncounters(True)
            End If
        ElseIf Index = 3 Then
            ' Box 1 depends on box 3. Unchecking box 3 also unchecks box 1, which raises this
            ' handler again for index 1; that call only marks the tab dirty.
            If chkState(3).CheckState = CheckState.Checked Then
                chkState(1).Enabled = True
            Else
                chkState(1).Enabled = False
                chkState(1).CheckState = CheckState.Unchecked
            End If
        ElseIf Index = 4 Then
            If chkState(4).CheckState = CheckState.Checked Then
                txtStmtCountDollar.Enabled = True
            Else
                txtStmtCountDollar.Enabled = False
                ' The dollar count is reset to 0 when disabled, so a stale amount is not kept.
                txtStmtCountDollar.Value = 0
            End If
        ElseIf Index = 9 Then
            If chkState(9).CheckState = CheckState.Checked Then
                CType(txtStmtCountPercent, MITAREXBaseMaskedTextBox).Enabled = True
            Else
                CType(txtStmtCountPercent, MITAREXBaseMaskedTextBox).Enabled = False
                ' The percent field goes back to "0.00%" when disabled, the same text cmdOK_Click
                ' restores after a bad percent entry.
                CType(txtStmtCountPercent, MITAREXBaseMaskedTextBox).Text = "0.00%"
            End If
        Else
            ' Any other index only gets the dirty marking done above.
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Disabling also clears the check, so a disabled box never stays checked.
    ''' </summary>
    Private Sub EnablePatientBalOnlyEncounters(ByRef bEnable As Boolean)
        If bEnable Then
            chkExcludeZeroEncounter.Enabled = True
        Else
            chkExcludeZeroEncounter.Enabled = False
            chkExcludeZeroEncounter.CheckState = CheckState.Unchecked
        End If
    End Sub

    Private Sub chkVisitProvider_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles chkVisitProvider.CheckStateChanged

        Dim Index As Short = chkVisitProvider.GetIndex(eventSender)

        ' This sets mbDirty directly rather than calling SetTabDirty. Unlike chkState, the
        ' dependency logic below still runs during loading.
        If mbLoading = False Then
            mbDirty = True
        End If

        If Index = 3 Then
            If chkVisitProvider(Index).CheckState = CheckState.Checked Then
                chkVisitReqPhys(2).Enabled = True
            Else
                ' Unchecking chkVisitReqPhys(2) raises its own handler, which marks the tab dirty
                ' when not loading.
                chkVisitReqPhys(2).CheckState = CheckState.Unchecked
                chkVisitReqPhys(2).Enabled = False
            End If
        End If

    End Sub

    Private Sub chkVisitReqPhys_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles chkVisitReqPhys.CheckStateChanged

        Dim Index As Short = chkVisitReqPhys.GetIndex(eventSender)

        If mbLoading = False Then SetTabDirty(True)

    End Sub

    Private Sub chkAlerts_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles chkAlerts.CheckStateChanged

        Dim Index As Int16 = chkAlerts.GetIndex(eventSender)

        If Not mbLoading Then
            SetTabDirty(True)
        End If

        ' Alert indicators are refreshed on every change, including during load.
        SetAlertsInds()

    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdLateFee_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles cmdLateFee.Click

        Dim oStmtSettings As MITAREXSystemForms
        Dim sFormName As String

        ' The form object is created before On Error is set, so an error in its constructor is not
        ' routed to DB_ERROR.
        oStmtSettings = New MITAREXSystemForms(gcMisc, gcOdbc, gcSecurity, gcPlaybook, gcEventSettings, SourceApplication.frmPracticePrefs)
        On Error GoTo DB_ERROR
        With oStmtSettings
            .DisplayForm = .ModeStatementLateFee
            .Mode = 0 'adding not editing
            .Go()
        End With
        ' The form is marked dirty after Go returns, without checking what the user did in the
        ' late fee form.
        If Not mbLoading Then
            mbDirty = True
        End If
DB_RESUME:
        oStmtSettings = Nothing
        Exit Sub

' The error is reported, then control returns to DB_RESUME to release the form object.
DB_ERROR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdLateFee_Click")
        GoTo DB_RESUME

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles cmdOK.Click

        Dim lRow As Integer
        Dim MyPrinterPrefs As GalraNo.Epm.Components.Printer.PrinterPreference


        ' With nothing changed on the form or the patient info bar, OK behaves exactly like
        ' Cancel.
        If (Not mbDirty) And (Not ctrlPatientInfoBar.IsDirty) Then
            cmdCancel_Click(cmdCancel, New System.EventArgs())
            Exit Sub
        End If

        ' The NPI is checked before any save. An invalid value is cleared and focused, and the
        ' form stays open with the cursor untouched.
        If Not IsValidNPI(CType(txtNationalProviderID, MITAREXBaseMaskedTextBox).Text) Then
            gcMisc.ShowMessageBox("You have entered an invalid NPI number.", MsgBoxStyle.Exclamation, "")
            CType(txtNationalProviderID, MITAREXBaseMaskedTextBox).Clear()
            CType(txtNationalProviderID, Windows.Forms.Control).Focus()
            Exit Sub
        End If


        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor


        ' The General tab is validated only when dirty. On failure, FINISH restores the cursor and
        ' nothing is saved.
        If mabTabDirty(mmTabGeneral) Then
            If Not ValidateData(True) Then GoTo FINISH
        End If

        ' Each dirty tab is saved on its own, in this fixed order; clean tabs are skipped
        ' entirely.
        If mabTabDirty(mmTabBudget) Then
            SQL(mmSQLSaveBudgetInfo)
        End If

        If mabTabDirty(mmTabState) Then
            SQL(mmSQLSaveStateInfo)
        End If

        If mabTabDirty(mmTabInvoice) Then
            SQL(mmSQLSaveInvInfo)
        End If

        If mabTabDirty(mmTabBill) Then
            SQL(mmSQLSaveBillInfo)
        End If

        If mabTabDirty(mmTabForms) Then
            SQL(mmSQLSaveFormsInfo)
        End If

        If mabTabDirty(mmTabTranCodes) Then
            SQL(mmSQLSaveTransInfo)
        End If
        If mabTabDirty(mmTabReport) Then
            SQL(mmSQLSaveReportInfo)
        End If

        If mabTabDirty(mmTabAutoFlow) Then
            MMSaveAutoFlowInfo()
        End If

        If mabTabDirty(mmTabPatientNotification) Then
            MMSavePatientNotification()
        End If

        If mabTabDirty(mmTabAlerts) Then
            SQL(mmSQLSaveAlertsInfo)
        End If

        If mabTabDirty(mmTabData) Then
            SQL(mmSQLSaveDataInfo)
        End If

        If mabTabDirty(mmTabTasks) Then
            SQL(mmSQLSaveTasksInfo)
        End If

        If mabTabDirty(mmTabApptSched) Then
            SQL(mmSQLSaveASRequireInfo)
        End If

        If mabTabDirty(mmTabChart) Then
            SQL(mmSQLSaveChartRequireInfo)
        End If


        If mabTabDirty(mmTabGalraNoEDI) Then
            SQL(mmSQLSaveEDIInfo)
        End If

        If mabTabDirty(mmTabEMR) Then
            SQL(mmSQLSaveEMRInfo)
        End If

        If mabTabDirty(mmTabResources) Then
            SQL(mmSQLSaveResourcesInfo)
        End If

        If mabTabDirty(mmTabMedications) Then
            SQL(mmSQLSaveMedicationInfo)
        End If

        If mabTabDirty(mmTabOrderModule) Then
            SQL(mmSQLSaveOrderModuleInfo)
        End If

        If mabTabDirty(mmTabTax) Then
            SQL(mmSQLSaveTaxInfo)
        End If

        If mabTabDirty(mmTabExternal) Then
            SQL(mmSQLSaveRHIOs)

        End If

        ' The patient info bar saves separately. Its tab is found in lstTabs by matching tab page
        ' 34's caption in column 0, and a result of 0 or less means no row is marked.
        If ctrlPatientInfoBar.IsDirty Then
            Dim lChgSeqRowIndx As Integer = lstTabs.SearchList(0, 0, tabPreferences.TabPages.Item(34).Text, Nothing)
            ' A failed save marks tab 34 and its list row with the REQUIREDTAB image and red text,
            ' then leaves through FINISH. The tab saves above have already run by then.
            If Not ctrlPatientInfoBar.SavePreferences() Then
                Dim tabImage As Drawing.Image = New Drawing.Bitmap(1, 1)
                GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(tabImage, "REQUIREDTAB")
                tabPreferences.TabPicture(34) = tabImage
                If lChgSeqRowIndx > 0 Then
                    lstTabs.CellPicture(lChgSeqRowIndx, 0, Nothing) = tabImage
                    lstTabs.CellForeColor(lChgSeqRowIndx, 0) = System.Drawing.Color.Red
                End If
                tabImage = Nothing
                GoTo FINISH
            Else
                ' A successful save clears any required-tab marking left from an earlier failed
                ' attempt.
                tabPreferences.TabPicture(34) = Nothing
                If lChgSeqRowIndx > 0 Then
                    lstTabs.CellPicture(lChgSeqRowIndx, 0, Nothing) = Nothing
                    lstTabs.CellForeColor(lChgSeqRowIndx, 0) = System.Drawing.Color.Empty
                End If
            End If
        End If

        ' These flags are set elsewhere. Each is cleared after its message so the next OK can
        ' proceed. The tabs above are already written when these returns leave the form open, and
        ' the steps below do not run.
        If mbValidateContactMethod Then 'To show message on Save 
            MessageBox.Show("Not enough information collected. Please select Contact Method for selected Notification Preference.", "GalraNo")
            mbValidateContactMethod = False
            Return
        End If

        If invalidMinStmtDollarAmount Then
            MessageBox.Show("Not enough information collected. All fields with Red Labels require a valid entry." & Environment.NewLine & "          Please enter a valid amount using only Numeric (0-9) Characters", "GalraNo")
            _lblState_4.ForeColor = Color.Red
            invalidMinStmtDollarAmount = False
            Return
        End If

        If invalidMinStmtPercentAmount Then

            ' A percentage over 100 is replaced with "100.00%"; any other invalid percentage falls
            ' back to "0.00%".
            If percentAmountTooLarge Then
                MessageBox.Show("                 Percentage Amount cannot exceed 100%" & Environment.NewLine & "Please enter a valid amount using only Numeric (0-9) Characters", "GalraNo")
                _lblState_9.ForeColor = Color.Red
                invalidMinStmtPercentAmount = False
                percentAmountTooLarge = False
                Me.txtStmtCountPercent.Text = "100.00%"

                Return

            Else
                MessageBox.Show("Not enough information collected. All fields with Red Labels require a valid entry." & Environment.NewLine & "       Please enter a valid amount using only Numeric (0-9) Characters", "GalraNo")
                _lblState_9.ForeColor = Color.Red
                invalidMinStmtPercentAmount = False
                Me.txtStmtCountPercent.Text = "0.00%"

                Return
            End If
        End If

        ' Printer preferences are saved one at a time from the pending list, and only when that
        ' list exists.
        If mabTabDirty(mmTabPrinting) Then
            If tmpPrinterPrefsList IsNot Nothing Then
                For Each MyPrinterPrefs In tmpPrinterPrefsList
                    GalraNo.Epm.Components.Printer.PrinterPreferences.SavePrintingPreferences(MyPrinterPrefs)
                Next
            End If
        End If

        If mabTabDirty(mmTabContractEdits) Then
            MMContractEditsSQL()
        End If

        ' Both run on every save that gets this far, whatever tabs are dirty.
        SQL(mmSQLUpdate)
        SQL(mmSQLSaveRelationRequireInfo)

        ' The encounter status update runs only when the prevent-bad-debt setting is off and that
        ' setting was changed.
        If Not mbPreventBadDebtInd And mbPreventBadDebtIndDirty Then UpdateEncounterStatus()


        ' The rounding grid is written only when its flag is set; that write deletes and reinserts
        ' every saved mapping.
        If mbBHRoundingDirty Then UpdateBHBaseMinuteRounding()

        ' Playbook messages are posted after every completed save, whatever tabs changed.
        gcPlaybook.MMPostMessage(QBCalls.BadDebtRoleMatrixCorrectedToPlayBook, Nothing)

        gcPlaybook.MMPostMessage(QBCalls.OpenItemsToTracking, Nothing)


        ' The DOB cache is reset, then all preference caches, so later reads reload the saved
        ' values.
        gcOdbc.ResetCache(PrefCacheID.DOB_CACHE)

        gcOdbc.ResetCache(PrefCacheID.CACHE_ALL)

        ' Both dirty markers are cleared before Close, so the form reports no pending changes
        ' while closing.
        mbDirty = False

        ctrlPatientInfoBar.IsDirty = False

        Me.Close()

' This label is reached after the validation and patient info bar failures, and after Close, to
' restore the cursor.
FINISH:
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default


    End Sub

    Private Sub cmdAdmin_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
            Handles cmdAdmin.ClickEvent

        ShowHolidaysPopupMenu(True)

    End Sub

#End Region


#Region " Procedures "


    ''' <summary>
    ''' Replaces the practice's saved base-minute rounding mappings. A delete comes first, then one
    ''' INSERT for each grid row that has both a base-minute description (column 0) and a chosen
    ''' rounding description (column 1). It uses asSQLDataBHMin and asSQLDataBHRound, which
    ''' LoadBHBaseMinuteRounding must already have filled.
    ''' </summary>
    Private Sub UpdateBHBaseMinuteRounding()

        Dim sFor As Object
        Dim lRow As Long, lNextRow As Integer
        Dim sCode, sCodeType As Object
        Dim sDesc, sSelType As String
        Dim tsScriptDataPrefs(1) As MITAREXTransTSType
        Dim oRow As MITAREXTransType

        ' The delete goes into the batch ahead of the inserts, so the saved set becomes exactly
        ' what the grid shows.
        tsScriptDataPrefs(1) = New MITAREXTransTSType
        tsScriptDataPrefs(1).Sql = "delete from payer_mstr_bh_min_rnd where payer_id = '00000000-0000-0000-0000-000000000000' and " &
        "practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"

        For lRow = 1 To sprBHRounding.MaxRow
            sprBHRounding.GetText(1, CInt(lRow), sCodeType)
            sprBHRounding.GetText(0, CInt(lRow), sCode)

            ' Rows missing either value are skipped, so they have no saved mapping after this
            ' save.
            If sCodeType <> Nothing And sCode <> Nothing Then
                Dim lIndexSta, lIndexStaDesc As Integer
                Dim sBaseCodeType, sBaseCode, sSTATE_IDX As String
                For lIndexSta = 1 To lNumRowsBHMin
                    ' The base code is found by matching the row's description. The rounding code
                    ' type is built from the text before its first space, so "abc def" gives
                    ' "bh_bill_rounding_base_abc".
                    If asSQLDataBHMin(2, lIndexSta) = sCode Then
                        sBaseCodeType = "bh_bill_rounding_base_" & asSQLDataBHMin(2, lIndexSta).Split(CType(" ", Char))(0)
                        sBaseCode = asSQLDataBHMin(1, lIndexSta)
                        Exit For
                    End If
                Next
                For lIndexStaDesc = 1 To lNumRowsBHRound
                    ' The rounding code must match both that derived type and the description
                    ' chosen in column 1.
                    If asSQLDataBHRound(3, lIndexStaDesc) = sBaseCodeType And asSQLDataBHRound(2, lIndexStaDesc) = sCodeType Then
                        sSTATE_IDX = Trim(asSQLDataBHRound(1, lIndexStaDesc))
                        Exit For
                    End If
                Next
                oRow = New MITAREXTransType
                With oRow
                    .Init()
                    .Trans = "INSERT"
                    .Table = "payer_mstr_bh_min_rnd"
                    .VarColumns = "payer_id,bh_base_min_sim_cd,bh_bill_rounding_base_cd,practice_id"
                    .Vars(1) = "00000000-0000-0000-0000-000000000000"
                    .Vars(2) = sBaseCode
                    .Vars(3) = sSTATE_IDX
                    .Vars(4) = gcMisc.PracticeID
                    'TS Trans
                    .GenSQL = True
                End With
                ' With GenSQL set, the statement's text is read from oRow.Sql after this call and
                ' appended to the batch.
                lNextRow = gcMisc.Process(gcOdbc.DBTransSingle(sFor, oRow, Nothing))
                ReDim Preserve tsScriptDataPrefs(UBound(tsScriptDataPrefs) + 1)
                tsScriptDataPrefs(UBound(tsScriptDataPrefs)) = New MITAREXTransTSType
                With tsScriptDataPrefs(UBound(tsScriptDataPrefs))
                    .Sql = oRow.Sql
                    .Signature = SignatureFormat.None
                End With
            End If
        Next


        ' The delete and all inserts go to the database together in one DBExecManyTS call.
        lNextRow = gcMisc.Process(gcOdbc.DBExecManyTS(tsScriptDataPrefs, False, False))

    End Sub

    ''' <summary>
    ''' Fills three arrays: base-minute codes, the practice's saved mappings, and all rounding
    ''' codes. It then builds one grid row per base-minute code, with a combo of rounding choices in
    ''' column 1, and applies the saved choices over the defaults.
    ''' </summary>
    Private Sub LoadBHBaseMinuteRounding()


        Dim lNextRow As Integer
        Dim lRet As Integer
        Dim asSQLDataBHBaseMin(,) As String
        Dim mlNumRowsQ As Integer
        Dim mlNumRows As Integer
        Dim lLoopIndx As Integer
        Dim iLoopIndx As Integer
        Dim iLoopIndx2 As Integer
        Dim lLoopIndx2 As Long
        Dim vData As Object
        Dim sCode, sCodeType, sDesc, sSelType As String
        Dim sBaseCodeType, sBaseCode, sSTATE_IDX As String

        Dim oRow As New MITAREXTransType


        With oRow
            .Init()
            .Trans = "select"
            .Columns = "code,description"
            .Table = "code_tables"
            ' Base-minute codes whose description contains "default" are left out, so they get no
            ' grid row.
            .Where = "where code_type = 'behavioral_base_min_sim' and not description like '%default%'"
            .OrderBy = "order by code"
        End With

        ' asSQLDataBHMin and lNumRowsBHMin are module-level and are reused by
        ' UpdateBHBaseMinuteRounding when saving.
        lRet = gcMisc.Process(gcOdbc.DBLoadArray(oRow, asSQLDataBHMin, lNextRow, lNumRowsBHMin, Nothing))

        With oRow
            .Init()
            .Trans = "select"
            .Columns = "bh_base_min_sim_cd,bh_bill_rounding_base_cd"
            .Table = "payer_mstr_bh_min_rnd"
            .Where = "where payer_id = '00000000-0000-0000-0000-000000000000' and " &
                     "practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            .OrderBy = "order by bh_base_min_sim_cd"
        End With

        ' Each row of this local array holds the base-minute code in column 1 and the saved
        ' rounding code in column 2.
        lRet = gcMisc.Process(gcOdbc.DBLoadArray(oRow, asSQLDataBHBaseMin, lNextRow, mlNumRowsQ, Nothing))

        'Bill Rounding needed two different code types.
        '        The rounding base code types were created with unique naming, one for Minutes and one for Hours.
        'Two code types were needed because of the way the spread drop down is displayed
        'and the way the data needs to be saved.  On the spread, both hours and minutes are displayed
        'however, a person must pick one or the other, which will trigger which code type they saved to.

        With oRow
            .Init()
            .Trans = "select"
            .Columns = "code,description,code_type"
            .Table = "code_tables"
            .Where = "where code_type like 'bh_bill_rounding_base_%'"
            .OrderBy = "order by code"
        End With


        ' Each row holds the code in column 1, the description in column 2 and the code type in
        ' column 3; the type is what separates the per-base-minute sets.
        lRet = gcMisc.Process(gcOdbc.DBLoadArray(oRow, asSQLDataBHRound, lNextRow, lNumRowsBHRound, Nothing))

        With sprBHRounding
            .ColWidth(0) = 80
            .ColWidth(1) = 275
            .MaxCols = 1
            ' There is one grid row for each base-minute code loaded above.
            .MaxRows = lNumRowsBHMin
            .DisplayRowHeaders = True
            .DisplayColHeaders = False
            .ScrollBars = UI.MITAREXSpread.ScrollBarsConstants.ScrollBarsNone

            ' Row -1 applies the setting to all rows. Column 2 is hidden and holds each row's
            ' base-minute code for matching saved data.
            .Row = -1
            .Col = 2
            .ColHidden = True

            For lLoopIndx = 1 To lNumRowsBHMin
                .Row = lLoopIndx
                .Col = 0
                .CellType = 5
                .TypeHAlign = 0

                .Text = asSQLDataBHMin(2, lLoopIndx)
                .Col = 2
                .Text = asSQLDataBHMin(1, lLoopIndx)

                .Col = 1
                ' The row's rounding choices come from the code type derived from the first word
                ' of its description, the same rule the save uses.
                sBaseCodeType = "bh_bill_rounding_base_" & asSQLDataBHMin(2, lLoopIndx).Split(CType(" ", Char))(0)

                For iLoopIndx = 1 To lNumRowsBHRound
                    If asSQLDataBHRound(3, iLoopIndx) = sBaseCodeType Then
                        .TypeComboBoxString = Trim(asSQLDataBHRound(2, iLoopIndx))
                        ' A rounding entry with code "1" is shown as the initial choice; a saved
                        ' mapping found below replaces it.
                        If asSQLDataBHRound(1, iLoopIndx) = "1" Then .SetText(1, lLoopIndx, asSQLDataBHRound(2, iLoopIndx))
                    End If
                Next
            Next

            ' For each saved mapping, the row whose hidden code matches is found, then the
            ' rounding entry matching both the saved code and that row's derived type.
            For lLoopIndx = 1 To mlNumRowsQ
                For lLoopIndx2 = 1 To sprBHRounding.MaxRow
                    Dim vData2 As Object
                    Dim iLoopIndx2adj As Integer
                    Dim iRet2 As Integer
                    .GetCellValue(2, CInt(lLoopIndx2), vData2)
                    .GetText(0, CInt(lLoopIndx2), vData)
                    If vData2 = asSQLDataBHBaseMin(1, lLoopIndx) Then
                        For iLoopIndx2 = 1 To lNumRowsBHRound
                            If asSQLDataBHRound(1, iLoopIndx2) = asSQLDataBHBaseMin(2, lLoopIndx) And
                                asSQLDataBHRound(3, iLoopIndx2) = "bh_bill_rounding_base_" & vData.ToString.Split(CType(" ", Char))(0) Then
                                .Row = CInt(lLoopIndx2)
                                .Col = 1
                                .SetText(1, CInt(lLoopIndx2), asSQLDataBHRound(2, iLoopIndx2))
                                Exit For
                            End If
                        Next
                        ' Only the first matching row is updated for each saved mapping.
                        Exit For
                    End If
                Next

            Next

        End With

    End Sub

    ''' <summary>
    ''' Shows a New/Open/Delete menu for the charge sequence list, positioned on cCtrl when one is
    ''' given, and runs the chosen action.
    ''' </summary>
    Private Sub ShowChgSeqPopupMenu(ByRef cCtrl As System.Windows.Forms.Control)

        Dim opmMenuList As New MITAREXPopupMenuList
        Dim iAns As Short

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        With opmMenuList
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)
            ' With an empty list only New is enabled, since Open and Delete need a selected range.
            If lstChgSeq.ListCount = 0 Then
                .Item(1).Enabled = True
                .Item(2).Enabled = False
                .Item(3).Enabled = False
            Else
                .Item(1).Enabled = True
                .Item(2).Enabled = True
                .Item(3).Enabled = True
            End If
            If cCtrl Is Nothing Then
                iAns = CShort(.PopupMenu(2, Nothing))
            Else
                iAns = CShort(.PopupMenu(2, cCtrl))
            End If
        End With

        ' Choice 1 opens an empty editor, choice 2 opens the selected range's text, and choice 3
        ' deletes. Any other return does nothing.
        Select Case iAns
            Case 1
                EditCPT4CodeRanges(Nothing)
            Case 2
                EditCPT4CodeRanges(mclstChgSeq.TextMatrix(mclstChgSeq.ListIndex, 0, Nothing))
            Case 3
                DeleteCPT4Range()
        End Select

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' The menu is destroyed after the action has run.
        opmMenuList.Destroy()
        opmMenuList = Nothing

    End Sub

    ''' <summary>
    ''' Opens the range editor. A Nothing range means a new entry, which is given the sequence
    ''' number one past the current list count.
    ''' </summary>
    Private Sub EditCPT4CodeRanges(sParm As String)
        Dim frmCs As New frmChgSeqOrder()

        With frmCs
            .CPT4Range = sParm
            .SequenceNbr = mclstChgSeq.ListCount + 1
            .Go()
            ' The list is reloaded from the database only on this status, so other outcomes leave
            ' the displayed list unchanged.
            If .Status = 3011 Then
                LoadCPT4Ranges()
            End If
        End With

        frmCs = Nothing
    End Sub

    ''' <summary>
    ''' Refills mclstChgSeq with the practice's CPT4 ranges ordered by seq_nbr, so list position
    ''' follows sequence order.
    ''' </summary>
    Private Sub LoadCPT4Ranges()
        Dim rc As Integer

        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_chg_hld_tank_seq"
            .Columns = "cpt4_code_range"
            ' Single quotes in the practice ID are doubled before it is placed in the WHERE
            ' clause.
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            .OrderBy = "order by seq_nbr"
        End With

        rc = gcMisc.Process(gcOdbc.DBTransMulti(mclstChgSeq, mcTrans, miNumCols, mlNumRows))

    End Sub

#End Region


End Class
