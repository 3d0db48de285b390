' Handles the events of the user preferences form and records pending edits. Most handlers only
' set the form-level mbDirty flag, and some also set mbToolbarPrefs, mbAdvisorDirty or an entry of
' mabTabDirty. Switching tabs loads the printing, ICS and AutoFlow tabs on demand, and skips the
' load when mabTabLoaded already marks that tab as loaded. The work list manager column grid shows
' 13 display flags as check pictures in column 2: LoadWLMgrColumnDisplay fills it from
' user_wl_mgr_display_prefs, and clicks or the right-click menu toggle it. Other handlers check
' the barcode license, warn about over-long merchant fields, and run the signature font and color
' dialogs.
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Busniess_Model

Partial Friend Class frmUserPrefs
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' ngAssignedToUsers is 1 and ngAssignedToGroups is 2. Each mm name is an alias with the same
    ''' value, so either spelling compares equal.
    ''' </summary>
    Private Enum TaskAssignedToConstants
        ngAssignedToUsers = 1
        ngAssignedToGroups
        ' The names the task tab's load and save use.
        mmTaskAssignedToUser = ngAssignedToUsers
        mmTaskAssignedToGroup = ngAssignedToGroups
    End Enum

    ''' <summary>
    ''' Members are numbered in sequence from 1, so ngICSRTFText is 13.
    ''' </summary>
    Private Enum ICSAnnotationItems
        ngICSSelectionTool = 1
        ngICSFilledRectangle
        ngICSHollowSquare
        ngICSHighlight
        ngICSLine
        ngICSText
        ngICSDrawing
        ngICSArrow
        ngICSHollowOval
        ngICSFilledOval
        ngICSRuler
        ngICSAngle
        ngICSRTFText
    End Enum

    ''' <summary>
    ''' These two are declared WithEvents so that the Handles clauses on cboDiagCategory and
    ''' chkDiagCategory below can attach to them.
    ''' </summary>
    Public WithEvents cboDiagCategory As MITAREXComboEx
    Public WithEvents chkDiagCategory As System.Windows.Forms.CheckBox

#Region " Advisor Methods "

    ''' <summary>
    ''' Reacts only to a click with column 1, area type 5 and button value 1. It flips the clicked
    ''' right-hand item, then unchecks the first left-hand item whose text matches. The left item is
    ''' unchecked whatever the right item's new state is. For example, clicking right row 3 with
    ''' text "X" when left row 2 also reads "X" unchecks left row 2, and the loop stops there.
    ''' </summary>
    Private Sub lstTableRight_ItemClick(ByVal Index As Integer, ByVal ColNum As Short, ByVal AreaType As Short, ByVal Button As Short, ByVal Shift As Short) Handles lstTableRight.ItemClick

        Dim x As Short
        Dim y As Short
        Dim z As Integer

        If ColNum = 1 And AreaType = 5 And Button = 1 Then
            z = 0
            y = Index
            mclstTableRight.Checked(Index) = Not mclstTableRight.Checked(Index)
            ' Scans the left list from index 0 to ListCount - 1. If no text matches, nothing on
            ' the left changes.
            Do While z < mclstTableLeft.ListCount
                x = z
                If mclstTableRight.TextMatrix(CInt(y)) = mclstTableLeft.TextMatrix(CInt(x)) Then
                    mclstTableLeft.Checked(z) = 0
                    Exit Do
                End If
                z = z + 1
            Loop
            ' Advisor edits use their own flag rather than mbDirty.
            mbAdvisorDirty = True
        End If
    End Sub

#End Region
#Region " Product Specific Code "

    Private Sub optByVDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optByVDate.CheckedChanged

        ' CheckedChanged fires both for the option being cleared and for the one being set.
        ' Testing Checked means only the newly selected option acts, although either way the
        ' outcome is the same flag.
        If eventSender.Checked Then
            mbDirty = True
        End If
    End Sub

    Private Sub optByVID_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optByVID.CheckedChanged

        If eventSender.Checked Then
            mbDirty = True
        End If
    End Sub

    Private Sub optDefaultMail_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDefaultMail.CheckedChanged

        If eventSender.Checked Then
            Dim Index As Short = optDefaultMail.GetIndex(eventSender)
            mbDirty = True
        End If
    End Sub

    Private Sub optTasksSortOrder_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optTasksSortOrder.CheckedChanged

        If eventSender.Checked Then
            Dim Index As Short = optTasksSortOrder.GetIndex(eventSender)
            mbDirty = True
        End If
    End Sub

    Private Sub spnFontSize_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    spnFontSize.Leave
        ' If the user clears the spin box text, it is refilled from CtlText so that the field is
        ' not left blank when focus moves away.
        With spnFontSize
            If .Text.Length = 0 Then
                .Text = spnFontSize.CtlText
            End If
        End With
    End Sub

    Private Sub spnFontSize_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnFontSize.ValueChanged

        mbDirty = True
    End Sub
    Private Sub spnLimit_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnLimit.Change

        Dim Index As Short = spnLimit.GetIndex(eventSender)

        mbDirty = True
    End Sub

    ''' <summary>
    ''' AutoFlow changes mark both the AutoFlow tab's own dirty entry and the form-wide flag.
    ''' </summary>
    Private Sub sprAutoFlow_ComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs) Handles sprAutoFlow.ComboSelChange
        Dim Index As Short = sprAutoFlow.GetIndex(eventSender)
        mabTabDirty(mmTabAutoFlow) = True
        mbDirty = True
    End Sub

    Private Sub tabPreferences_Switch(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXTabControl.TabSwitchEventArgs) Handles tabPreferences.Switch

        ' A tab is loaded at most once while mabTabLoaded exists and its entry for that tab is
        ' True. Tabs not named in the Select below need no work on switch.
        If Not mabTabLoaded Is Nothing AndAlso mabTabLoaded(eventArgs.newTab) Then
            Exit Sub
        End If

        Select Case eventArgs.newTab
            Case mmTabPrinting

                ' Builds the printing tree for the practice with the "U" mode and then refreshes
                ' it. The build has to run before the refresh.
                BuildPrintingTree(gcMisc.PracticeID, "U", mclstPrinting)
                RefreshPrintingTree(Me, "U")
            Case mmTabICS

                SQL(mmLoadICS)
            Case mmTabAutoFlow

                MMLoadAutoFlowInfo()
        End Select

    End Sub

    Private Sub txtColor_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtColor.Change

        mbDirty = True
    End Sub

    Private Sub TxtFont_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFont.Change

        mbDirty = True
    End Sub

    Private Sub txtUserPrefName_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserPrefName.Change

        mbDirty = True
    End Sub

    Private Sub txtWatermarkText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWatermarkText.TextChanged

        mbDirty = True
    End Sub

