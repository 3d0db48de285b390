' Handles the combo-box events of a person-editing form. Each combo's Change, CloseUp and (for
' most combos) Leave events are routed into its ClickEvent handler. That handler reports the
' action to the shared gcEventsSettings object and raises the form's dirty flags: mbDirty always,
' mbAddrDirty for country and county, and mbPrivacyDirty for notice. Leave handlers that call
' gcEventsSettings.HandledNewCombo skip everything when it is set; otherwise they send a
' lost-focus action with a string key, look the saved text up again with gcMisc.ComboFindString
' and clear mbCancel. The race combo is multi-select: its click handler keeps mclstSelectRaceOrder
' in step with the checked items, keeps the decline-to-specify item exclusive of the others, and
' lets item 0 start the race-order routine.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Collections
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Search
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Data
Imports GalraNo.Epm.Base

Imports GalraNo.Shared.Licensing
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.SystemForms.Significant
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Shared.Consent
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmAMPerson
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Routing Change into the click handler means typed edits and list picks take the same path:
    ''' the events-settings call and the dirty flag.
    ''' </summary>
    Private Sub cboChurch_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboChurch.Change
        cboChurch_ClickEvent(cboChurch, New System.EventArgs())
    End Sub
    Private Sub cboPrefix_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPrefix.Change
        cboPrefix_ClickEvent(cboPrefix, New System.EventArgs())
    End Sub

    Private Sub cboSuffix_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSuffix.Change
        cboSuffix_ClickEvent(cboSuffix, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Because of On Error Resume Next, a failure in GetActiveControl or UseObject does not stop
    ''' the handler, and execution continues down to mbDirty = True.
    ''' </summary>
    Private Sub cboChurch_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboChurch.ClickEvent
        On Error Resume Next
         
        ' Handle values are compared, so a change that happens while focus is on the Cancel button
        ' is not reported and does not mark the form dirty.
        If GetActiveControl.Handle.ToInt32 = cmdCancel.Handle.ToInt32 Then Exit Sub
        ' mbLoading is checked after the Cancel test, so while the form is being filled neither
        ' the events-settings call nor the dirty flag happens.
        If mbLoading Then Exit Sub
        gcEventsSettings.UseObject(cboChurch, EventAction.ngEAClickCombo, Nothing)

        mbDirty = True
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Same guard order as the church handler: Cancel focus first, then loading, then report the
    ''' action and mark the form dirty.
    ''' </summary>
    Private Sub cboPrefix_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPrefix.ClickEvent
        On Error Resume Next
         
        If GetActiveControl.Handle.ToInt32 = cmdCancel.Handle.ToInt32 Then Exit Sub
        If mbLoading Then Exit Sub
        gcEventsSettings.UseObject(cboPrefix, EventAction.ngEAClickCombo, Nothing)

        mbDirty = True
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Suffix follows the same pattern as prefix and church.
    ''' </summary>
    Private Sub cboSuffix_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSuffix.ClickEvent
        On Error Resume Next
         
        If GetActiveControl.Handle.ToInt32 = cmdCancel.Handle.ToInt32 Then Exit Sub
        If mbLoading Then Exit Sub
        gcEventsSettings.UseObject(cboSuffix, EventAction.ngEAClickCombo, Nothing)

        mbDirty = True
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Closing the drop-down is treated exactly like a click, so closing the list without changing
    ''' the pick still marks the form dirty.
    ''' </summary>
    Private Sub cboChurch_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboChurch.CloseUp
        cboChurch_ClickEvent(cboChurch, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only the Down key sends its own action to gcEventsSettings; all other keys do nothing here,
    ''' and the click handler is not run.
    ''' </summary>
    Private Sub cboChurch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboChurch.KeyDown
        Dim KeyCode As Short = e.KeyCode

         
        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboChurch, EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    Private Sub cboChurch_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboChurch.Leave
         

        ' When gcEventsSettings reports HandledNewCombo, the whole leave sequence is skipped,
        ' including the reset of mbCancel.
        If gcEventsSettings.HandledNewCombo Then Exit Sub

        cboChurch_ClickEvent(cboChurch, New System.EventArgs())

        Dim sOriginalText As String
        ' The text is captured before the lost-focus action. If that action changes the combo,
        ' ComboFindString can then search for what the user had; an empty text skips the search.
        sOriginalText = cboChurch.Text

        gcEventsSettings.UseObject(cboChurch, EventAction.ngEALostFocusStateCombo, "ml_church")
        If sOriginalText <> vbNullString Then
            gcMisc.ComboFindString(cboChurch, sOriginalText)
        End If

        ' mbCancel is cleared only on the normal leave path, after the lost-focus action has run.
        mbCancel = False
    End Sub
    Private Sub cboCountry_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Change
        ' cboCountry is a control array. GetIndex maps the sender to its slot, and the same index
        ' addresses the item that is passed on.
        Dim Index As Short = cboCountry.GetIndex(eventSender)
        cboCountry_ClickEvent(cboCountry(Index), New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Unlike church, this handler has no Cancel-button check. It sets both mbDirty and
    ''' mbAddrDirty, so any country change also marks the address as changed.
    ''' </summary>
    Private Sub cboCountry_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.ClickEvent
        Dim Index As Short = cboCountry.GetIndex(eventSender)
        On Error Resume Next
         
        If mbLoading Then Exit Sub

        gcEventsSettings.UseObject(cboCountry.Item(Index), EventAction.ngEAClickCombo, Nothing)

        mbDirty = True
        mbAddrDirty = True
        On Error GoTo 0
    End Sub

    Private Sub cboCountry_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboCountry.KeyDownEvent
        Dim Index As Short = cboCountry.GetIndex(eventSender)
        Dim KeyCode As Short = eventArgs.KeyCode
         
        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboCountry.Item(Index), EventAction.ngEADownArrowCombo, Nothing)
        End If

        ' This runs for every key, not only Down, so any keystroke in a country combo marks the
        ' form and address dirty unless the form is loading.
        cboCountry_ClickEvent(cboCountry.Item(Index), New System.EventArgs())
    End Sub

    Private Sub cboCountry_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCountry.Leave
        Dim Index As Short = cboCountry.GetIndex(eventSender)
         

        If gcEventsSettings.HandledNewCombo Then Exit Sub

        cboCountry_ClickEvent(cboCountry.Item(Index), New System.EventArgs())
        ' The lost-focus action is sent after the click logic has already set the dirty flags for
        ' this slot.
        gcEventsSettings.UseObject(cboCountry.Item(Index), EventAction.ngEALostFocusStateCombo, "ml_country")
        mbCancel = False

        ' Slot 0 notifies mcZip and every other slot notifies mcZip2, so each country combo is
        ' tied to one of the two zip helpers.
        If Index = 0 Then
            mcZip.CountryLostFocus()
        Else
            mcZip2.CountryLostFocus()
        End If
    End Sub

    Private Sub cboCounty_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Change
        Dim Index As Short = cboCounty.GetIndex(eventSender)
        cboCounty_ClickEvent(cboCounty(Index), New System.EventArgs())
    End Sub

    ''' <summary>
    ''' No On Error Resume Next here, so an exception from GetIndex or UseObject propagates to the
    ''' caller, unlike in the country handler.
    ''' </summary>
    Private Sub cboCounty_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.ClickEvent
        Dim Index As Short = cboCounty.GetIndex(eventSender)

        If mbLoading Then Exit Sub

        gcEventsSettings.UseObject(cboCounty(Index), EventAction.ngEAClickCombo, Nothing)

        mbDirty = True
        mbAddrDirty = True

    End Sub

    ''' <summary>
    ''' Unlike country, a county key press does not run the click handler, so plain typing does not
    ''' set the dirty flags from here.
    ''' </summary>
    Private Sub cboCounty_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cboCounty.KeyDownEvent
        Dim Index As Short = cboCounty.GetIndex(eventSender)
        Dim KeyCode As Short = eventArgs.KeyCode
         
        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboCounty.Item(Index), EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    Private Sub cboCounty_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboCounty.Leave
        Dim Index As Short = cboCounty.GetIndex(eventSender)
         

        If gcEventsSettings.HandledNewCombo Then Exit Sub

        cboCounty_ClickEvent(cboCounty.Item(Index), New System.EventArgs())
        Dim sOriginalText As String
        ' The text is saved after the click logic but before the lost-focus action, so the restore
        ' uses what was shown when focus left.
        sOriginalText = cboCounty.Item(Index).Text
        gcEventsSettings.UseObject(cboCounty.Item(Index), EventAction.ngEALostFocusStateCombo, "ml_county")
        If sOriginalText <> vbNullString Then gcMisc.ComboFindString(cboCounty.Item(Index), sOriginalText)
        mbCancel = False

    End Sub

    Private Sub cboLang_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLang.Change
        cboLang_ClickEvent(cboLang, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' There is no loading or Cancel check, so programmatic changes to cboLang while the form is
    ''' filling also set mbDirty.
    ''' </summary>
    Private Sub cboLang_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLang.ClickEvent

        gcEventsSettings.UseObject(cboLang, EventAction.ngEAClickCombo, Nothing)

        mbDirty = True

    End Sub

    Private Sub cboLang_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLang.CloseUp
        cboLang_ClickEvent(cboLang, New System.EventArgs())
    End Sub

    Private Sub cboLang_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboLang.KeyDown
        Dim KeyCode As Short = e.KeyCode

         
        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboLang, EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Same leave sequence as church: skip if already handled, rerun the click logic, send the
    ''' lost-focus action and restore the saved text.
    ''' </summary>
    Private Sub cboLang_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboLang.Leave
        Dim sOriginalText As String
         

        If gcEventsSettings.HandledNewCombo Then Exit Sub

        cboLang_ClickEvent(cboLang, New System.EventArgs())
        sOriginalText = cboLang.Text

        gcEventsSettings.UseObject(cboLang, EventAction.ngEALostFocusStateCombo, "ml_language")
        If sOriginalText <> vbNullString Then
            gcMisc.ComboFindString(cboLang, sOriginalText)
        End If

        mbCancel = False

    End Sub

    ''' <summary>
    ''' Marital status has no Change or Leave handler in this file; a click, a close-up or a Down
    ''' key are the only events reported.
    ''' </summary>
    Private Sub cboMrtlStat_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMrtlStat.ClickEvent

        gcEventsSettings.UseObject(cboMrtlStat, EventAction.ngEAClickCombo, Nothing)

        mbDirty = True

    End Sub

    Private Sub cboMrtlStat_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMrtlStat.CloseUp
        cboMrtlStat_ClickEvent(cboMrtlStat, New System.EventArgs())
    End Sub

    Private Sub cboMrtlStat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMrtlStat.KeyDown
        Dim KeyCode As Short = e.KeyCode

         
        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboMrtlStat, EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    Private Sub cboNotice_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.Change
        cboNotice_ClickEvent(cboNotice, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Notice changes raise mbPrivacyDirty as well as mbDirty, so code that checks the privacy flag
    ''' sees this combo separately.
    ''' </summary>
    Private Sub cboNotice_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.ClickEvent

        gcEventsSettings.UseObject(cboNotice, EventAction.ngEAClickCombo, Nothing)

        mbPrivacyDirty = True
        mbDirty = True

    End Sub

    Private Sub cboNotice_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.CloseUp
        cboNotice_ClickEvent(cboNotice, New System.EventArgs())
    End Sub

    Private Sub cboNotice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboNotice.KeyDown
        Dim KeyCode As Short = e.KeyCode


        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboNotice, EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' This leave handler has no HandledNewCombo check and no lost-focus action. Leaving the combo
    ''' always reruns the click logic and marks the form dirty.
    ''' </summary>
    Private Sub cboNotice_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboNotice.Leave

        cboNotice_ClickEvent(cboNotice, New System.EventArgs())

    End Sub

    Private Sub cboPatientStatus_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientStatus.Change
        cboPatientStatus_ClickEvent(cboPatientStatus, New System.EventArgs())
    End Sub

    Private Sub cboPatientStatus_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientStatus.ClickEvent

        gcEventsSettings.UseObject(cboPatientStatus, EventAction.ngEAClickCombo, Nothing)

        mbDirty = True
    End Sub

    Private Sub cboPatientStatus_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientStatus.CloseUp
        cboPatientStatus_ClickEvent(cboPatientStatus, New System.EventArgs())
    End Sub

    Private Sub cboPatientStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboPatientStatus.KeyDown
        Dim KeyCode As Short = e.KeyCode

         
        If KeyCode = System.Windows.Forms.Keys.Down Then
            gcEventsSettings.UseObject(cboPatientStatus, EventAction.ngEADownArrowCombo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' As with notice, leaving patient status always reruns the click logic, so simply tabbing
    ''' through the combo sets mbDirty.
    ''' </summary>
    Private Sub cboPatientStatus_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPatientStatus.Leave

        cboPatientStatus_ClickEvent(cboPatientStatus, New System.EventArgs())

    End Sub


    Private Sub cboRace_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRace.Change
        cboRace_ClickEvent(cboRace, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The race handler runs in stages. It adds a newly checked race to mclstSelectRaceOrder,
    ''' removes unchecked races from it, then enforces the decline rule. After that it collapses the
    ''' order list to a single decline row, and finally handles item 0. Stages that change Selected
    ''' detach this handler first so they do not re-enter it.
    ''' </summary>
    Private Sub cboRace_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboRace.ClickEvent
       
        gcEventsSettings.UseObject(cboRace, EventAction.ngEAClickCombo, Nothing)
        ' ListIndex > 0 excludes item 0, and decline items are excluded by their tag. Only a
        ' checked, ordinary race goes on to be added.
        If cboRace.ListIndex > 0 AndAlso cboRace.Items.Item(cboRace.ListIndex).TagVariant <> ngDeclineToSpecify Then
            If cboRace.Items.Item(cboRace.ListIndex).Selected Then

                Dim oTag As String
                Dim sRaceText As String
                oTag = cboRace.Items.Item(cboRace.ListIndex).TagVariant
                sRaceText = cboRace.Items.Item(cboRace.ListIndex).Text
                If Me.cboRace.ListItems.Item(Me.cboRace.ListIndex).Selected Then
                    ' Rows are stored as "tag<TAB>text", so column 0 holds the tag. If the only
                    ' row is a decline row, it is replaced. For example, with [decline] in the
                    ' list, checking race A leaves [A].
                    If mclstSelectRaceOrder.ListCount = 0 And mclstSelectRaceOrder.TextMatrix(0, 0) <> ngDeclineToSpecify Then
                        mclstSelectRaceOrder.AddItem(oTag & vbTab & sRaceText)
                    ElseIf mclstSelectRaceOrder.TextMatrix(0, 0) = ngDeclineToSpecify Then
                        mclstSelectRaceOrder.Clear()
                        mclstSelectRaceOrder.AddItem(oTag & vbTab & sRaceText)
                    Else
                        ' The add is skipped when the tag/text pair is already found in the list
                        ' text; RemoveDuplicate is called after the check either way.
                        If Not mclstSelectRaceOrder.ListItems.ToString.Contains(oTag & vbTab & sRaceText) And mclstSelectRaceOrder.TextMatrix(0, 0) <> ngDeclineToSpecify Then
                            mclstSelectRaceOrder.AddItem(oTag & vbTab & sRaceText)
                        End If
                        RemoveDuplicate()
                    End If
                End If
            End If
        End If
        ' Runs for any unchecked current item, including item 0 and decline items.
        If cboRace.ListIndex > -1 AndAlso Not cboRace.Items.Item(cboRace.ListIndex).Selected Then
            Dim oTag As String
            Dim sRaceText As String
            oTag = cboRace.Items.Item(cboRace.ListIndex).TagVariant
            sRaceText = cboRace.Items.Item(cboRace.ListIndex).Text
            If Not Me.cboRace.ListItems.Item(Me.cboRace.ListIndex).Selected Then
                ' Iterating from the last row down to 0 lets RemoveItem run without shifting rows
                ' not yet visited. Every row whose tag matches is removed, not only the first one.
                For i = mclstSelectRaceOrder.ListCount - 1 To 0 Step -1
                    If oTag = mclstSelectRaceOrder.TextMatrix(i, 0) Then
                        mclstSelectRaceOrder.RemoveItem(i)
                    End If
                Next
            End If
        End If
        mbDirty = True
        mbCboRaceChanged = True
        ' The current index and its checked state are captured here because the decline stages
        ' below may change selections before the sel value is used.
        Dim ind As Integer = cboRace.ListIndex
        Dim sel As Boolean
        If ind > -1 Then sel = cboRace.Items.Item(ind).Selected
        ' With no current item, the code looks for a checked decline item and records its slot in
        ' declineId and its state in CheckStatus. It then unchecks every item and re-checks only
        ' that one.
        If Me.cboRace.ListIndex = -1 Then
            If Not blnContinue Then
                For i = 0 To cboRace.Items.Count - 1

                    If cboRace.Items.Item(i).TagVariant = ngDeclineToSpecify And cboRace.Items.Item(i).Selected Then
                        CheckStatus = cboRace.Items.Item(i).Selected
                        declineId = i
                        blnContinue = True
                        Exit For

                    End If
                Next
            End If

            If blnContinue Then
                CheckStatus = cboRace.Items.Item(declineId).Selected
                ' The handler is detached while Selected is changed, so these programmatic changes
                ' do not fire this method recursively; it is reattached afterwards.
                RemoveHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                For i = 0 To cboRace.Items.Count - 1
                    cboRace.Items.Item(i).Selected = False
                    cboRace.Items.Item(i).Selected = False
                Next
                cboRace.Items.Item(declineId).Selected = CheckStatus
                cboRace.Items.Item(declineId).Selected = CheckStatus
                AddHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                blnContinue = False
            End If
        End If
        ' Checking decline makes it the only checked item. Checking an ordinary race clears
        ' blnContinue and goes to the Else branch instead.
        If cboRace.ListIndex > -1 Then
            If cboRace.Items.Item(cboRace.ListIndex).TagVariant = ngDeclineToSpecify And cboRace.Items.Item(cboRace.ListIndex).Selected Then
                CheckStatus = cboRace.Items.Item(cboRace.ListIndex).Selected
                declineId = cboRace.ListIndex
                blnContinue = True
            End If
            If cboRace.Items.Item(cboRace.ListIndex).TagVariant <> ngDeclineToSpecify AndAlso cboRace.Items.Item(cboRace.ListIndex).Selected Then
                blnContinue = False
                declineId = cboRace.ListIndex
            End If
            If blnContinue Then
                CheckStatus = cboRace.Items.Item(declineId).Selected
                RemoveHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                For i = 0 To cboRace.Items.Count - 1
                    cboRace.Items.Item(i).Selected = False
                    cboRace.Items.Item(i).Selected = False
                Next
                cboRace.Items.Item(declineId).Selected = CheckStatus
                cboRace.Items.Item(declineId).Selected = CheckStatus
                AddHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                blnContinue = False
            Else
                ' Only the first checked decline item is unchecked. The current item's earlier
                ' state (sel) is then set again with the handler detached. For example, if decline
                ' is checked and the user checks race A, decline ends up unchecked and A stays
                ' checked.
                For i = 0 To cboRace.Items.Count - 1
                    If cboRace.Items.Item(i).TagVariant = ngDeclineToSpecify And cboRace.Items.Item(i).Selected Then
                        cboRace.Items.Item(i).Selected = False
                        cboRace.Items.Item(i).Selected = False
                        Exit For
                    End If
                Next
                If sel Then
                    RemoveHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                    cboRace.Items.Item(ind).Selected = True
                    cboRace.Items.Item(ind).Selected = True
                    AddHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                Else
                    RemoveHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                    cboRace.Items.Item(ind).Selected = False
                    cboRace.Items.Item(ind).Selected = False
                    AddHandler cboRace.ClickEvent, AddressOf Me.cboRace_ClickEvent
                End If
            End If
        End If

        ' A checked decline item at a positive index replaces the whole order list with its single
        ' row, matching the exclusivity enforced on the combo above.
        If cboRace.ListIndex > 0 AndAlso cboRace.Items.Item(cboRace.ListIndex).TagVariant = ngDeclineToSpecify AndAlso cboRace.Items.Item(cboRace.ListIndex).Selected Then
            Dim oTag As String
            Dim sRaceText As String
            oTag = cboRace.Items.Item(cboRace.ListIndex).TagVariant
            sRaceText = cboRace.Items.Item(cboRace.ListIndex).Text
            mclstSelectRaceOrder.Clear()
            mclstSelectRaceOrder.AddItem(oTag & vbTab & sRaceText)
        End If
        ' Item 0 is the special entry. When its text equals ngSetRaceOrder and it is checked, it
        ' is unchecked and the combo text is cleared before SetRaceOrder is called.
        ' InsertSelectedRaceOrder then runs only if mbSetRaceOrder is set afterwards.
        If cboRace.ListIndex = 0 Then
            If cboRace.Items.Item(cboRace.ListIndex).Text = ngSetRaceOrder And cboRace.Items.Item(cboRace.ListIndex).Selected Then
                
                cboRace.Items.Item(cboRace.ListIndex).Selected = False
                cboRace.Text = vbNullString
                SetRaceOrder()
                If mbSetRaceOrder Then
                    InsertSelectedRaceOrder()
                End If
            End If
            ' When mbSetRaceOrder is not set, every combo item from index 1 up whose tag appears
            ' in the order list is checked again, so the checks follow the list. Items are only
            ' checked here, never unchecked.
            If Not mbSetRaceOrder Then
                For i = 0 To mclstSelectRaceOrder.ListCount - 1
                    Dim strTag As String = String.Empty
                    strTag = mclstSelectRaceOrder.TextMatrix(i, 0)
                    Dim intCount As Integer
                    For intCount = 1 To cboRace.ListCount - 1
                        If strTag = cboRace.Items.Item(intCount).TagVariant Then
                            cboRace.Items.Item(intCount).Selected = True
                        End If
                    Next
                Next i
            End If
        End If
    End Sub
End Class
