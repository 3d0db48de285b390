' Builds the list of advisor permission positions that the current user's groups hold, and handles
' the control events of the user preferences form. Most handlers only set the shared mbDirty flag
' so the form knows a preference changed. Combo handlers also report DropDown or CloseList actions
' to gcEventSettings, and their CloseUp and Leave handlers replay the Click handler. The user
' combo keeps one user and one group selected through the msSelectedUser and msSelectedGroup
' fields. The custom chart menu opens a detail form or deletes a chart, then reloads through
' SQL(mmLoadICS), while the color and font buttons copy common dialog results back into txtColor,
' txtFont and spnFontSize.
#Region " IMPORTS "

Imports GalraNo.Epm.Utilities
Imports GalraNo.Shared
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.CommonDialog

#End Region

Partial Friend Class frmUserPrefs
    Inherits Epm.Base.NGEPMBaseForm

#Region " Methods "

    ''' <summary>
    ''' Works in two stages: it first loads every distinct perm_pos from advisor_metrics, then runs
    ''' one query per position to test whether any group of the current user has a '_' at that
    ''' position of gperms.info. Matching positions are joined with commas, so if positions 300 and
    ''' 512 are loaded and only 300 matches, the result is "300". On normal exit the result is never
    ''' empty, because "0" stands for no match. After an error the function returns Nothing, the
    ''' default for a String result.
    ''' </summary>
    Private Function GetAdvisorPermissions() As String
        'This function will return a list of the groups that desire
        'Advisor capabilities.
        Dim colGPerms(,) As String
        Dim colAdvisorGroups(,) As String
        Dim i As Short
        Dim lGroupID As Short
        Dim lGroupMax As Integer
        Dim lReturnCount As Short
        Dim lAdvisorRows As Short
        Dim lAdvisorCount As Integer
        Dim lSeqNo As Integer
        Dim sStr As String
        Dim vQuery As GalraNo.Epm.Components.Odbc.MITAREXTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType()
        Const GPERMS_ADVISOR_PERM_POS As Short = 251 'permission reserved for Advisor capabilities.
        Dim lGroupSpot As Integer

        ' Any runtime error, including a failed query or a bad conversion, jumps to ErrorHandler
        ' and stops checking the remaining positions.
        On Error GoTo ErrorHandler

        'Determine which general permissions group is questionable.
        colGPerms = Nothing
        colAdvisorGroups = Nothing
        With vQuery
            .Init()
            .Trans = "SELECT DISTINCT"
            .Table = "advisor_metrics" 'this acts as a STATUS table.
            .Columns = "perm_pos"
        End With
        ' The loop below reads colGPerms(1, lGroupID) for lGroupID from 1 to lGroupMax, so it
        ' relies on this load giving lGroupMax as the count of positions, with rows starting at 1
        ' on the second index.
        i = gcMisc.Process(gcOdbc.DBLoadArray(vQuery, colGPerms, lReturnCount, lGroupMax))
        'Based upon each of the ADVANCED permission sets, find out if any have a
        'corresponding Advisor permission set.
        lSeqNo = 0 'intialize the sequence number.
        ' Init is called again at the top of each pass, so settings from the first query or from
        ' the previous position do not carry over into the next query.
        For lGroupID = 1 To lGroupMax
            ' The loaded value is converted to a number before it is put into the SQL text; a
            ' non-numeric value raises an error and goes to the handler.
            lGroupSpot = CInt(colGPerms(1, lGroupID))
            With vQuery
                .Init()
                .Trans = "SELECT"
                .Table = "user_group_xref, gperms"
                .Columns = "gperms.group_id"
                ' With integer division in the database, perm_pos 300 gives gperms.seqno 300/250+1
                ' = 2 and checks character 300-250*1+1 = 51 of info. A '_' there marks the group
                ' as wanting Advisor use, and only groups the current user belongs to can match.
                .Where = "WHERE user_group_xref.group_id = gperms.group_id " & _
                    " AND user_id = " & gcMisc.User & _
                    " AND gperms.seqno = (" & lGroupSpot & "/250)+ 1 " & _
                    " AND SUBSTRING(gperms.info, (" & lGroupSpot & "-(250*(" & lGroupSpot & "/250))) + 1, 1) = '_'" 'first possible permission sequence that wishes Advisor permissions.
            End With
            'Has the permission to use Advisor capabilities from within ADVANCED capabilities.
            i = gcMisc.Process(gcOdbc.DBLoadArray(vQuery, colAdvisorGroups, lAdvisorRows, lAdvisorCount))
            ' One matching group row is enough to list the position; the group IDs that were
            ' returned are not used.
            If lAdvisorCount >= 1 Then
                ' sStr starts as Nothing, which Len counts as 0, so a comma goes only before the
                ' second and later positions.
                If Len(sStr) > 0 Then sStr += ","
                sStr += CStr(lGroupSpot) 'the group has permission to use Advisor permissions.
            End If
        Next
        ' Both the "no positions loaded" case and the "no position matched" case produce "0", so
        ' callers get a non-empty string either way.
        If lGroupMax > 0 Then
            If Len(sStr) = 0 Then sStr = "0"
            GetAdvisorPermissions = sStr
        Else
            GetAdvisorPermissions = "0"
        End If
        vQuery = Nothing
        Exit Function