#End Region
#Region "DesignerAddedCode"
    Private Sub txtUserETMerchantID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserETMerchantID.TextChanged

        mbDirty = True
    End Sub

    Private Sub txtUserETRegKeyID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserETRegKeyID.TextChanged

        mbDirty = True
    End Sub

#End Region
#Region " Work List Manager Column Display "
    Private Sub LoadWLMgrColumnDisplay()

        Dim lErrNum As Short
        Dim lRecCnt As Integer
        Dim vData As String(,)
        Dim i As Short
        Dim lSelectWLMgrColumnDisplay As Short
        Dim z As New MITAREXTransType

        On Error GoTo L1

        With z
            .Trans = "select"
            .Columns = "acct_bal_display_ind, appt_date_display_ind, cob1_bal_display_ind, cob2_bal_display_ind, cob3_bal_display_ind, enc_ins_bal_display_ind, enc_pat_pay_display_ind, enc_bal_display_ind, financial_class_display_ind, location_display_ind, primary_payer_display_ind, referring_display_ind, rendering_display_ind "
            .Table = "user_wl_mgr_display_prefs"
            ' In default-preference mode the row is read for mmDefaultUserPrefID rather than the
            ' signed-in user. Single quotes in msKeyID are doubled so that a name such as O'Neil
            ' stays inside the SQL string literal.
            .Where = "where user_id = " & IIf(mbDefaultUserPrefMode, mmDefaultUserPrefID, gcMisc.User) & " and user_pref_id = '" & Replace(msKeyID, "'", "''") & "'"
        End With

        ' lRecCnt reports how many rows came back. vData is indexed by column, then by record.
        lErrNum = gcMisc.Process(gcOdbc.DBLoadArray(z, vData, lSelectWLMgrColumnDisplay, lRecCnt))

        ' need to set the values in the spreadsheet
        If lRecCnt > 0 Then
            With sprWLMgrColumnDisplay
                ' Rows 1 to 13 follow the 13 columns of the select list in order. For example, if
                ' rendering_display_ind (the 13th) is "Y", row 13 of column 2 gets the check
                ' picture.
                For i = 1 To 13
                    ' Any value other than "Y" after trimming, including blank, leaves that cell
                    ' unchanged rather than clearing it.
                    If Trim(vData(i, 1)) = "Y" Then
                        .Col = 2
                        .Row = i
                        ' Makes the cell a picture cell, centered and unscaled, so that the check
                        ' image can be shown in it.
                        .CellType = 9
                        .TypePictCenter = True
                        .TypePictMaintainScale = 0
                        .TypePictStretch = 0
                        .TypePictPicture = imgCheck.Image
                    End If
                Next i
                .Row = -1
                .Col = -1
            End With
        End If
