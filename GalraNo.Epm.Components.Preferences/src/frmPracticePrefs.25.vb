' Keeps change tracking for a practice preferences form and manages its list of charge submission
' defaults. Nearly every control handler returns early while mbLoading is set and otherwise calls
' SetTabDirty(True), so filling controls during a load never marks a tab as changed.
' LoadChrgSubDef fills lstChrgSubDef from lab_system_prefs joined to external_system, and a popup
' menu, opened from cmdMnuChrgSubDef or by right-clicking a row, dispatches to the add, edit and
' delete routines; edit and delete reload the list afterwards. Most queries reuse the shared
' mcTrans object, which each routine resets with Init before setting its table, columns and Where
' clause and passing it to gcOdbc. The DUR checkboxes cascade into five minimum-level combos, and
' those handlers reset the combos whenever the checkbox changes, so a load has to set the
' checkboxes before it sets the combos.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings

Partial Friend Class frmPracticePrefs
	Inherits NGEPMBaseForm
    ''' <summary>
    ''' Returns True for a blank or whitespace-only path, so an empty field is accepted. Any other
    ''' path must parse as a DirectoryInfo and must either exist or, when create is True, be created
    ''' after the user confirms. Every failure shows a message and returns False.
    ''' </summary>
    Private Function ValidateFolderPath(ByVal path As String, ByVal create As Boolean) As Boolean

        Dim sFolder As String = path.Trim()

        If sFolder.Length > 0 Then

            Try
                ' The DirectoryInfo is built only as a format check: illegal characters or a
                ' malformed path throw into the Catch and reject the path before any disk access.
                Dim dInfo As New DirectoryInfo(sFolder)

            Catch ex As Exception
                gcMisc.ShowMessageBox("You must enter a valid path.", MsgBoxStyle.Information, "")
                Return False
            End Try

            If Not Directory.Exists(sFolder) Then
                If create Then
                    Dim selection As Int16
                    selection = gcMisc.ShowMessageBox("The path you entered does not exist and will be created.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "")
                    ' A result of 1 is the OK button of the OkCancel box, so only OK creates the
                    ' folder and Cancel falls through to the Else branch.
                    If selection = 1 Then
                        Try
                            Directory.CreateDirectory(sFolder)
                        Catch ex As Exception
                            gcMisc.ShowMessageBox("The path could not be created.", MsgBoxStyle.Information, "")
                            Return False
                        End Try
                    Else
                        ' On Cancel, focus moves to txtWebServiceExportPath and the path is
                        ' rejected without creating anything.
                        txtWebServiceExportPath.Focus()
                        Return False
                    End If
                Else
                    gcMisc.ShowMessageBox("You must enter an existing path.", MsgBoxStyle.Information, "")
                    Return False
                End If
            End If

        End If

        Return True
    End Function
    Private Sub txtWebServiceExportPath_Change(sender As Object, e As EventArgs) Handles txtWebServiceExportPath.Change
        ' Text set by the load routine arrives here with mbLoading True and does not dirty the
        ' tab.
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    'UPGRADE_WARNING: Event cboDefaultPharmInterface.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboDefaultPharmInterface_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultPharmInterface.Change
        ' Typing into the combo is routed through the click handler, so typing and picking from
        ' the list take the same event-settings and dirty-marking path.
        cboDefaultPharmInterface_ClickEvent(cboDefaultPharmInterface, New System.EventArgs())
    End Sub

    'UPGRADE_WARNING: Event cboDefaultPharmInterface.ClickEvent may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboDefaultPharmInterface_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDefaultPharmInterface.ClickEvent
        If mbLoading Then Exit Sub

        ' The combo is reported to gcEventSettings with EventAction.USING before the tab is marked
        ' dirty.
        gcEventSettings.UseObject(cboDefaultPharmInterface, EventAction.USING, Nothing)
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    'UPGRADE_WARNING: Event cboUnmatchedRefill.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboUnmatchedRefill_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUnmatchedRefill.Change
        cboUnmatchedRefill_ClickEvent(cboUnmatchedRefill, New System.EventArgs())
    End Sub

    'UPGRADE_WARNING: Event cboUnmatchedRefill.ClickEvent may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboUnmatchedRefill_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboUnmatchedRefill.ClickEvent
        If mbLoading Then Exit Sub

        gcEventSettings.UseObject(cboUnmatchedRefill, EventAction.USING, Nothing)
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub chkUseSettleUpERA_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseSettleUpERA.CheckedChanged
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub chkPhoneticSearch_CheckStateChanges(sender As Object, e As EventArgs) Handles chkPhoneticSearch.CheckStateChanged
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub
	
	Private Sub chkRptTypeSec_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRptTypeSec.CheckStateChanged
		If mbLoading Then Exit Sub
		
		SetTabDirty(True)
	End Sub
	
	Private Sub chkRptPrefLimitPrompt_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRptPrefLimitPrompt.CheckStateChanged
		If mbLoading Then Exit Sub
		
		SetTabDirty(True)
	End Sub

    Private Sub chkSendAnnotationsWithImage_CheckStateChanged(sender As Object, e As EventArgs) Handles chkSendAnnotationsWithImage.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Opens frmNotifyUsers with this form as Caller. When a group is already shown, its id (kept
    ''' in the text box Tag) and name are passed in so the picker starts on that group. mbDirty is
    ''' set after Go returns, whatever the user chose.
    ''' </summary>
    Private Sub cmdDrillNotifyGrp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDrillNotifyGrp.Click
        Dim oFrm As frmNotifyUsers

        oFrm = New frmNotifyUsers
        With oFrm
            .Caller = Me

            'Set up the frmNotifyUsers in order to drill select from list
            If txtGroupToNotify.Text <> vbNullString Then
                .GroupID = txtGroupToNotify.Tag
                .GroupName = txtGroupToNotify.Text
            End If

            .Flag = True

            .Go()

            mbDirty = True

        End With

        mbDirty = True
    End Sub

    ''' <summary>
    ''' Fetches the lab charge workgroup id and name for the current practice. The id goes into Tag
    ''' and the name into Text, which cmdDrillNotifyGrp reads back. Single quotes in the practice id
    ''' are doubled so the SQL literal stays intact; for example A'B becomes A''B.
    ''' </summary>
    Private Sub LoadGroupToNotify()

        Dim iReply As Integer
        With mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_defaults pd,task_workgroup_mstr twm"
            .VarColumns = "pd.lab_charge_workgroup_id,twm.workgroup_name"
            .Where = "where pd.lab_charge_workgroup_id = twm.workgroup_id and pd.practice_id = '" + Replace(gcMisc.PracticeID, "'", "''") + "'"
        End With

        iReply = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

        ' Vars(1) and Vars(2) follow the order of VarColumns. Setting Text raises
        ' txtGroupToNotify_TextChanged, which dirties the tab unless mbLoading is set, so this
        ' should run during a load.
        txtGroupToNotify.Tag = mcTrans.Vars(1)
        txtGroupToNotify.Text = mcTrans.Vars(2)

    End Sub

    Private Sub txtGroupToNotify_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtGroupToNotify.TextChanged
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

	Private Sub chkDupCheck_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDupCheck.CheckStateChanged
		If mbLoading Then Exit Sub
		
		SetTabDirty(True)
	End Sub

    ''' <summary>
    ''' Clears mclstChrgSubDef, then loads one row per lab system preference of the practice, sorted
    ''' by external system name. The columns are system id, an empty placeholder, system name,
    ''' charge mode code and a readable label. EditChrgSubDef and DelChrgSubDef read columns 0 and 3
    ''' by index, so the column order must be kept. Any exception is shown in a message box and
    ''' leaves the list as it stands.
    ''' </summary>
    Private Sub LoadChrgSubDef()

        Try
            Dim i As Integer
            Dim iRet As Integer
            Dim iResult As Long
            mclstChrgSubDef.Clear()

            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "lab_system_prefs lsp,external_system es"
                .Columns = "lsp.system_id,''," +
                    "es.external_system_name,lsp.charge_mode,"
                ' The CASE turns the one-letter charge_mode codes R, O, S, M and D into labels;
                ' any other code gives NULL in ChrgSubMethod.
                .Columns = .Columns & "Case When lsp.charge_mode = 'R' then 'Submit Charge upon Final Result Receipt'" & vbTab &
                      "When lsp.charge_mode = 'O' then 'Submit Charge upon Order Creation'" & vbTab &
                      "When lsp.charge_mode = 'S' then 'Submit Charge upon Order Sent'" &
                      "When lsp.charge_mode = 'M' then 'Manual Billing' " +
                      "When lsp.charge_mode = 'D' then 'No Billing' " +
                      "END as [ChrgSubMethod]"
                .Where = " where lsp.system_id = es.external_system_id and lsp.practice_id = '" + Replace(gcMisc.PracticeID, "'", "''") + "'"
                .OrderBy = " Order By es.external_system_name"
            End With
            ' DBTransMulti writes the result rows straight into lstChrgSubDef; i and iResult are
            ' passed in but not read afterwards.
            iRet = gcMisc.Process(gcOdbc.DBTransMulti(lstChrgSubDef, mcTrans, i, iResult))

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub cmdMnuChrgSubDef_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMnuChrgSubDef.ClickEvent
        ShowChrgSubDefPopupMenu(True)
    End Sub
    ''' <summary>
    ''' Builds a three-item menu of New, Open and Delete; Open and Delete are enabled only when the
    ''' list has rows. With bDrill True the menu is anchored to cmdMnuChrgSubDef, which is how the
    ''' button opens it, and the right-click path passes False. The returned value 1 to 3 picks the
    ''' action, and any other value does nothing. The wait cursor stays on until the chosen action
    ''' has finished.
    ''' </summary>
    Private Sub ShowChrgSubDefPopupMenu(ByVal bDrill As Boolean)
        Dim lRet As Short
        Dim oMenu As PopupMenu.MITAREXPopupMenuList
        Dim lI As Short

        oMenu = New PopupMenu.MITAREXPopupMenuList

        Cursor.Current = Cursors.WaitCursor

        With oMenu
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)

            ' Menu items are addressed from 1, in the order they were added.
            If lstChrgSubDef.ListCount = 0 Then
                .Item(1).Enabled = True
                .Item(2).Enabled = False
                .Item(3).Enabled = False
            Else
                .Item(1).Enabled = True
                .Item(2).Enabled = True
                .Item(3).Enabled = True
            End If

        End With

        If bDrill Then
            lRet = oMenu.PopupMenu(2, cmdMnuChrgSubDef)
        Else
            lRet = oMenu.PopupMenu(2)
        End If

        ' Handle selected option
        Select Case lRet
            Case 1
                AddChrgSubDef()
            Case 2
                EditChrgSubDef()
            Case 3
                DelChrgSubDef()
        End Select

        Cursor.Current = Cursors.Default

        'Clean up
        oMenu.Destroy()
        oMenu = Nothing
    End Sub

    ''' <summary>
    ''' Opens frmChrgSubDef in new mode and hands it mclstChrgSubDef. Only a return code of
    ''' ngCLReturnCodeTrue marks the form and the tab dirty. Unlike edit and delete, this routine
    ''' does not reload the list.
    ''' </summary>
    Private Sub AddChrgSubDef()
        Dim frm As frmChrgSubDef
        frm = New frmChrgSubDef
        ' Set the form variables.
        With frm
            .FormMode = frmChrgSubDef.FormModes.mmModeNew
            .ListPass = mclstChrgSubDef
            .Go()
            ' Add to list if OK was pressed.
            If .Result = frmChrgSubDef.CodeListReturnCodes.ngCLReturnCodeTrue Then
                mbDirty = True
                SetTabDirty(True)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Passes the selected row's system id (column 0) and charge mode code (column 3) to the
    ''' editor. It uses ListIndex directly, so a row must already be selected. The list is reloaded
    ''' after Go whether or not anything was saved.
    ''' </summary>
    Private Sub EditChrgSubDef()
        Dim frm As frmChrgSubDef
        frm = New frmChrgSubDef
        With frm
            .FormMode = frmChrgSubDef.FormModes.mmModeEdit
            .ExtSystem = mclstChrgSubDef.TextMatrix(mclstChrgSubDef.ListIndex, 0)
            .ChrgSubMethodID = mclstChrgSubDef.TextMatrix(mclstChrgSubDef.ListIndex, 3)
            .Go()
            ' Reload the charge submission defaults.
            LoadChrgSubDef()
        End With
    End Sub
    Private Sub lstChrgSubDef_ItemDblClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstChrgSubDef.ItemDblClick
        ' Only a double-click with AreaType 5 opens the editor; every other area value is ignored.
        If AreaType <> 5 Then Exit Sub
        EditChrgSubDef()
    End Sub

    Private Sub lstChrgSubDef_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single) Handles lstChrgSubDef.MouseUp
        Dim lRow As Integer

        ' Only the right button opens the menu, and only when HitTest places the pointer on a row
        ' (0 or more), so clicks on empty space below the rows do nothing.
        If Button <> VB6.MouseButtonConstants.RightButton Then Exit Sub

        lRow = lstChrgSubDef.HitTest(CInt(X), CInt(Y))
        If lRow < 0 Then
            'No valid row selected, exit.
        Else
            ShowChrgSubDefPopupMenu(False)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the lab_system_prefs row that matches the practice and the selected row's system id
    ''' and charge mode, then reloads the list. The method itself asks for no confirmation. Val
    ''' turns the id into a number so it is written unquoted; non-numeric text gives 0. Any runtime
    ''' error goes to MMErrorMsg and then to EXIT_HERE.
    ''' </summary>
    Private Sub DelChrgSubDef()
        On Error GoTo ERROR_HANDLER
        Dim iReply As Short
        'Set up the delete DB call.
        With mcTrans
            .Init()
            .Trans = "delete"
            .Table = "lab_system_prefs"
            .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and system_id = " & Val(mclstChrgSubDef.TextMatrix(mclstChrgSubDef.ListIndex, 0)) & " and charge_mode = '" & Replace(mclstChrgSubDef.TextMatrix(mclstChrgSubDef.ListIndex, 3), "'", "''") & "'"
        End With
        iReply = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))
        ' Reload the new list.
        LoadChrgSubDef()

EXIT_HERE:
        ' Both the success path and the error path pass through here, so moTrans is released
        ' either way.
        moTrans = Nothing
        Exit Sub

ERROR_HANDLER:
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "DelChrgSubDef")
        GoTo EXIT_HERE
    End Sub

    Private Sub chkPatRespCalc_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkPatRespCalc.CheckStateChanged
        If mbLoading Then Exit Sub
		
        SetTabDirty(True)
	End Sub

    Private Sub chkApplyTaxByLine_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkApplyTaxByLine.CheckStateChanged
        ' Only the dirty flag depends on mbLoading. The enable step runs during loads too, so the
        ' dependent checkbox matches the loaded state. chkSumTaxByLine stays visible in both
        ' branches, and only its Enabled state follows the parent.
        If mbLoading = False Then SetTabDirty(True)

        If chkApplyTaxByLine.CheckState = CheckState.Checked Then
            chkSumTaxByLine.Enabled = True
            chkSumTaxByLine.Visible = True
        Else
            chkSumTaxByLine.Enabled = False
            chkSumTaxByLine.Visible = True
        End If
    End Sub

    Private Sub chkSumTaxByLine_CheckedStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkSumTaxByLine.CheckStateChanged
        If mbLoading Then Exit Sub
		
		SetTabDirty(True)
	End Sub
	
	Private Sub chkRxStatus_CheckedStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRxStatus.CheckStateChanged
		If mbLoading Then Exit Sub
		
		SetTabDirty(True)
	End Sub
    Private Sub chkRollUpTax_CheckedStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRollUpTax.CheckStateChanged
        If mbLoading = False Then
            SetTabDirty(True)
        End If
        ' Unchecking disables the caption box and returns the label to ControlText and a regular
        ' 8-point font. Checking re-enables the box and runs ValidateTaxCaption.
        If chkRollUpTax.CheckState = CheckState.Unchecked Then
            txtRollCaption.Enabled = False
            txtRollCaption.BackColor = Color.FromName(gcMisc.mmDisabledBackground)

            lblRollUpCaption.ForeColor = System.Drawing.SystemColors.ControlText
            lblRollUpCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else
            txtRollCaption.Enabled = True
            txtRollCaption.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
            ValidateTaxCaption()
        End If

    End Sub

    ''' <summary>
    ''' Pairs txtRollCaption with lblRollUpCaption at index 1 of two arrays and leaves index 0 as
    ''' Nothing, then passes them to gcMisc.ValidateForm with False. The Boolean result is stored
    ''' but not used afterwards.
    ''' </summary>
    Private Sub ValidateTaxCaption()
        Dim blnValid As Boolean
        Dim x As Image = New Bitmap(1, 1)
        Dim oreq(1) As Object
        Dim olab(1) As Object

        ReDim oreq(1)
        ReDim olab(1)

        oreq(1) = txtRollCaption
        olab(1) = DirectCast(lblRollUpCaption, Object)

        blnValid = gcMisc.ValidateForm(oreq, olab, False)

        x.Dispose()
        x = Nothing

        ' Free resources
        Array.Clear(oreq, 0, oreq.Length)
        Array.Clear(olab, 0, olab.Length)

    End Sub

    Private Sub txtRollCaption_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtRollCaption.TextChanged
        If mbLoading Then Exit Sub
		SetTabDirty(True)
	End Sub

    Private Sub cboTaxRateLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTaxRateLib.Change
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub

    Private Sub cboTxExLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboTxExLib.Change
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Normalizes the field on leave to two decimals plus a percent sign: empty becomes 0.00%, 5
    ''' becomes 5.00% and 12.5% becomes 12.50%. Text containing $ sets invalidMinStmtPercentAmount.
    ''' Decimal.TryParse with default styles rejects the currency symbol, so $5 stays $5 without a
    ''' percent sign. This handler only ever sets the flag to True and never clears it.
    ''' </summary>
    Private Sub txtStmtCountPercent_Leave(sender As Object, e As EventArgs) Handles txtStmtCountPercent.Leave
        Dim txtPercentAmt As Integer
        If txtStmtCountPercent.Text = "" Then
            txtStmtCountPercent.Text = "0.00%"
        Else
            If txtStmtCountPercent.Text.Contains("$") Then
                'This is a money amount, not a percent, DO NOT apply a Percent sign.
                invalidMinStmtPercentAmount = True
            End If
            ' The percent sign is stripped first so that a value already formatted, such as 5.00%,
            ' parses again.
            txtStmtCountPercent.Text = txtStmtCountPercent.Text.Replace("%", "")
            If Decimal.TryParse(txtStmtCountPercent.Text, txtPercentAmt) Then
                txtStmtCountPercent.Text = String.Format("{0:0.00}", CDbl(txtStmtCountPercent.Text)) + "%"
            Else
                invalidMinStmtPercentAmount = True
            End If
        End If
    End Sub

    Private Sub chkSuffPrefixes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSuffPrefixes.CheckStateChanged
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Cleans up the text assignment of a multi-line txt field.
    ''' </summary>
    ''' <param name="tempString"></param>
    Private Function cleanTxtAssignment(tempString As String) As String
        ' Works through CrLf-separated lines, counting each as one display line plus extra lines
        ' for wrap: a line longer than 118 characters counts as Ceiling(length / 118). When the
        ' count reaches nMaxLines the text is cut. A final segment with no CrLf after it is not
        ' counted. After the line check, the result is capped by characters.
        Dim tempFullText As String = tempString
        Dim tempReturnString As String = String.Empty
        Dim tempLine As String = String.Empty
        Dim tempLineCount As Integer = 0
        Const nMaxLength As Integer = 118
        Dim nMaxChars As Integer = 826
        Const nMaxLines As Integer = 7 ' Limited to 6 lines because the 7th line displays a partial line
        ' The idea is to remove any characters after the first 826 chars or after the sixth carriage-return\linefeed, whichever comes first.

        ' But first, account for newlines and adjust.
        Dim pos As Integer = InStr(tempString, ControlChars.CrLf, CompareMethod.Text)
        ' baseLength tracks the 1-based position in the full text of the CR that ends the line
        ' just counted. It grows by each new InStr result on the shortened remainder.
        Dim baseLength As Integer = pos

        ' The flag is reset on every call, so SurpassedMaximumText describes only the most recent
        ' call.
        _SurpassedMaximumText = False

        If pos > 0 Then
            Do While pos > 0
                tempLineCount += 1
                ' Substring(0, pos) includes the line's CR. The remainder then starts with the LF,
                ' and TrimStart removes it from the next line.
                tempLine = tempString.Substring(0, pos).TrimStart
                tempString = tempString.Substring(pos, tempString.Length - pos)

                If tempLine.Length > nMaxLength Then
                    ' count all the lines extra because of the lack of word wrap.
                    tempLineCount += (Math.Ceiling(tempLine.Length / nMaxLength)) - 1
                End If

                pos = InStr(tempString, ControlChars.CrLf, CompareMethod.Text)

                If tempLineCount >= nMaxLines Then
                    ' baseLength has not yet been advanced by the new pos, so the cut ends just
                    ' before the CR of the line that reached the limit.
                    tempString = tempFullText.Substring(0, baseLength - 1)
                    _SurpassedMaximumText = True
                    Exit Do
                Else
                    baseLength += pos
                End If
            Loop

            If tempLineCount < nMaxLines Then
                tempString = tempFullText
            End If

            ' The character cap applies to the line-limited text, and an overlong result keeps its
            ' first 825 characters (nMaxChars - 1).
            If tempString.Length > nMaxChars Then
                tempReturnString = tempString.Substring(0, nMaxChars - 1)
                _SurpassedMaximumText = True
            Else
                tempReturnString = tempString
            End If
        Else
            If tempString.Length > nMaxChars Then
                tempReturnString = tempString.Substring(0, nMaxChars - 1)
                _SurpassedMaximumText = True
            Else
                tempReturnString = tempString
            End If
        End If

        Return tempReturnString

    End Function

    ''' <summary>
    ''' The auto-property's backing field is _SurpassedMaximumText, which cleanTxtAssignment writes,
    ''' so callers read the outcome of the last call here.
    ''' </summary>
    Public Property SurpassedMaximumText As Boolean

    Private Sub chkAllowExecution_CheckStateChanged(sender As Object, e As EventArgs) Handles chkAllowExecution.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub


    Private Sub chkEligSecTer_CheckStateChanged(sender As Object, e As EventArgs) Handles chkEligSecTer.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub
    'UPGRADE_WARNING: Event NDC.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboNDC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNDC.Change
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub
    'UPGRADE_WARNING: Event cboBHBilling.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboBHBilling_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboBHBilling.Change
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub
    'UPGRADE_WARNING: Event cboNonCoordinated.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboNonCoordinated_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNonCoordinated.Change
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub

    Private Sub chkEHRProvLocInd_CheckedChanged(sender As Object, e As EventArgs) Handles chkEHRProvLocInd.CheckedChanged
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub

    Private Sub chkEncounterReferring_CheckStateChanged(sender As Object, e As EventArgs) Handles chkEncounterReferring.CheckStateChanged
        If mbLoading Then Exit Sub
        SetTabDirty(True)
    End Sub

    'UPGRADE_WARNING: Event cboConcurAuditLib.Change may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub cboConcurAuditLib_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboConcurAuditLib.Change
        If mbLoading Then Exit Sub

        SetTabDirty(True)
    End Sub

    ''' <summary>
    ''' Reads the two hide flags from sys_info through its own transaction object rather than
    ''' mcTrans. It acts only when exactly one row comes back. The controls are only ever hidden
    ''' here, never shown again.
    ''' </summary>
    Private Sub HideOptions()

        Dim sRet(,) As String
        Dim iReply As Short
        Dim iUpper As Integer
        Dim oHideTrans As New MITAREXTransType

        ' Find out if we want to hide any of the advanced options
        ' The settings are stored in the sys_info table
        With oHideTrans
            .Init()
            .Trans = "select"
            .Table = "sys_info"
            .Columns = "hide_discount_ind,hide_benefit_info_ind"
        End With

        iReply = gcMisc.Process(gcOdbc.DBLoadArray(oHideTrans, sRet, Nothing, iUpper, Nothing))

        If iUpper = 1 Then
            ' sRet is indexed as (column, row) from 1, so (1, 1) is hide_discount_ind and (2, 1)
            ' is hide_benefit_info_ind. Trim allows for padded values. The discount checkbox stays
            ' visible when the practice preference OverrideHideDiscount is set.
            If Trim(sRet(1, 1)) = "Y" And Not gcOdbc.GetPracticePref(PreferenceKeyID.OverrideHideDiscount, False) Then
                chkAllowDiscounts.Visible = False
            End If

            If Trim(sRet(2, 1)) = "Y" Then
                chkPatRespCalc.Visible = False
                grpAdvancePatientResp.Visible = False
                helpPatResponsibilityNote.Visible = False
            End If
        End If

    End Sub

    Private Sub cboPracticeSuppressDUR_CheckedChanged(sender As Object, e As EventArgs) Handles cboPracticeSuppressDUR.CheckedChanged
        ' The user-level box is enabled only while the practice box is checked, and it is
        ' unchecked on every change. If it was checked, this raises
        ' cboUsersSuppressDUR_CheckedChanged, which disables and resets the minimum-level combos.
        cboUsersSuppressDUR.Enabled = cboPracticeSuppressDUR.CheckState = CheckState.Checked
        cboUsersSuppressDUR.Checked = False
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub cboUsersSuppressDUR_CheckedChanged(sender As Object, e As EventArgs) Handles cboUsersSuppressDUR.CheckedChanged
        ' The five minimum-level combos follow the user-level checkbox. Each one is reset to
        ' ListIndex 0 whenever the box changes, even during loads, so combo values set before the
        ' checkbox are lost.
        cboMinDrugDUR.Enabled = cboUsersSuppressDUR.CheckState = CheckState.Checked
        cboMinDrugAllergy.Enabled = cboUsersSuppressDUR.CheckState = CheckState.Checked
        cboMinDrugProblem.Enabled = cboUsersSuppressDUR.CheckState = CheckState.Checked
        cboMinGerPrecaution.Enabled = cboUsersSuppressDUR.CheckState = CheckState.Checked
        cboMinPedPrecaution.Enabled = cboUsersSuppressDUR.CheckState = CheckState.Checked

        cboMinDrugDUR.ListIndex = 0
        cboMinDrugAllergy.ListIndex = 0
        cboMinDrugProblem.ListIndex = 0
        cboMinGerPrecaution.ListIndex = 0
        cboMinPedPrecaution.ListIndex = 0

        If cboUsersSuppressDUR.CheckState = CheckState.Checked Then
            cboMinDrugDUR.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
            cboMinDrugAllergy.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
            cboMinDrugProblem.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
            cboMinGerPrecaution.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
            cboMinPedPrecaution.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
        Else
            cboMinDrugDUR.BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            cboMinDrugAllergy.BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            cboMinDrugProblem.BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            cboMinGerPrecaution.BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            cboMinPedPrecaution.BackColor = Color.FromName(gcMisc.mmDisabledBackground)
        End If

        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub cboPracticeSuppressDUR_CheckStateChanged(sender As Object, e As EventArgs) Handles cboPracticeSuppressDUR.CheckStateChanged
        If mbLoading = False Then
            ' One click raises both CheckedChanged and CheckStateChanged. This handler sets the
            ' medications tab entry and mbDirty directly, alongside the SetTabDirty call in the
            ' CheckedChanged handler.
            mabTabDirty(mmTabMedications) = True
            mbDirty = True
        End If
    End Sub

    Private Sub cboUsersSuppressDUR_CheckStateChanged(sender As Object, e As EventArgs) Handles cboUsersSuppressDUR.CheckStateChanged
        If mbLoading = False Then
            mabTabDirty(mmTabMedications) = True
            mbDirty = True
        End If
    End Sub

    Private Sub cboMinDrugDUR_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboMinDrugDUR.ClickEvent
        If mbLoading Then Exit Sub

        ' Like the other minimum-level combos, a click outside a load is reported to
        ' gcEventSettings before the tab is marked dirty.
        gcEventSettings.UseObject(cboMinDrugDUR, EventAction.USING, Nothing)
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub cboMinDrugAllergy_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboMinDrugAllergy.ClickEvent
        If mbLoading Then Exit Sub

        gcEventSettings.UseObject(cboMinDrugAllergy, EventAction.USING, Nothing)
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub

    Private Sub cboMinDrugProblem_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboMinDrugProblem.ClickEvent
        If mbLoading Then Exit Sub

        gcEventSettings.UseObject(cboMinDrugProblem, EventAction.USING, Nothing)
        If mbLoading = False Then
            SetTabDirty(True)
        End If
    End Sub
End Class
