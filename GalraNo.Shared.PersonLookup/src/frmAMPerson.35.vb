' Keeps a person form's multi-select race combo and an ordered side list, mclstSelectRaceOrder, in
' step, and checks SSN, phone and email input. The combo's click routine adds or removes
' "tag<TAB>text" rows as races are ticked. It keeps the decline-to-specify entry exclusive of all
' other races, and treats entry 0 as a command that opens the race-order dialog in SetRaceOrder.
' CloseUp and Leave re-run the click routine, so the same rules apply however the list is closed.
' LoadRaceOrder fills the combo and order list from the person's saved races, then adds the races
' not yet linked. The validators clear bad input and return True when it failed.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Shared.Consent
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Alerts.Session
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Collections
Imports GalraNo.Shared.Insurance
Imports GalraNo.Epm.Components.Tasks.Action
Imports Epm = GalraNo.Epm

Partial Friend Class frmAMPerson
    Inherits Epm.Base.NGEPMBaseForm

    'BEGIN GITHUB ISSUE #175 Null No Answer change to Decline to Specify
    Private Sub _cboUDS_5_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cboUDS_5.ClickEvent

        ' Reports the click to the shared event-settings object before any selection state is
        ' changed.
        Call gcEventsSettings.UseObject(_cboUDS_5, EventAction.OCXClick, Nothing)

        ' ListIndex > 0 skips entry 0, which holds the set-race-order command, and the decline
        ' entry is handled further down, so only ordinary races reach this branch.
        If (_cboUDS_5.ListIndex > 0 AndAlso (_cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant <> ngDeclineToSpecify)) Then
            If _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = True Then
                Dim strTag As String = _cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant
                Dim strText As String = _cboUDS_5.Items(_cboUDS_5.ListIndex).Text
                If _cboUDS_5.ListItems(_cboUDS_5.ListIndex).Selected Then
                    ' Row 0, column 0 of the order list holds the tag of the first race. When it
                    ' is the decline tag, the list is cleared and restarted with this race, so
                    ' decline never stays beside a real race.
                    If mclstSelectRaceOrder.ListCount = 0 And Not (mclstSelectRaceOrder.TextMatrix(0, 0, Nothing) = ngDeclineToSpecify) Then
                        mclstSelectRaceOrder.AddItem(strTag & vbTab & strText, -333)
                    ElseIf _
                        mclstSelectRaceOrder.TextMatrix(0, 0, Nothing) = ngDeclineToSpecify Then
                        mclstSelectRaceOrder.Clear()
                        mclstSelectRaceOrder.AddItem(strTag & vbTab & strText, -333)
                    Else
                        ' The containment test runs on the string form of the whole item
                        ' collection, and RemoveDuplicate then removes any repeated rows.
                        If (Not mclstSelectRaceOrder.ListItems.ToString().Contains(strTag & vbTab & strText)) And _
                            Not (mclstSelectRaceOrder.TextMatrix(0, 0, Nothing) = ngDeclineToSpecify) Then
                            mclstSelectRaceOrder.AddItem(strTag & vbTab & strText, -333)
                        End If
                        RemoveDuplicate()
                    End If
                End If
            End If
        End If


        ' When the current item has just been unticked, every order row with its tag is removed.
        ' The loop walks backwards so that a removal doesn't shift rows that are still to be
        ' checked.
        If _cboUDS_5.ListIndex > -1 AndAlso _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = False Then
            Dim strTag As String = _cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant
            Dim strText As String = _cboUDS_5.Items(_cboUDS_5.ListIndex).Text
            If _cboUDS_5.ListItems(_cboUDS_5.ListIndex).Selected = False Then
                For i = mclstSelectRaceOrder.ListCount - 1 To 0 Step -1
                    If strTag = mclstSelectRaceOrder.TextMatrix(i, 0, Nothing) Then
                        mclstSelectRaceOrder.RemoveItem(i, Nothing, False)
                    End If
                Next
            End If
        End If

        ' The dirty flags are set on every pass, including passes from CloseUp and Leave where
        ' nothing changed.
        mbDirty = True
        mbCboUDS5Changed = True
        Dim lcboindex As Integer
        Dim lFlag As Boolean
        ' The current index and its ticked state are captured here because the blocks below clear
        ' selections and must restore this item afterwards.
        lcboindex = _cboUDS_5.ListIndex
        If lcboindex > -1 Then lFlag = _cboUDS_5.Items(lcboindex).Selected

        ' With no current item, for example when the routine is run from Leave, the first ticked
        ' decline entry is found by scanning, and it becomes the only selection.
        If _cboUDS_5.ListIndex = -1 Then
            If blnContinue = False Then
                For i = 0 To _cboUDS_5.Items.Count - 1
                    If _cboUDS_5.Items(i).TagVariant = ngDeclineToSpecify And _cboUDS_5.Items(i).Selected = True Then
                        CheckStatus = _cboUDS_5.Items(i).Selected
                        declineId = i
                        blnContinue = True
                        Exit For
                    End If
                Next
            End If

            If blnContinue Then
                CheckStatus = _cboUDS_5.Items(declineId).Selected
                ' The handler is detached while Selected is changed, so these programmatic changes
                ' can't re-enter this routine. It is reattached afterwards.
                RemoveHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                For i = 0 To _cboUDS_5.Items.Count - 1
                    _cboUDS_5.Items(i).Selected = False
                    _cboUDS_5.Items(i).Selected = False
                Next
                _cboUDS_5.Items(declineId).Selected = CheckStatus
                _cboUDS_5.Items(declineId).Selected = CheckStatus
                AddHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent 'gives handler back
                blnContinue = False
            End If
        End If



        ' If the current item is a ticked decline entry, every other tick is cleared. If it is a
        ' ticked race, blnContinue is reset, so the else branch clears the decline tick instead.
        If _cboUDS_5.ListIndex > -1 Then
            If _cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant = ngDeclineToSpecify And _
                _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = True Then
                CheckStatus = _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected
                declineId = _cboUDS_5.ListIndex
                blnContinue = True

            End If

            If _cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant <> ngDeclineToSpecify AndAlso _
                _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = True Then
                blnContinue = False
                declineId = _cboUDS_5.ListIndex
            End If

            If blnContinue = True Then
                CheckStatus = _cboUDS_5.Items(declineId).Selected
                RemoveHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                For i = 0 To _cboUDS_5.Items.Count - 1
                    _cboUDS_5.Items(i).Selected = False
                    _cboUDS_5.Items(i).Selected = False
                Next
                _cboUDS_5.Items(declineId).Selected = CheckStatus
                _cboUDS_5.Items(declineId).Selected = CheckStatus
                AddHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                blnContinue = False
            Else

                ' Only the first ticked decline entry is unticked, after which the current item's
                ' captured state (lFlag) is written back with the handler detached.
                For i = 0 To _cboUDS_5.Items.Count - 1
                    If _cboUDS_5.Items(i).TagVariant = ngDeclineToSpecify And _
                        _cboUDS_5.Items(i).Selected = True Then
                        _cboUDS_5.Items(i).Selected = False
                        _cboUDS_5.Items(i).Selected = False
                        Exit For
                    End If
                Next

                If lFlag Then
                    RemoveHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                    _cboUDS_5.Items(lcboindex).Selected = True
                    _cboUDS_5.Items(lcboindex).Selected = True
                    AddHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                Else
                    RemoveHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                    _cboUDS_5.Items(lcboindex).Selected = False
                    _cboUDS_5.Items(lcboindex).Selected = False
                    AddHandler _cboUDS_5.ClickEvent, AddressOf _cboUDS_5_ClickEvent
                End If

            End If


        End If

        ' Picking decline at any index above 0 leaves the order list holding just the decline row.
        If _cboUDS_5.ListIndex > 0 AndAlso _cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant = ngDeclineToSpecify AndAlso _
            _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = True Then
            Dim strTag As String = _cboUDS_5.Items(_cboUDS_5.ListIndex).TagVariant
            Dim strText As String = _cboUDS_5.Items(_cboUDS_5.ListIndex).Text
            mclstSelectRaceOrder.Clear()
            mclstSelectRaceOrder.AddItem(strTag & vbTab & strText, -333)
        End If

        ' Entry 0 acts as a command. If it has been ticked, it is unticked and the text is
        ' cleared, then the order dialog runs. The chosen order is applied only if the dialog
        ' wasn't cancelled.
        If _cboUDS_5.ListIndex = 0 Then
            If (_cboUDS_5.Items(_cboUDS_5.ListIndex).Text = ngSetRaceOrder) And _
                _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = True Then
                _cboUDS_5.Items(_cboUDS_5.ListIndex).Selected = False
                _cboUDS_5.Text = vbNullString
                SetRaceOrder()
                If mbSetRaceOrder Then
                    InsertSelectedUDSRaceOrder()
                End If
            End If

            ' mbSetRaceOrder is a field, so after a cancel, or when the dialog wasn't opened on
            ' this pass, the combo ticks are rebuilt from the order list. The loop over j starts
            ' at 1 so that the command entry is never ticked.
            If mbSetRaceOrder = False Then

                For i = 0 To mclstSelectRaceOrder.ListCount - 1
                    Dim strListNumber As String = String.Empty
                    strListNumber = mclstSelectRaceOrder.TextMatrix(i, 0, Nothing)
                    For j As Integer = 1 To _cboUDS_5.ListCount - 1
                        If strListNumber = _cboUDS_5.Items(j).TagVariant Then
                            _cboUDS_5.Items(j).Selected = True
                        End If

                    Next
                Next

            End If
        End If

    End Sub


    ''' <summary>
    ''' Closing the drop-down replays the click logic, so the exclusivity rules run once the list is
    ''' closed.
    ''' </summary>
    Private Sub _cboUDS_5_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cboUDS_5.CloseUp

        _cboUDS_5_ClickEvent(_cboUDS_5, New System.EventArgs())
    End Sub
    ''' <summary>
    ''' The Down arrow is reported to the event-settings object as a close-up action.
    ''' </summary>
    Private Sub _cboUDS_5_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _cboUDS_5.KeyDown
        If e.KeyCode = Keys.Down Then
            Call gcEventsSettings.UseObject(_cboUDS_5, EventAction.OCXCloseUp, Nothing)
        End If
    End Sub
    Private Sub _cboUDS_5_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cboUDS_5.Leave

        ' Leave is skipped when the event-settings object has already handled the combo. Otherwise
        ' the click logic is applied once more.
        If gcEventsSettings.HandledNewCombo Then Exit Sub

        _cboUDS_5_ClickEvent(_cboUDS_5, New System.EventArgs())
    End Sub
    'END GITHUB ISSUE #175 Null No Answer change to Decline to Specify
    Private Sub txtSSN_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSSN.Change
        ' Comparing a String with Nothing in VB is also true for an empty string, so a blank SSN
        ' is never flagged.
        Dim lsSSN As String = txtSSN.RawData
        If Not (lsSSN = Nothing) And Not ValidateSSN(lsSSN) Then
            gcMisc.ShowMessageBox("The SSN number is invalid. " & vbNewLine, MsgBoxStyle.Exclamation, String.Empty)

            CType(Me.txtSSN, System.Windows.Forms.MaskedTextBox).Text = String.Empty
            ' After the masked box is cleared, a backspace keystroke is queued to it through
            ' SendKeys.
            System.Windows.Forms.SendKeys.Send("{BACKSPACE}")
        End If
    End Sub

    ''' <summary>
    ''' The result is inverted: True means the number was invalid and has been cleared. A blank or
    ''' valid number returns False. typeOfPhone only fills the message, e.g. "Home" gives "The Home
    ''' number is invalid."
    ''' </summary>
    Private Function ValidatePhoneNumber(ByVal contactPhoneEnum As Short, ByVal typeOfPhone As String) As Boolean
        Dim lsPhoneNo As String

        ValidatePhoneNumber = False

        lsPhoneNo = CType(txtContactPhone(contactPhoneEnum), MITAREXMaskedTextBoxEx).RawData


        If Not (lsPhoneNo = Nothing) And Not ValidatePhoneNo(lsPhoneNo) Then
            gcMisc.ShowMessageBox(String.Format("The {0} number is invalid. " & vbNewLine, typeOfPhone), MsgBoxStyle.Exclamation, String.Empty)
            txtContactPhone(contactPhoneEnum).Text = String.Empty

            txtContactPhone(contactPhoneEnum).SelectionStart = 0

            ValidatePhoneNumber = True
        End If
        Return ValidatePhoneNumber
    End Function
    ''' <summary>
    ''' The check is skipped while _isCancleMouseEnter is set. The result is discarded and the
    ''' Validating event isn't cancelled; ValidateEmailAddrs moves focus back itself.
    ''' </summary>
    Private Sub txtContactEmail_Validate(Byval sender As Object, Byval e As System.EventArgs) Handles txtContactEmail.Validating
        if _isCancleMouseEnter = true then exit sub 
        Call ValidateEmailAddrs()
    End Sub
    ''' <summary>
    ''' Uses the same inverted result as ValidatePhoneNumber: True only when a non-blank address
    ''' failed ValidateEmail and was cleared.
    ''' </summary>
    Private Function ValidateEmailAddrs() As Boolean

        ValidateEmailAddrs = False
        If Not (txtContactEmail.Text = Nothing) And Not ValidateEmail(txtContactEmail.Text) Then
            gcMisc.ShowMessageBox("The Email is invalid. " & vbNewLine, MsgBoxStyle.Exclamation, String.Empty)
            txtContactEmail.Text = String.Empty
            txtContactEmail.Focus()
            ValidateEmailAddrs = True
        Else
            ValidateEmailAddrs = ValidateEmailAddrs
        End If
    End Function

    Private Sub SetRaceOrder()
        On Error GoTo LocalErr

        ' A new search object is built on every call, from the shared misc, ODBC and playbook
        ' globals, and it is given the live order list to rearrange.
        cSearchAddRemove = _
            New Epm.Components.Search.SearchAddRemove.SearchAddRemove(gcMisc, gcODBC, gcPlayBook)
        With cSearchAddRemove
            .ListPass = mclstSelectRaceOrder
            .Mode = AddRemoveSearchMode.SetRaceOrder
            .SearchItems()
            ' mbSetRaceOrder tells the click routine whether to apply the new order. On error it
            ' keeps its previous value.
            If .IsCancelClick Then
                mbSetRaceOrder = False
            Else
                mbSetRaceOrder = True
            End If
        End With