' Both the normal path and the error path end here, so z is released whichever way the method
' exits.
L0:
        z = Nothing
        Exit Sub
L1:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadWLMgrColumnDisplay")
        GoTo L0
    End Sub
    ''' <summary>
    ''' A cell counts as checked when its picture is set. Select all gives each of the 13 rows in
    ''' column 2 the check image, and deselect all clears them.
    ''' </summary>
    Private Sub SelectAlWLMgrColumnDisplay(ByRef bSelectAll As Boolean)
        Dim i As Short

        On Error GoTo L1

        With sprWLMgrColumnDisplay
            If bSelectAll Then

                For i = 1 To 13

                    .Col = 2
                    .Row = i
                    .TypePictPicture = imgCheck.Image
                Next i
            Else

                For i = 1 To 13
                    .Col = 2
                    .Row = i
                    .TypePictPicture = Nothing
                Next i
            End If
        End With
        ' Reached only when no error occurred. An error jumps to L1, reports it, and leaves
        ' mbDirty unchanged.
        mbDirty = True
        Exit Sub

L1:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "SelectAlWLMgrColumnDisplay")

    End Sub
    Private Sub sprWLMgrColumnDisplay_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprWLMgrColumnDisplay.ClickEvent
        With eventArgs
            ' Row 0 is the header, and clicks below the last row are ignored.
            If .Row = 0 Then Exit Sub
            If .Row > sprWLMgrColumnDisplay.MaxRows Then Exit Sub

            Select Case .Col
                Case 2
                    With sprWLMgrColumnDisplay

                        ' Clicks change nothing when OperationMode is 1.
                        If .OperationMode <> 1 Then
                            'we need to set the active cell to the clicked cell
                            .Col = eventArgs.Col
                            .Row = eventArgs.Row

                            ' The toggle uses the same rule as the load: a picture means checked,
                            ' Nothing means unchecked.
                            If .TypePictPicture Is Nothing Then
                                .TypePictPicture = imgCheck.Image
                            Else
                                .TypePictPicture = Nothing
                            End If
                            mbDirty = True
                        End If

                    End With
            End Select
        End With
    End Sub
    Private Sub sprWLMgrColumnDisplay_RightClick(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadMouseClickArgs) Handles sprWLMgrColumnDisplay.RightClick
        WLMgrColumnDisplayMenu()
    End Sub
    Private Sub WLMgrColumnDisplayMenu()
        Dim lReturnVal As Short
        Dim poPopup As New MITAREXPopupMenuList

        With poPopup
            .AddItem("&Select All")
            .AddItem("D&eselect All")
            .Refresh()
            ' PopupMenu returns the 1-based position of the chosen item. Any other value leaves
            ' the grid unchanged.
            lReturnVal = .PopupMenu()
        End With

        Select Case lReturnVal
            Case 1 'Select All
                SelectAlWLMgrColumnDisplay(True)
            Case 2 'Deselect All
                SelectAlWLMgrColumnDisplay(False)
        End Select

        ' The menu is destroyed on every path, including when nothing was chosen.
        poPopup.Destroy()
        poPopup = Nothing
    End Sub