' The error is reported and the function ends without assigning a result, so it returns Nothing.
ErrorHandler:
        vQuery = Nothing
        With gcMisc
            .MMErrorMsg(Err, "frmEvents", "GetAdvisorPermissions")
        End With
    End Function

#End Region

#Region " Events "

    ''' <summary>
    ''' Marks the form dirty and reports a DropDown action for this combo to the shared event
    ''' settings object.
    ''' </summary>
    Private Sub cboDefaultAnnotation1_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultAnnotation1.ClickEvent
        mbDirty = True
        gcEventSettings.UseObject(cboDefaultAnnotation1, EventSettings.EventAction.DropDown)
    End Sub

    Private Sub cboDefaultAnnotation1_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboDefaultAnnotation1.KeyDownEvent
        ' Only the Down arrow is handled, and it reports CloseList rather than DropDown; every
        ' other key passes through.
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboDefaultAnnotation1, EventSettings.EventAction.CloseList)
        End If
    End Sub

    ''' <summary>
    ''' Closing the list replays the Click handler, so a choice made from the list also marks the
    ''' form dirty and reports the action.
    ''' </summary>
    Private Sub cboDefaultAnnotation1_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultAnnotation1.CloseUp
        cboDefaultAnnotation1_ClickEvent(cboDefaultAnnotation1, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same pattern as the first annotation combo: closing the list replays this combo's Click
    ''' handler.
    ''' </summary>
    Private Sub cboDefaultAnnotation2_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultAnnotation2.CloseUp
        cboDefaultAnnotation2_ClickEvent(cboDefaultAnnotation2, New System.EventArgs())
    End Sub

    Private Sub cboDefaultAnnotation2_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboDefaultAnnotation2.KeyDownEvent
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboDefaultAnnotation2, EventSettings.EventAction.CloseList)
        End If
    End Sub

    Private Sub cboDefaultAnnotation2_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultAnnotation2.ClickEvent
        mbDirty = True
        gcEventSettings.UseObject(cboDefaultAnnotation2, EventSettings.EventAction.DropDown)
    End Sub

    ''' <summary>
    ''' Typing or picking a new value in the default document type combo only marks the form dirty.
    ''' </summary>
    Private Sub cboDefaultDocType_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultDocType.Change
        mbDirty = True
    End Sub

    Private Sub cboDefaultTemplate_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultTemplate.Change
        mbDirty = True
    End Sub

    Private Sub cboEditor_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEditor.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Unlike most combo Click handlers here, this one only reports the action; dirtiness for this
    ''' combo comes from the Change handler.
    ''' </summary>
    Private Sub cboEditor_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEditor.ClickEvent
        gcEventSettings.UseObject(cboEditor, EventSettings.EventAction.DropDown)
    End Sub

    Private Sub cboEditor_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEditor.CloseUp
        cboEditor_ClickEvent(cboEditor, New System.EventArgs())
    End Sub

    Private Sub cboEditor_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboEditor.KeyDownEvent
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboEditor, EventSettings.EventAction.CloseList)
        End If
    End Sub

    ''' <summary>
    ''' Leaving the combo also replays Click, so the DropDown action is reported even when focus
    ''' moves away without the list being closed.
    ''' </summary>
    Private Sub cboEditor_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboEditor.Leave
        cboEditor_ClickEvent(cboEditor, New System.EventArgs())
    End Sub

    Private Sub cboFitTo_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboFitTo.Change
        mbDirty = True
    End Sub

    Private Sub cboDefaultRendering_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboDefaultRendering.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Marks dirty and reports DropDown; it has no CloseUp or Leave handler in this file.
    ''' </summary>
    Private Sub cboQuickIndex_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboQuickIndex.ClickEvent
        mbDirty = True
        gcEventSettings.UseObject(cboQuickIndex, EventSettings.EventAction.DropDown)
    End Sub

    Private Sub cboQuickIndex_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboQuickIndex.KeyDownEvent
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboQuickIndex, EventSettings.EventAction.CloseList)
        End If
    End Sub

    Private Sub cboTaskCategory_Change(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTaskCategory.Change
        mbDirty = True
    End Sub

    ''' <summary>
    ''' The task color combo follows the full pattern: its Click, CloseUp and Leave handlers all
    ''' mark it dirty and report DropDown.
    ''' </summary>
    Private Sub cboTasksColor_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTasksColor.ClickEvent
        mbDirty = True
        gcEventSettings.UseObject(cboTasksColor, EventSettings.EventAction.DropDown)
    End Sub

    Private Sub cboTasksColor_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTasksColor.CloseUp
        cboTasksColor_ClickEvent(cboTasksColor, New System.EventArgs())
    End Sub

    Private Sub cboTasksColor_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboTasksColor.KeyDownEvent
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboTasksColor, EventSettings.EventAction.CloseList)
        End If
    End Sub

    Private Sub cboTasksColor_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTasksColor.Leave
        cboTasksColor_ClickEvent(cboTasksColor, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Same full pattern as the task color combo, applied to the sort column combo.
    ''' </summary>
    Private Sub cboTasksSortCol_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTasksSortCol.ClickEvent
        mbDirty = True
        gcEventSettings.UseObject(cboTasksSortCol, EventSettings.EventAction.DropDown)
    End Sub

    Private Sub cboTasksSortCol_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTasksSortCol.CloseUp
        cboTasksSortCol_ClickEvent(cboTasksSortCol, New System.EventArgs())
    End Sub

    Private Sub cboTasksSortCol_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboTasksSortCol.KeyDownEvent
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboTasksSortCol, EventSettings.EventAction.CloseList)
        End If
    End Sub

    Private Sub cboTasksSortCol_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboTasksSortCol.Leave
        cboTasksSortCol_ClickEvent(cboTasksSortCol, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The combo holds both users and groups, and more than one item can be selected. ItemData
    ''' tells whether an item is a user or a group, and TagVariant holds its identifier. The first
    ''' pass picks the selection to keep for each kind, and the second pass clears every other
    ''' selected item of that kind, so at most one user and one group stay selected.
    ''' </summary>
    Private Sub cboUser_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboUser.ClickEvent
        Dim lUserFound As Boolean
        Dim lGroupFound As Boolean
        Dim lAssigned As TaskAssignedToConstants
        Dim vItem As Epm.Components.UI.MITAREXComboEx.NGComboExItem
        Dim sUserGroupPermissions As String = String.Empty

        ' The DropDown action is reported before the selection is checked, so it is sent even when
        ' nothing ends up being deselected.
        gcEventSettings.UseObject(cboUser, EventSettings.EventAction.DropDown)

        'Deal with intervening *** Select a user to work on behalf of ***
        'In the event that users attempt to actively select an item from the combobox
        'after selecting an item from it already, some more delivery logic must be included.
        'Only a single user and/or group can be selected from the list on a given combobox.
        'The decision is made based upon which is first selected and the selection is
        'locked to the type of selection made.

        'Bi-modal scenario;  Group and User are in the list.
        For Each vItem In cboUser.ListItems
            ' Unselected items are skipped in both passes, so an earlier choice that the user has
            ' since unselected no longer affects which item wins.
            If vItem.Selected Then
                lAssigned = vItem.ItemData
                Select Case lAssigned
                    Case TaskAssignedToConstants.mmTaskAssignedToUser
                        ' Comparing with vbNullString is also true for an empty string, so both
                        ' count as no user chosen yet, and the first selected user is taken.
                        If msSelectedUser = vbNullString Then
                            msSelectedUser = vItem.TagVariant
                            lUserFound = True
                        ElseIf vItem.TagVariant <> msSelectedUser And Not lUserFound Then
                            msSelectedUser = vItem.TagVariant
                            lUserFound = True
                        End If
                    Case TaskAssignedToConstants.mmTaskAssignedToGroup
                        ' Groups follow the same rule as users, and they are tracked separately,
                        ' so one user and one group can stay selected together.
                        If msSelectedGroup = vbNullString Then
                            msSelectedGroup = vItem.TagVariant
                            lGroupFound = True
                        ElseIf vItem.TagVariant <> msSelectedGroup And Not lGroupFound Then
                            msSelectedGroup = vItem.TagVariant
                            lGroupFound = True
                        End If
                End Select
            End If
        Next vItem
        vItem = Nothing

        'Deselect as appropriate.
        For Each vItem In cboUser.ListItems
            If vItem.Selected Then
                lAssigned = vItem.ItemData
                Select Case lAssigned
                    Case TaskAssignedToConstants.mmTaskAssignedToUser
                        If msSelectedUser <> vItem.TagVariant Then vItem.Selected = False
                    Case TaskAssignedToConstants.mmTaskAssignedToGroup
                        If msSelectedGroup <> vItem.TagVariant Then vItem.Selected = False
                End Select
            End If
        Next vItem
        vItem = Nothing

        mbDirty = True
    End Sub

    ''' <summary>
    ''' Closing the list replays the Click handler, so the user and group rule is applied when the
    ''' list closes.
    ''' </summary>
    Private Sub cboUser_CloseUp(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cboUser.CloseUp
        cboUser_ClickEvent(cboUser, New System.EventArgs())
    End Sub

    Private Sub cboUser_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles cboUser.KeyDownEvent
        If ((eventArgs.KeyCode = System.Windows.Forms.Keys.Down)) Then
            gcEventSettings.UseObject(cboUser, EventSettings.EventAction.CloseList)
        End If
    End Sub

    Private Sub chkAdvisor_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkAdvisor.CheckStateChanged
        ' chkAdvisor is a control array; any element raising the event marks the form dirty.
        Dim Index As Short = chkAdvisor.GetIndex(eventSender)
        mbDirty = True
    End Sub

    Private Sub chkAutoPost_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkAutoPost.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' The license is checked only when the box becomes checked. If the license check fails, the
    ''' box and its two sub-options are unchecked and all three are disabled, so barcode use cannot
    ''' be turned on again from this form instance.
    ''' </summary>
    Private Sub chkBarcode_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkBarcode.CheckStateChanged
        Dim bLicensed As Boolean = False

        'Check license if necessary
        If chkBarcode.CheckState = CheckState.Checked Then
            'Attempting ot register barcode so check the license
            If gcLicense.ValidateLicense(GalraNo.Shared.Licensing.License.Product.EPM_BARCODE) Then
                'Good we are done
                bLicensed = True
            Else
                'Too many..
                bLicensed = False
                gcMisc.ShowMessageBox("There are too many concurrent users using the ICS Barcode Engine!", vbExclamation, "")
            End If
        End If

        ' Unchecking the box here raises this handler again; on that second call the state is
        ' Unchecked, so it skips the license check and only sets mbDirty, which stops the
        ' recursion.
        If Not bLicensed Then
            'Invalid License; disallow barcode use
            If chkBarcode.CheckState = CheckState.Checked Then
                'If the Barcode Engine is to be turned off, all sub-options for it
                'must be turned off as well!
                chkBarcode.CheckState = CheckState.Unchecked
                ' The sub-options are cleared and disabled along with the main box so none of them
                ' stays on without barcode use.
                chkSinglePatientBC.CheckState = CheckState.Unchecked
                chkPadMRNBarcode.CheckState = CheckState.Unchecked
                chkBarcode.Enabled = False
                chkSinglePatientBC.Enabled = False
                chkPadMRNBarcode.Enabled = False
            End If
        End If

        mbDirty = True
    End Sub

    ''' <summary>
    ''' Patient data caching is required for the second cache option: unchecking it unchecks
    ''' chkCacheUDData. That handler then sees Unchecked and does nothing more, so the two handlers
    ''' do not loop.
    ''' </summary>
    Private Sub chkCachePatientData_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkCachePatientData.CheckStateChanged
        mbDirty = True

        If chkCachePatientData.CheckState = CheckState.Unchecked Then
            chkCacheUDData.CheckState = CheckState.Unchecked
        End If
    End Sub

    ''' <summary>
    ''' This is the reverse of the rule above: checking it checks chkCachePatientData, whose handler
    ''' then sees Checked and leaves this box alone.
    ''' </summary>
    Private Sub chkCacheUDData_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkCacheUDData.CheckStateChanged
        mbDirty = True

        If chkCacheUDData.CheckState = CheckState.Checked Then
            chkCachePatientData.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub chkDefault_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDefault.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDefaultToday_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDefaultToday.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkDocTypeClearing_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkDocTypeClearing.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkExpandResults_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkExpandResults.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkFeeTicketOptions_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkFeeTicketOptions.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkFeeTicketPreview_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkFeeTicketPreview.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkMAPILogon_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkMAPILogon.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkNewViewer_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkNewViewer.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPreventSync_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPreventSync.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPreview_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPreview.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPrintAnnotations_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPrintAnnotations.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPrintICSNotes_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPrintICSNotes.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPrintPageNotes_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPrintPageNotes.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkPrintPagesIndividually_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkPrintPagesIndividually.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkRedactNormal_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkRedactNormal.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' chkSecure is a control array; as with chkAdvisor, any element marks the form dirty.
    ''' </summary>
    Private Sub chkSecure_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSecure.CheckStateChanged
        Dim Index As Short = chkSecure.GetIndex(eventSender)
        mbDirty = True
    End Sub

    Private Sub chkSessionSetting_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSessionSetting.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkShowAlerts_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkShowAlerts.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkSignatureWarning_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSignatureWarning.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkSingleClickSignature_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSingleClickSignature.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkSuspendEPMEMRSync_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkSuspendEPMEMRSync.CheckStateChanged
        mbDirty = True
    End Sub

    Private Sub chkTasksRefresh_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkTasksRefresh.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Toolbar options set mbToolbarPrefs as well as mbDirty, so toolbar changes are flagged apart
    ''' from other preference changes.
    ''' </summary>
    Private Sub chkToolbarCaptions_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkToolbarCaptions.CheckStateChanged
        mbDirty = True
        mbToolbarPrefs = True
    End Sub

    Private Sub chkToolbarToolTips_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkToolbarToolTips.CheckStateChanged
        mbDirty = True
        mbToolbarPrefs = True
    End Sub

    Private Sub chkWatermarkText_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkWatermarkText.CheckStateChanged
        mbDirty = True
    End Sub

    ''' <summary>
    ''' Closes the form; nothing is saved in this handler.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The color dialog opens with the current swatch color, and its ReturnColor is an ARGB
    ''' integer. White is rejected, and one fixed value is treated as no selection; any other color
    ''' is applied to the swatch and marks the form dirty.
    ''' </summary>
    Private Sub cmdColor_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdColor.ClickEvent
        Dim oCmnDialog As GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog
        Dim lTextColor As Integer
        oCmnDialog = New GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog(Me)
        With oCmnDialog
            .Caller = Me
            .CustomColors = True
            .InitColor = CInt(txtColor.BackColor.ToArgb())

            .MMColorDialog()
            lTextColor = .ReturnColor
        End With
        ' White as ARGB is -1 (all bytes 255), so a white pick is refused and the swatch keeps its
        ' color.
        If lTextColor = System.Drawing.Color.White.ToArgb() Then
            'User tried to select white, show invalid selection message.
            gcMisc.ShowMessageBox("Cannot use white.  Please select a different color.", vbExclamation, "")
        ElseIf lTextColor = -16744256 Then
            'show error message
            gcMisc.ShowMessageBox("You have not successfully selected a color.  Please select a color.", vbExclamation, "")
        Else
            ' FromArgb reverses the ToArgb used to seed the dialog, so a chosen color survives the
            ' trip through the integer.
            txtColor.BackColor = System.Drawing.Color.FromArgb(lTextColor)
            mbDirty = True
        End If
        oCmnDialog = Nothing
    End Sub

    Private Sub cmdCustomChartMenu_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCustomChartMenu.ClickEvent
        DisplayPopupMenu(cmdCustomChartMenu)
    End Sub

    ''' <summary>
    ''' Shows a three-item menu of New, Open and Delete for custom charts and acts on the choice.
    ''' Items are 1-based, both in Item() and in the value PopupMenu returns, so Item(2) and Item(3)
    ''' are Open and Delete. Any other return value falls through the Select and does nothing.
    ''' </summary>
    Private Sub DisplayPopupMenu(Optional ByRef oCaller As Object = Nothing)
        Dim lChoice As Short
        Dim lHistoricCCIndex As Short
        Dim oMenu As Epm.Components.PopupMenu.MITAREXPopupMenuList

        oMenu = New GalraNo.Epm.Components.PopupMenu.MITAREXPopupMenuList

        On Error GoTo ErrorHandler

        lHistoricCCIndex = lstCustomCharts.ListIndex

        With oMenu
            .AddItem("&New...", 0, True, True, False)
            .AddItem("&Open...", 0, True, True, False)
            .AddItem("&Delete", 0, True, True, False)

            ' With no chart selected (ListIndex -1), Open and Delete are disabled, so the user can
            ' only pick New.
            If lHistoricCCIndex = -1 Then
                .Item(2).Enabled = False
                .Item(3).Enabled = False
            End If

            ' The caller control is passed when given; otherwise Nothing is passed.
            If oCaller Is Nothing Then
                lChoice = .PopupMenu(2, Nothing)
            Else
                lChoice = .PopupMenu(2, oCaller)
            End If
        End With
        ' The menu object is released before acting on the choice, so the chart form or delete
        ' runs without it.
        oMenu = Nothing

        Select Case lChoice
            Case 1
                OpenCustomChart(frmPracticeHoliday.FormModes.mmModeNew)
            Case 2
                OpenCustomChart(frmPracticeHoliday.FormModes.mmModeEdit)
            Case 3 'delete;
                ' Deletion needs a Yes answer. The list is reloaded after the delete so that the
                ' removed chart no longer appears.
                If gcMisc.ShowMessageBox("Are you sure you want to delete this Custom Chart?", vbQuestion Or vbYesNo, "") = MsgBoxResult.Yes Then
                    SQL(mmDeleteCustomChart) 'delete;
                    SQL(mmLoadICS)
                End If
        End Select
ExitProc:
        Exit Sub

' Errors are reported with the form's type name and then leave through ExitProc.
ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DisplayPopupMenu")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Opens the custom chart detail form in the given mode and passes this form's default
    ''' preference mode and key ID to it. In edit mode it also passes the ID from column 0 of the
    ''' current row of mclstCustomCharts. After Go returns, the chart list is reloaded.
    ''' </summary>
    Private Sub OpenCustomChart(ByRef eMode As GalraNo.Epm.Components.Preferences.frmPracticeHoliday.FormModes)
        Dim hNewOccurrence As frmCustomChartDetail
        On Error GoTo ErrorHandler

        hNewOccurrence = New frmCustomChartDetail
        With hNewOccurrence
            .Mode = eMode
            .DefaultUserPrefMode = mbDefaultUserPrefMode
            .KeyID = msKeyID

            If eMode = GalraNo.Epm.Components.Preferences.frmPracticeHoliday.FormModes.mmModeEdit Then
                .CustomChartID = mclstCustomCharts.TextMatrix(mclstCustomCharts.ListIndex, 0, Nothing)
            End If
            .Go()
        End With
        SQL(mmLoadICS)
ExitProc:
        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "OpenCustomChart")
        GoTo ExitProc
    End Sub

    ''' <summary>
    ''' Runs the font dialog, seeded with the current font name, size and color. The current values
    ''' are saved first: on Cancel they are written back, and otherwise the dialog's name, size and
    ''' color are copied into txtFont, spnFontSize and txtColor.
    ''' </summary>
    Private Sub cmdFont_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdFont.ClickEvent
        Dim cDlg As GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog
        Dim bCancelFont As Boolean
        Dim bSuccess As Boolean
        'Fixed a memory leak that happens when user presses CANCEL when choosing a font.
        Dim tempColor As Color
        Dim tempFontName As String
        Dim tempSpinner As Single
        'End temp code for memory leak

        bSuccess = True
        'In the event that this logic changes in the future, realize that the MMFontDialog
        'We will pass our font to the MMFontDialog and allow it to do the necessary font as
        'per the user.  We won't pass the default, rather we will just let the user pick.
        cDlg = New GalraNo.Epm.Components.CommonDialog.MITAREXCommonDialog(Me)

        'Keep the current values in case the user cancels the font dialog.
        tempColor = txtColor.BackColor
        tempFontName = txtFont.Text
        tempSpinner = spnFontSize.Value

        'end temp code for memory leak fix
        With cDlg
            .Caller = Me
            .FntName = txtFont.Text
            ' The spinner text is converted to a Short outside the Try, so text that does not
            ' convert raises before the dialog opens.
            .FntSize = CShort(spnFontSize.CtlText)
            .FntForeColor = txtColor.BackColor
            ' An exception from the dialog is reported and then the code goes on to check
            ' Cancelled, so the saved or returned values are still applied.
            Try
                .MMFontDialog()
            Catch ex As Exception
                gcMisc.MMErrorMsg(Err, TypeName(Me), "cmdFont_ClickEvent")
            End Try
            If .Cancelled Then bCancelFont = True
        End With
        If bCancelFont Then
            cDlg = Nothing

            'Resetting the text values in case the user presses the CANCEL button on the font dialog
            txtFont.Text = tempFontName
            spnFontSize.Value = tempSpinner
            txtColor.BackColor = tempColor
            'End temp code
            'Does not appear to be Cancelled, so everything appears to be legit.
        Else
            txtFont.Text = cDlg.FntName
            ' The Short font size goes through a string into a Decimal for the spinner's Value.
            spnFontSize.Value = CDec(CStr(cDlg.FntSize))
            txtColor.BackColor = cDlg.FntForeColor
            cDlg = Nothing
            ' The cursor is set back to the default only after a font is accepted.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

#End Region

End Class