' Both the normal path and the error path pass through here, so the search object is released
' either way.
LocalExit:
        cSearchAddRemove = Nothing
        Exit Sub
LocalErr:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SetRaceOrder")

        Resume LocalExit

    End Sub
    ''' <summary>
    ''' Loads the person's saved races into both order lists and cboRace, then adds the unlinked
    ''' master races as unticked entries.
    ''' </summary>
    Private Sub LoadRaceOrder()
        Dim liStatus1, liStatus2, rsUDS, rsNo As Short
        Dim lTrans As Epm.Components.Odbc.MITAREXTransType 'can be removed once global transType variable retired
        Dim lvTrans(,) As String = Nothing

        lTrans = New Epm.Components.Odbc.MITAREXTransType
        ' Without a person ID there is nothing to load, and the routine returns before the error
        ' handler is armed.
        If msPersonID = vbNullString Then Exit Sub

        On Error GoTo LocalErr
        lstSelectRaceOrder.Clear()

        With lTrans
            .Init()
            .Trans = "SELECT DISTINCT "
            .Table = " person_race_xref prx INNER JOIN mstr_lists ml ON prx.race_item_id = ml.mstr_list_item_id "
            .Columns = " race_item_id, LTRIM(RTRIM(ml.mstr_list_item_desc)) as race, race_order "
            ' Single quotes in the ID are doubled so that the value stays inside its SQL string
            ' literal.
            .Where = " WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' AND ml.mstr_list_type = 'race' "
            .OrderBy = " ORDER BY race_order asc  "


        End With
        ' The first query fills lstSelectRaceOrder in race_order order. The second, identical
        ' query fills lvTrans so that cboRace can be built.
        liStatus1 = gcMisc.Process(gcODBC.DBTransMulti(lstSelectRaceOrder, lTrans, miNumCols, mlNumRows))
        ReDim lvTrans(0, 0)

        With mcTrans
            .Init()
            .Trans = "SELECT DISTINCT "
            .Table = " person_race_xref prx INNER JOIN mstr_lists ml ON prx.race_item_id = ml.mstr_list_item_id "
            .Columns = " race_item_id, LTRIM(RTRIM(ml.mstr_list_item_desc)) as race, race_order "
            .Where = " WHERE person_id = '" & Replace(msPersonID, "'", "''") & "' AND ml.mstr_list_type = 'race' "
            .OrderBy = " order by race_order asc"
            ' The target control depends on the enterprise preference: cboUDS(5) when multiple
            ' races are enabled, otherwise cboRace when single race is enabled.
            If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENTPREFIDMULTIPLERACES, False)) Then
                moTrans(1) = cboUDS(5)
            ElseIf (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENTPREFIDRACE, False)) Then
                moTrans(1) = cboRace
            End If
        End With
        liStatus2 = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, lvTrans, miNumCols, mlNumRows, Nothing))

        If mlNumRows > 0 Then
            ' Rows are read from index 1. Columns 1 to 3 are race_item_id, description and
            ' race_order, so the description is passed as the text and the ID as the later
            ' argument.
            For rsUDS = 1 To CShort(mlNumRows)
                cboRace.mbProcessing = True
                cboRace.ListItems.Add(-1, Nothing, Trim(lvTrans(2, rsUDS)), vbNullString, Nothing, 0, False, True, (Trim(lvTrans(1, rsUDS))), Nothing)
                ' A race_order other than "0" marks the race as chosen. Its text is appended with
                ' ";", so chosen races "A" then "B" give "A;B".
                If Trim(lvTrans(3, rsUDS)) <> "0" Then
                    cboRace.ListItems(rsUDS).Selected = True
                    cboRace.Text = IIf((cboRace.Text = String.Empty), cboRace.Items(rsUDS).Text, cboRace.Text & ";" & cboRace.Items(rsUDS).Text)
                End If
            Next rsUDS
        End If


        With mcTrans
            .Init()
            .Trans = "SELECT "
            .Columns = "mstr_list_item_desc, mstr_list_item_id  "
            .Table = "mstr_lists"
            ' Only cached, undeleted race entries for the shared enterprise '00000' or the current
            ' enterprise are listed, excluding any race already linked to this person.
            .Where = "  WHERE cache_ind = 'Y' and (enterprise_id = '00000' or enterprise_id = '" & Replace(gcMisc.EnterpriseID, "'", "''") & _
                "') AND mstr_list_type='race' and delete_ind = 'N'  and not exists (Select race from person_race_xref where person_id = '" & _
                Replace(msPersonID, "'", "''") & "' and mstr_lists.mstr_list_item_id = person_race_xref.race_item_id ) "
            .OrderBy = " order by mstr_lists.mstr_list_item_desc"
            If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENTPREFIDMULTIPLERACES, False)) Then
                moTrans(1) = cboUDS(5)
            ElseIf (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ENTPREFIDRACE, False)) Then
                moTrans(1) = cboRace
            End If
            .CodeListFile(1) = "ml_race"
            .CodeListFileFormat(1) = Epm.Components.Odbc.TransTypeFormat.ml_unique
        End With

        liStatus2 = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, lvTrans, miNumCols, mlNumRows, Nothing))

        If mlNumRows > 0 Then
            ' This query selects the description first and the ID second, so the column indexes
            ' are swapped compared with the first load.
            For rsNo = 1 To CShort(mlNumRows)
                cboRace.mbProcessing = True
                cboRace.ListItems.Add(-1, Nothing, Trim(lvTrans(1, rsNo)), vbNullString, Nothing, 0, False, True, (Trim(lvTrans(2, rsNo))), Nothing)
            Next rsNo
        End If

LocalExit:
        Exit Sub

LocalErr:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadRaceOrder")

        Resume LocalExit
    End Sub
End Class