#End Region

#Region "ICS Barcode Engine License"
    Private Sub chkSinglePatientBC_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSinglePatientBC.CheckStateChanged

        Dim bBarcodeLicensed As Boolean = False

        ' The license is checked only while chkBarcode is checked. If it is not, bBarcodeLicensed
        ' stays False, but the block below does nothing because it tests chkBarcode again.
        If chkBarcode.CheckState = CheckState.Checked Then
            ' First the user must hold a barcode license ID. Only then is the count of active
            ' workstations checked.
            If Not gcLicense.ValidateID(License.Product.ngICSBarcodeEngine, License.Limit.BarcodeEngineStations, gcMisc.User) Then
                gcMisc.ShowMessageBox("You are not licensed for ICS Barcode Engine.  Your user account needs to have a ICS Barcode License setup in System Admin!", MsgBoxStyle.Exclamation)
            Else

                If Not gcLicense.ValidateActiveWorkstations(License.Product.ngEPMAdvisor, License.Limit.AdvisorStations, License.Limit.BarcodeEngineStations) Then
                    gcMisc.ShowMessageBox("There are too many concurrent users using the ICS Barcode Engine!", MsgBoxStyle.Exclamation)
                Else
                    bBarcodeLicensed = True
                End If
            End If
        End If

        ' if there is a conflict or the user has not been given access to ICS Barcode Engine license, then we need to disable the ICS Barcode engine
        If Not bBarcodeLicensed Then
            ' On failure the master box and both sub-options are cleared. Clearing
            ' chkSinglePatientBC and chkPadMRNBarcode raises their CheckStateChanged handlers
            ' again. Because chkBarcode is already unchecked by then, those calls skip the license
            ' checks and only set mbDirty.
            If chkBarcode.CheckState = CheckState.Checked Then
                chkBarcode.CheckState = CheckState.Unchecked
                chkSinglePatientBC.CheckState = CheckState.Unchecked
                chkPadMRNBarcode.CheckState = CheckState.Unchecked
            End If
        End If
        ' we have changes to save
        mbDirty = True


    End Sub

    ''' <summary>
    ''' Runs the same license test as chkSinglePatientBC_CheckStateChanged. For example, with the
    ''' barcode enabled but no license, the user gets one message, and chkBarcode,
    ''' chkSinglePatientBC and chkPadMRNBarcode all end up unchecked.
    ''' </summary>
    Private Sub chkPadMRNBarcode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPadMRNBarcode.CheckStateChanged

        Dim bBarcodeLicensed As Boolean = False

        If chkBarcode.CheckState = CheckState.Checked Then
            If Not gcLicense.ValidateID(License.Product.ngICSBarcodeEngine, License.Limit.BarcodeEngineStations, gcMisc.User) Then
                gcMisc.ShowMessageBox("You are not licensed for ICS Barcode Engine.  Your user account needs to have a ICS Barcode License setup in System Admin!", MsgBoxStyle.Exclamation)
            Else

                If Not gcLicense.ValidateActiveWorkstations(License.Product.ngEPMAdvisor, License.Limit.AdvisorStations, License.Limit.BarcodeEngineStations) Then
                    gcMisc.ShowMessageBox("There are too many concurrent users using the ICS Barcode Engine!", MsgBoxStyle.Exclamation)
                Else
                    bBarcodeLicensed = True
                End If
            End If
        End If

        ' if there is a conflict or the user has not been given access to ICS Barcode Engine license, then we need to disable the ICS Barcode engine
        If Not bBarcodeLicensed Then
            If chkBarcode.CheckState = CheckState.Checked Then
                chkBarcode.CheckState = CheckState.Unchecked
                chkSinglePatientBC.CheckState = CheckState.Unchecked
                chkPadMRNBarcode.CheckState = CheckState.Unchecked
            End If
        End If
        ' we have changes to save
        mbDirty = True

    End Sub

#End Region

    Private Sub _sprAutoFlow_0_ComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs) Handles _sprAutoFlow_0.ComboSelChange
        Dim Index As Short = sprAutoFlow.GetIndex(eventSender)
        mabTabDirty(mmTabAutoFlow) = True
        mbDirty = True
    End Sub

    Private Sub _sprAutoFlow_1_ComboSelChange(ByVal eventSender As System.Object, ByVal eventArgs As MITAREXSpread.SpreadComboSelChangeArgs) Handles _sprAutoFlow_1.ComboSelChange
        Dim Index As Short = sprAutoFlow.GetIndex(eventSender)
        mabTabDirty(mmTabAutoFlow) = True
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Toolbar choices also set mbToolbarPrefs, so toolbar preferences can be told apart from other
    ''' edits.
    ''' </summary>
    Private Sub cboToolbar_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboToolbar.Change
        mbDirty = True
        mbToolbarPrefs = True
    End Sub

    Private Sub cboToolbar_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboToolbar.ClickEvent
        ' A click, a close-up and leaving the control all report the ngGotFocus action to
        ' gcEventSettings.
        gcEventSettings.UseObject(cboToolbar, EventAction.ngGotFocus)
    End Sub

    Private Sub cboToolbar_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboToolbar.CloseUp
        Call cboToolbar_ClickEvent(cboToolbar, New System.EventArgs())
    End Sub
    Private Sub cboToolbar_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboToolbar.KeyDownEvent
        'handle arrow down key for closeup
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            gcEventSettings.UseObject(cboToolbar, EventAction.ngCloseUp)
        End If
    End Sub

    Private Sub cboToolbar_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboToolbar.Leave
        Call cboToolbar_ClickEvent(cboToolbar, New System.EventArgs())
    End Sub

    Private Sub cboCursorStart_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCursorStart.Change
        mbDirty = True
        mbToolbarPrefs = True
    End Sub

    Private Sub cboCursorStart_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCursorStart.ClickEvent
        gcEventSettings.UseObject(cboCursorStart, EventAction.ngGotFocus)
    End Sub

    Private Sub cboCursorStart_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCursorStart.CloseUp
        ' cboCursorStart_ClickEvent ignores its sender, so the object passed here does not change
        ' what it reports.
        Call cboCursorStart_ClickEvent(cboToolbar, New System.EventArgs())
    End Sub
    Private Sub cboCursorStart_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboCursorStart.KeyDownEvent
        'handle arrow down key for closeup
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Down Then

            gcEventSettings.UseObject(cboCursorStart, EventAction.ngCloseUp)
        End If
    End Sub

    Private Sub cboCursorStart_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCursorStart.Leave
        Call cboCursorStart_ClickEvent(cboCursorStart, New System.EventArgs())
    End Sub
    Private Sub chkCacheDocTypes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCacheDocTypes.CheckStateChanged
        mbDirty = True
    End Sub


    Private Sub chkDisableAutoSecure_Click(sender As System.Object, e As System.EventArgs) Handles chkDisableAutoSecure.Click
        mbDirty = True
    End Sub
    Private Sub _vseUserPrefs_0_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles _vseUserPrefs_0.Paint

    End Sub

    Private Sub chkDisableAnnotationSave_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles chkDisableAnnotationSave.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDisplayICSImages_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDisplayICSImages.CheckedChanged
        mbDirty = True
    End Sub

    Private Sub chkRefresh_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkRefresh.CheckedChanged
        mbDirty = True
    End Sub

    Private Sub chkSmallToolbar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSmallToolbar.CheckedChanged
        mbDirty = True
    End Sub

    Private Sub txtUserETMerchantID_Leave(sender As System.Object, e As System.EventArgs) Handles txtUserETMerchantID.Leave
        ' The text is neither trimmed nor rejected. The user is warned and focus returns to the
        ' box, and this repeats each time focus leaves while the text is over 8 characters.
        If Len(txtUserETMerchantID.Text) > 8 Then
            gcMisc.ShowMessageBox("The Merchant ID entered exceeds the eight character limit.  Please check the Merchant ID", MsgBoxStyle.Exclamation)
            txtUserETMerchantID.Focus()
        End If
    End Sub

    Private Sub txtUserETRegKeyID_Leave(sender As System.Object, e As System.EventArgs) Handles txtUserETRegKeyID.Leave
        ' The same warn-and-refocus rule as the Merchant ID, with a limit of 16 characters.
        If Len(txtUserETRegKeyID.Text) > 16 Then
            gcMisc.ShowMessageBox("The RegKey ID entered exceeds the sixteen character limit.  Please check the RegKey ID", MsgBoxStyle.Exclamation)
            txtUserETRegKeyID.Focus()
        End If
    End Sub

    Private Sub txtSinatureFont_Change(sender As System.Object, e As System.EventArgs) Handles txtSingatureFont.Change
        mbDirty = True
    End Sub

    Private Sub txtSignatureColor_Change(sender As System.Object, e As System.EventArgs) Handles txtSignatureColor.Change
        mbDirty = True
    End Sub

    Private Sub spnSignatureSize_ValueChanged(ByVal sender As System.Object,
                                              ByVal e As System.EventArgs) Handles spnSignatureSize.ValueChanged
        mbDirty = True
    End Sub

    Private Sub txtUserETSwipeMID_Leave(sender As System.Object, e As System.EventArgs) Handles txtUserETSwipeMID.Leave
        ' The Swipe Merchant ID, No Swipe Merchant ID, Terminal ID and Store ID boxes each use a
        ' 50-character limit and the same warn-and-refocus rule.
        If Len(txtUserETSwipeMID.Text) > 50 Then
            gcMisc.ShowMessageBox("The Swipe Merchant ID entered exceeds the fifty character limit.  Please check the Swipe Merchant ID", MsgBoxStyle.Exclamation)
            txtUserETSwipeMID.Focus()
        End If
    End Sub
    Private Sub txtUserETSwipeMID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserETSwipeMID.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtUserETNoSwipeMID_Leave(sender As System.Object, e As System.EventArgs) Handles txtUserETNoSwipeMID.Leave
        If Len(txtUserETNoSwipeMID.Text) > 50 Then
            gcMisc.ShowMessageBox("The No Swipe Merchant ID entered exceeds the fifty character limit.  Please check the Swipe Merchant ID", MsgBoxStyle.Exclamation)
            txtUserETNoSwipeMID.Focus()
        End If
    End Sub
    Private Sub txtUserETNoSwipeMID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserETNoSwipeMID.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtUserETTerminalID_Leave(sender As System.Object, e As System.EventArgs) Handles txtUserETTerminalID.Leave
        If Len(txtUserETTerminalID.Text) > 50 Then
            gcMisc.ShowMessageBox("The Terminal ID entered exceeds the fifty character limit.  Please check the Terminal ID", MsgBoxStyle.Exclamation)
            txtUserETTerminalID.Focus()
        End If
    End Sub
    Private Sub txtUserETTerminalID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserETTerminalID.TextChanged
        mbDirty = True
    End Sub
    Private Sub txtUserETStoreID_Leave(sender As System.Object, e As System.EventArgs) Handles txtUserETStoreID.Leave
        If Len(txtUserETStoreID.Text) > 50 Then
            gcMisc.ShowMessageBox("The Store ID entered exceeds the fifty character limit.  Please check the Store ID", MsgBoxStyle.Exclamation)
            txtUserETStoreID.Focus()
        End If
    End Sub
    Private Sub txtUserETStoreID_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserETStoreID.TextChanged
        mbDirty = True
    End Sub
    Private Sub cmdSignatureFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSignatureFont.Click
        Dim pobjFontDialog As MITAREXCommonDialog
        Dim blnShowDlg As Boolean

        ' The dialog starts from the current signature font name, size and color, so cancelling
        ' leaves those values as they were.
        pobjFontDialog = New MITAREXCommonDialog(Me)

        blnShowDlg = True
        With pobjFontDialog
            .Caller = Me
            .FntName = txtSingatureFont.Text
            ' The size comes from the spin box text, converted with CShort.
            .FntSize = CShort(spnSignatureSize.CtlText)
            .FntForeColor = txtSignatureColor.BackColor

            Try
                ' If the dialog throws, the error is reported and the method goes on to check
                ' Cancelled instead of stopping.
                .MMFontDialog()
            Catch Ex As Exception
                With gcMisc
                    .MMErrorMsg(Ex, TypeName(Me), "cmdSignatureFont_ClickEvent")
                End With
            End Try

            If .Cancelled Then blnShowDlg = False
        End With

        ' blnShowDlg is False only when the dialog was cancelled, and False compares equal to 0,
        ' so a cancel exits without applying anything.
        If blnShowDlg = 0 Then
            pobjFontDialog = Nothing
            Exit Sub
        End If

        With pobjFontDialog

            ' This method does not set mbDirty itself. That is left to the change handlers of the
            ' signature font and size controls.
            txtSingatureFont.Text = .FntName ' Sets the font they select.

            ' FntSize is turned into a string and then into a Decimal before it is assigned to the
            ' spin box Value.
            spnSignatureSize.Value = CDec(CStr(.FntSize))
            txtSignatureColor.BackColor = .FntForeColor
            pobjFontDialog = Nothing
            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        End With

    End Sub

    Private Sub cmdSignatureColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSignatureColor.Click
        ' This routine allows the user to change the color for the text box control
        Dim MyCommon As MITAREXCommonDialog
        Dim lSelectedColor As Integer
        MyCommon = New MITAREXCommonDialog(Me)
        With MyCommon
            .Caller = Me
            .CustomColors = True
            ' The dialog is seeded with the current color as an ARGB integer, and ReturnColor
            ' comes back in the same form.
            .InitColor = txtSignatureColor.BackColor.ToArgb
            .MMColorDialog()
            lSelectedColor = .ReturnColor
        End With

        ' White is refused. When the dialog returns exactly the value compared below, the user is
        ' told no color was chosen. In both cases the box keeps its color and mbDirty is not set.
        ' Any other value is applied, for example pure red, which is -65536.
        If lSelectedColor = Color.White.ToArgb Then
            gcMisc.ShowMessageBox("Cannot use white.  Please select a different color.", MsgBoxStyle.Exclamation)
        Else
            If lSelectedColor = -16744256 Then
                gcMisc.ShowMessageBox("You have not successfully selected a color.  Please select a color.", MsgBoxStyle.Exclamation)
            Else
                txtSignatureColor.BackColor = Color.FromArgb(lSelectedColor)
                mbDirty = True
            End If
        End If

        MyCommon = Nothing
    End Sub
    Private Sub spnSignatureSize_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles spnSignatureSize.Leave
        'MCI-311
        With spnSignatureSize
            If .Text.Length = 0 Then
                ' As with spnFontSize, blank text is refilled from CtlText when focus leaves.
                .Text = spnSignatureSize.CtlText
            End If
        End With
    End Sub

    Private Sub chkPhoneticSearch_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPhoneticSearch.CheckStateChanged
        mbDirty = True
    End Sub
    Private Sub chkNewSearchOption_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNewSearchOption.CheckStateChanged
        mbDirty = True
    End Sub
    Private Sub chkDiagCategory_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDiagCategory.CheckStateChanged

        ' The category combo is usable only while the box is checked. Unchecking it also clears
        ' the selection (SelectedIndex -1), so no category stays selected behind a disabled
        ' control.
        If chkDiagCategory.CheckState = CheckState.Checked Then
            cboDiagCategory.Enabled = True
            ' The background color comes from the color name that gcMisc holds for enabled or
            ' disabled fields.
            cboDiagCategory.BackColor = Color.FromName(gcMisc.mmEnabledBackground)
        Else
            cboDiagCategory.Enabled = False
            cboDiagCategory.SelectedIndex = -1
            cboDiagCategory.BackColor = Color.FromName(gcMisc.mmDisabledBackground)
        End If

        mbDirty = True
    End Sub


    Private Sub cboDiagCategory_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDiagCategory.Change
        mbDirty = True
    End Sub
    Private Sub txtRptMainTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRptMainTitle.TextChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' One handler serves the four report-title check boxes, because each of them only marks the
    ''' form dirty.
    ''' </summary>
    Private Sub chkPracticeTitle_CheckStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        chkPracticeTitle.CheckStateChanged,
       chkReportType.CheckStateChanged, chkDateTime.CheckStateChanged,
       chkTargetEncInfo.CheckStateChanged

        mbDirty = True
    End Sub


End Class
