' Handles the person form's combo boxes, check boxes and notification-preference icons. Each
' combo's CloseUp, Change and Leave events forward to its ClickEvent handler. That handler reports
' an eaChange to gcEventsSettings and sets mbDirty, plus mbAddrDirty for religion and state. Check
' boxes set the dirty flags only while mbLoading is false. DisplayIcons shows phone, SMS and voice
' icons and records each one in msIsNotifPrefIconVisible. NotificPrefImagePosition reads those
' records to slot later icons to the right of earlier ones, so for each contact type the "PC" call
' must come before "ST", and "ST" before "VR".
#Region "Imports"

Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports CDNTALib
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Base.Functions
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Epm.Components.Misc
Imports RptLib50
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports System.Collections.Generic

#End Region

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm

#Region "Methods"

    ''' <summary>
    ''' Compares each row of mclstSelectRaceOrder with every later row and removes the later row
    ''' when its List text equals the earlier row's, or when its column 1 cell equals column 1 of
    ''' row 0. For example, with rows A, B, A the outer pass at row 0 checks row 2 and then row 1.
    ''' Row 2 matches A and is removed, and B stays unless its column 1 equals row 0's.
    ''' </summary>
    Private Sub RemoveDuplicate()
        ' lngCount0 is never assigned, so it keeps the Integer default of 0 and the outer loop
        ' starts at the first row.
        Dim lngCount0 As Integer
        Dim lngCount1 As Short
        Dim lngCount2 As Short

        '//Remove Duplicates,if any
        For lngCount1 = lngCount0 To CShort(mclstSelectRaceOrder.Items.Count - 2)
            ' The inner index counts down from the last row. Removing a row therefore shifts only
            ' rows this loop has already checked, and no candidate is skipped.
            For lngCount2 = CShort(mclstSelectRaceOrder.Items.Count - 1) To lngCount1 + 1 Step -1
                ' VB's Or does not short-circuit, so both the List comparison and the TextMatrix
                ' comparison are evaluated on every pass.
                If mclstSelectRaceOrder.List(lngCount1).ToString = mclstSelectRaceOrder.List(lngCount2).ToString Or
                    mclstSelectRaceOrder.TextMatrix(0, 1) = mclstSelectRaceOrder.TextMatrix(lngCount2, 1) Then

                    mclstSelectRaceOrder.RemoveItem(lngCount2)
                End If
            Next
        Next
    End Sub

#End Region


#Region "Handlers"

    ''' <summary>
    ''' Choosing an entry from the dropdown is routed through the race click handler, so it is
    ''' treated the same as a click.
    ''' </summary>
    Private Sub cboRace_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboRace.CloseUp
        cboRace_ClickEvent(cboRace, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Only the Down arrow is handled: the combo goes to gcEventsSettings with the ngEAClickCombo
    ''' action, and every other key passes through untouched.
    ''' </summary>
    Private Sub cboRace_KeyDown(sender As Object, e As KeyEventArgs) Handles cboRace.KeyDown
        If e.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboRace, EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    Private Sub cboRace_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboRace.Leave

        ' When gcEventsSettings reports HandledNewCombo, leaving the race combo does nothing.
        ' Otherwise the click handler runs again so the current text is processed.
        If gcEventsSettings.HandledNewCombo Then
            'Do nothing
        Else
            cboRace_ClickEvent(cboRace, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' There is no mbLoading guard here, so every call marks the form dirty, including calls
    ''' forwarded from CloseUp and Leave.
    ''' </summary>
    Private Sub cboRelation_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboRelation.ClickEvent
        gcEventsSettings.UseObject(cboRelation, EventSettings.EventAction.eaChange, Nothing)
        mbDirty = True
    End Sub

    Private Sub cboRelation_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboRelation.CloseUp
        cboRelation_ClickEvent(cboRelation, New System.EventArgs())
    End Sub

    Private Sub cboRelation_KeyDown(sender As Object, e As KeyEventArgs) Handles cboRelation.KeyDown
        If e.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboRelation, EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Unlike race and religion, leaving the relation combo always runs the click handler with no
    ''' HandledNewCombo check, so tabbing through it sets mbDirty.
    ''' </summary>
    Private Sub cboRelation_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboRelation.Leave
        cboRelation_ClickEvent(cboRelation, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' A typed change is handled the same way as a click.
    ''' </summary>
    Private Sub cboReligion_Change(eventSender As Object, eventArgs As EventArgs) Handles cboReligion.Change
        cboReligion_ClickEvent(cboReligion, New System.EventArgs())
    End Sub

    Private Sub cboReligion_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboReligion.ClickEvent
        ' Any runtime error in the lines up to On Error GoTo 0 is skipped, and execution continues
        ' with the next statement.
        On Error Resume Next

        ' If focus has moved to the Cancel button, the handler leaves before reporting a change.
        ' The check compares window handles as Int32 values, so clicking Cancel out of the
        ' religion combo does not flag the record as changed.
        If GetActiveControl.Handle.ToInt32 = cmdCancel.Handle.ToInt32 Then Exit Sub
        ' Values filled in during form loading must not report a change or set the dirty flags.
        If mbLoading Then Exit Sub
        gcEventsSettings.UseObject(cboReligion, EventSettings.EventAction.eaChange, Nothing)

        mbDirty = True
        ' Religion sets the address dirty flag as well as mbDirty, in the same way cboState does.
        mbAddrDirty = True

        ' Restores normal error raising so later code in the call chain is not silently affected
        ' by the Resume Next above.
        On Error GoTo 0
    End Sub

    Private Sub cboReligion_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboReligion.CloseUp
        cboReligion_ClickEvent(cboReligion, New System.EventArgs())
    End Sub

    Private Sub cboReligion_KeyDown(sender As Object, e As KeyEventArgs) Handles cboReligion.KeyDown
        If e.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboReligion, EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    Private Sub cboReligion_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboReligion.Leave


        ' The shared HandledNewCombo flag decides whether leaving runs the click handler and the
        ' lost-focus lookup, as it does for race.
        If gcEventsSettings.HandledNewCombo Then
            'Do nothing
        Else
            Dim lsTemp As String
            cboReligion_ClickEvent(cboReligion, New System.EventArgs())
            ' The displayed text is captured before the lost-focus call. It is then looked up
            ' again afterwards, so the same entry is re-selected by that saved text.
            lsTemp = cboReligion.Text
            ' The "ml_religion" argument goes with the ngEALostFocusStateCombo action, just as
            ' cboState passes "ct_state".
            gcEventsSettings.UseObject(cboReligion, EventSettings.EventAction.ngEALostFocusStateCombo, "ml_religion")
            ' An empty saved text skips the search, so a blank combo is left as the lost-focus
            ' call set it.
            If lsTemp <> vbNullString Then gcMisc.ComboFindString(cboReligion, lsTemp)
            ' Leaving religion always ends with mbCancel cleared.
            mbCancel = False
        End If

    End Sub


    Private Sub cboSex_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboSex.ClickEvent
        gcEventsSettings.UseObject(cboSex, EventSettings.EventAction.eaChange, Nothing)
        mbDirty = True
    End Sub

    Private Sub cboSex_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboSex.CloseUp
        cboSex_ClickEvent(cboSex, New System.EventArgs())
    End Sub

    Private Sub cboSex_KeyDown(sender As Object, e As KeyEventArgs) Handles cboSex.KeyDown
        If e.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboSex, EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    Private Sub cboSex_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboSex.Leave
        cboSex_ClickEvent(cboSex, New System.EventArgs())
    End Sub

    Private Sub cboState_Change(eventSender As Object, eventArgs As EventArgs) Handles cboState.Change
        ' cboState is a control array. GetIndex maps the sending combo back to its index so the
        ' forwarded call acts on the same element.
        Dim Index As Short = cboState.GetIndex(CType(eventSender, MITAREXComboEx))
        cboState_ClickEvent(cboState.Item(Index), New System.EventArgs())
    End Sub

    Private Sub cboState_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboState.ClickEvent
        Dim Index As Short = cboState.GetIndex(CType(eventSender, MITAREXComboEx))
        ' The index is resolved before the loading guard, but no change is reported and no flag is
        ' set while the form is loading.
        If mbLoading Then Exit Sub
        gcEventsSettings.UseObject(cboState.Item(Index), EventSettings.EventAction.eaChange, Nothing)

        mbDirty = True
        mbAddrDirty = True
    End Sub

    Private Sub cboState_KeyDownEvent(eventSender As Object, eventArgs As KeyEventArgs) Handles cboState.KeyDownEvent
        Dim Index As Short = cboState.GetIndex(CType(eventSender, MITAREXComboEx))
        If eventArgs.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboState.Item(Index), EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Leaving a state combo first runs its click handler and then the "ct_state" lost-focus
    ''' action, with no HandledNewCombo check.
    ''' </summary>
    Private Sub cboState_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboState.Leave
        Dim Index As Short = cboState.GetIndex(CType(eventSender, MITAREXComboEx))
        cboState_ClickEvent(cboState.Item(Index), New System.EventArgs())
        gcEventsSettings.UseObject(cboState.Item(Index), EventSettings.EventAction.ngEALostFocusStateCombo, "ct_state")
    End Sub

    Private Sub cboStatusChngReason_Change(eventSender As Object, eventArgs As EventArgs) Handles cboStatusChngReason.Change
        cboStatusChngReason_ClickEvent(cboStatusChngReason, New System.EventArgs())
    End Sub

    Private Sub cboStatusChngReason_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboStatusChngReason.ClickEvent
        gcEventsSettings.UseObject(cboStatusChngReason, EventSettings.EventAction.eaChange, Nothing)
        mbDirty = True
    End Sub

    Private Sub cboStatusChngReason_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboStatusChngReason.CloseUp
        cboStatusChngReason_ClickEvent(cboStatusChngReason, New System.EventArgs())
    End Sub

    Private Sub cboStatusChngReason_KeyDown(sender As Object, e As KeyEventArgs) Handles cboStatusChngReason.KeyDown
        If e.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboStatusChngReason, EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    Private Sub cboStatusChngReason_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboStatusChngReason.Leave
        cboStatusChngReason_ClickEvent(cboStatusChngReason, New System.EventArgs())
    End Sub

    Private Sub cboStudStat_ClickEvent(eventSender As Object, eventArgs As EventArgs) Handles cboStudStat.ClickEvent
        gcEventsSettings.UseObject(cboStudStat, EventSettings.EventAction.eaChange, Nothing)
        mbDirty = True
    End Sub

    Private Sub cboStudStat_CloseUp(eventSender As Object, eventArgs As EventArgs) Handles cboStudStat.CloseUp
        cboStudStat_ClickEvent(cboStudStat, New System.EventArgs())
    End Sub

    Private Sub cboStudStat_KeyDown(sender As Object, e As KeyEventArgs) Handles cboStudStat.KeyDown
        If e.KeyCode = Keys.Down Then
            gcEventsSettings.UseObject(cboStudStat, EventSettings.EventAction.ngEAClickCombo, Nothing)
        End If
    End Sub

    Private Sub cboStudStat_Leave(eventSender As Object, eventArgs As EventArgs) Handles cboStudStat.Leave
        cboStudStat_ClickEvent(cboStudStat, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Enabling or clearing the date box runs even during loading, so the loaded check state also
    ''' sets the box's state. Only the dirty flag waits for mbLoading to be false.
    ''' </summary>
    Private Sub chkExpired_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkExpired.CheckStateChanged
        If Not mbLoading Then mbDirty = True
        If chkExpired.CheckState = CheckState.Checked Then
            txtExpDate.Enabled = True
        Else
            ' Unchecking clears the expiry date before disabling the box, so a disabled box never
            ' keeps a stale date.
            txtExpDate.Text = vbNullString
            txtExpDate.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Everything here sits inside the loading guard, so during loading this handler neither marks
    ''' anything dirty nor changes whether txtConsentToTreatDate is enabled.
    ''' </summary>
    Private Sub chkConsentToTreat_CheckStateChanged(sender As Object, e As EventArgs) Handles chkConsentToTreat.CheckStateChanged
        If (Not mbLoading) Then

            mbDirty = True
            mbUDSDirty = True

            If chkConsentToTreat.Checked Then
                txtConsentToTreatDate.Enabled = True
            Else
                txtConsentToTreatDate.Text = vbNullString
                txtConsentToTreatDate.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The UDS search controls follow the check state even during loading. Checked disables both
    ''' cmdSearchUDS and txtSearchUDS, and unchecked enables them.
    ''' </summary>
    Private Sub chkSelfPay_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSelfPay.CheckStateChanged
        If chkSelfPay.CheckState = CheckState.Checked Then
            cmdSearchUDS.Enabled = False
            txtSearchUDS.Enabled = False
        Else
            cmdSearchUDS.Enabled = True
            txtSearchUDS.Enabled = True
        End If
        ' Self pay marks both the general and the UDS dirty flags, as consent to treat does.
        If Not mbLoading Then
            mbDirty = True
            mbUDSDirty = True
        End If
    End Sub

    Private Sub chkSmoker_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSmoker.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub chkVet_CheckStateChanged(eventSender As Object, eventArgs As EventArgs) Handles chkVet.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub


#Region "Methods for Notification preference"

    ''' <summary>
    ''' The channel boxes are enabled or disabled whatever mbLoading is. While not loading,
    ''' unchecking them in DisableNotificPrefCheckBoxes also fires their own handlers, and each of
    ''' those sets mbDirty.
    ''' </summary>
    Private Sub chkOptOut_CheckedChanged(sender As Object, e As EventArgs) Handles chkOptOut.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If

        If chkOptOut.Checked Then
            DisableNotificPrefCheckBoxes()
            'Disable Checkboxes If not Opted
        Else
            EnableNotificPrefCheckboxes()
        End If
    End Sub

    ''' <summary>
    ''' Each channel check box only sets mbDirty, and only outside loading. The opt-out handler
    ''' controls whether the boxes are enabled.
    ''' </summary>
    Private Sub chkEmail_CheckStateChanged(sender As Object, e As EventArgs) Handles chkEmail.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub chkPhoneCall_CheckStateChanged(sender As Object, e As EventArgs) Handles chkPhoneCall.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub chkPortal_CheckStateChanged(sender As Object, e As EventArgs) Handles chkPortal.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub chkSMS_CheckStateChanged(sender As Object, e As EventArgs) Handles chkSMS.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    Private Sub chkVoice_CheckStateChanged(sender As Object, e As EventArgs) Handles chkVoice.CheckStateChanged
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub

    ''' <summary>
    ''' Opting out both disables the email, phone, voice and SMS boxes and unchecks them along with
    ''' chkPortal. An opted-out record therefore carries no channel choice.
    ''' </summary>
    Private Sub DisableNotificPrefCheckBoxes()
        chkEmail.Enabled = False
        chkPhoneCall.Enabled = False
        chkVoice.Enabled = False
        chkSMS.Enabled = False
        chkVoice.Enabled = False

        chkEmail.Checked = False
        chkPhoneCall.Checked = False
        chkVoice.Checked = False
        chkPortal.Checked = False
        chkSMS.Checked = False
        chkVoice.Checked = False

    End Sub

    ''' <summary>
    ''' Re-enabling does not restore the checks cleared on opt-out, so the user must pick channels
    ''' again. Portal is the one box whose check state is set here, taken from IsPatientPortol.
    ''' </summary>
    Private Sub EnableNotificPrefCheckboxes()
        chkEmail.Enabled = True
        chkPhoneCall.Enabled = True
        chkVoice.Enabled = True

        chkPortal.Checked = IsPatientPortol
        chkSMS.Enabled = True
        chkVoice.Enabled = True

    End Sub

    ''' <summary>
    ''' Places the primary-care and primary-dental groups side by side, each as a label, a text box
    ''' and two buttons, at fixed pixel positions. The four promote/demote buttons are stacked 26
    ''' pixels apart, at 283, 309, 335 and 361.
    ''' </summary>
    Private Sub MoveControlsToOldLocation()
        'To move Controls By Default without clicking Old look
        _lblLabel_21.Location = New Point(10, 196)
        txtPCP.Location = New Point(9, 215)
        cmdPrimaryCare.Location = New Point(108, 216)
        cmdPCPLookup.Location = New Point(123, 215)

        lblPDP.Location = New Point(154, 196)
        txtPDP.Location = New Point(153, 215)
        cmdPrimaryDental.Location = New Point(253, 216)
        cmdPDPLookup.Location = New Point(267, 215)

        _cmdPromote_0.Location = New Point(473, 283)
        _cmdPromote_1.Location = New Point(473, 309)
        _cmdDemote_0.Location = New Point(473, 335)
        _cmdDemote_1.Location = New Point(473, 361)

        chkContactSysAlert.Location = New Point(530, 245) 'To set Default Location of Check Box
    End Sub

    ''' <summary>
    ''' NotificationPref selects the channel ("PC", "ST" or "VR") and contactMethodType selects the
    ''' phone row ("HP", "DP", "AP", "SHP" or "CP"). An unknown code in either does nothing. Each
    ''' matched case shows the icon, records it under an "IsImg…" key and sets the channel's
    ''' tooltip.
    ''' </summary>
    Private Sub DisplayIcons(NotificationPref As String, contactMethodType As String)

        'First Check For NotificaitonPref Type it may be
        Select Case NotificationPref

            ' Phone icons are shown at their designed position and never moved. Their visibility
            ' flags are what the SMS and voice cases read to pick a slot.
            Case "PC"   'If Notification Pref is Phone 

                Select Case contactMethodType
                    Case "HP"
                        imgPhoneHP.Visible = True
                        msIsNotifPrefIconVisible("IsImgPhoneHP") = True
                        mstooltipNotificRef.SetToolTip(imgPhoneHP, ngPhoneToolTipMessage)

                    Case "DP"
                        imgPhoneDP.Visible = True
                        msIsNotifPrefIconVisible("IsImgPhoneDP") = True
                        mstooltipNotificRef.SetToolTip(imgPhoneDP, ngPhoneToolTipMessage)

                    Case "AP"
                        imgPhoneAP.Visible = True
                        msIsNotifPrefIconVisible("IsImgPhoneAP") = True
                        mstooltipNotificRef.SetToolTip(imgPhoneAP, ngPhoneToolTipMessage)

                    Case "SHP"
                        imgPhoneSHP.Visible = True
                        msIsNotifPrefIconVisible("IsImgPhoneSHP") = True
                        mstooltipNotificRef.SetToolTip(imgPhoneSHP, ngPhoneToolTipMessage)
                    Case "CP"
                        imgPhoneCP.Visible = True
                        msIsNotifPrefIconVisible("IsImgPhoneCP") = True
                        mstooltipNotificRef.SetToolTip(imgPhoneCP, ngPhoneToolTipMessage)
                End Select


            ' SMS icons read the phone flag for the same contact type. The phone icon for that row
            ' must therefore already be shown when this runs, or the SMS icon is placed as if no
            ' phone icon were there.
            Case "ST"

                Select Case contactMethodType.ToString
                    Case "HP"
                        imgSmsHP.Visible = True
                        msIsNotifPrefIconVisible("IsImgSMSHP") = True
                        NotificPrefImagePosition(NotificationPref, imgSmsHP, msIsNotifPrefIconVisible.Item("IsImgPhoneHP"))
                        mstooltipNotificRef.SetToolTip(imgSmsHP, ngSMSToolTipMessage)

                    Case "DP"
                        imgSmsDP.Visible = True
                        msIsNotifPrefIconVisible("IsImgSMSDP") = True
                        NotificPrefImagePosition(NotificationPref, imgSmsDP, msIsNotifPrefIconVisible.Item("IsImgPhoneDP"))
                        mstooltipNotificRef.SetToolTip(imgSmsDP, ngSMSToolTipMessage)

                    Case "AP"
                        imgSmsAP.Visible = True
                        msIsNotifPrefIconVisible("IsImgSMSAP") = True
                        NotificPrefImagePosition(NotificationPref, imgSmsAP, msIsNotifPrefIconVisible.Item("IsImgPhoneAP"))
                        mstooltipNotificRef.SetToolTip(imgSmsAP, ngSMSToolTipMessage)

                    Case "SHP"
                        imgSmsSHP.Visible = True
                        msIsNotifPrefIconVisible("IsImgSMSSHP") = True
                        NotificPrefImagePosition(NotificationPref, imgSmsSHP, msIsNotifPrefIconVisible.Item("IsImgPhoneSHP"))
                        mstooltipNotificRef.SetToolTip(imgSmsSHP, ngSMSToolTipMessage)

                    Case "CP"
                        imgSmsCP.Visible = True
                        msIsNotifPrefIconVisible("IsImgSMSCP") = True
                        NotificPrefImagePosition(NotificationPref, imgSmsCP, msIsNotifPrefIconVisible.Item("IsImgPhoneCP"))
                        mstooltipNotificRef.SetToolTip(imgSmsCP, ngSMSToolTipMessage)
                End Select


            ' Voice icons read both the phone and the SMS flags for the same row, so they must be
            ' handled after both channels.
            Case "VR"

                Select Case contactMethodType.ToString
                    Case "HP"
                        imgVoiceHP.Visible = True
                        msIsNotifPrefIconVisible("IsImgVoiceHP") = True
                        NotificPrefImagePosition(NotificationPref, imgVoiceHP, msIsNotifPrefIconVisible.Item("IsImgPhoneHP"), msIsNotifPrefIconVisible.Item("IsImgSMSHP"))
                        mstooltipNotificRef.SetToolTip(imgVoiceHP, ngVoiceToolTipMessage)

                    Case "DP"
                        imgVoiceDP.Visible = True
                        msIsNotifPrefIconVisible("IsImgVoiceDP") = True
                        NotificPrefImagePosition(NotificationPref, imgVoiceDP, msIsNotifPrefIconVisible.Item("IsImgPhoneDP"), msIsNotifPrefIconVisible.Item("IsImgSMSDP"))
                        mstooltipNotificRef.SetToolTip(imgVoiceDP, ngVoiceToolTipMessage)

                    Case "AP"
                        imgVoiceAP.Visible = True
                        msIsNotifPrefIconVisible("IsImgVoiceAP") = True
                        NotificPrefImagePosition(NotificationPref, imgVoiceAP, msIsNotifPrefIconVisible.Item("IsImgPhoneAP"), msIsNotifPrefIconVisible.Item("IsImgSMSAP"))
                        mstooltipNotificRef.SetToolTip(imgVoiceAP, ngVoiceToolTipMessage)

                    Case "SHP"
                        imgVoiceSHP.Visible = True
                        msIsNotifPrefIconVisible("IsImgVoiceSHP") = True
                        NotificPrefImagePosition(NotificationPref, imgVoiceSHP, msIsNotifPrefIconVisible.Item("IsImgPhoneSHP"), msIsNotifPrefIconVisible.Item("IsImgSMSSHP"))
                        mstooltipNotificRef.SetToolTip(imgVoiceSHP, ngVoiceToolTipMessage)

                    Case "CP"
                        imgVoiceCP.Visible = True
                        msIsNotifPrefIconVisible("IsImgVoiceCP") = True
                        NotificPrefImagePosition(NotificationPref, imgVoiceCP, msIsNotifPrefIconVisible.Item("IsImgPhoneCP"), msIsNotifPrefIconVisible.Item("IsImgSMSCP"))
                        mstooltipNotificRef.SetToolTip(imgVoiceCP, ngVoiceToolTipMessage)
                End Select


        End Select


    End Sub

    ''' <summary>
    ''' Picks the icon's left edge from three slots: 6870, 7245 and 7620 twips, each 375 twips
    ''' apart, which is 25 pixels at 96 DPI. An SMS icon takes the second slot when the phone icon
    ''' is visible, and the first otherwise. A voice icon moves one slot right for each visible
    ''' earlier icon.
    ''' </summary>
    Private Sub NotificPrefImagePosition(NotificationPref As String, ByRef NotificPrefIcon As PictureBox, IsImgPhoneVisible As Boolean, Optional IsImgSMSVisible As Boolean = False)

        ' Any value other than "ST" takes the voice branch; DisplayIcons calls this only with "ST"
        ' or "VR".
        If NotificationPref = "ST" Then
            If IsImgPhoneVisible Then
                NotificPrefIcon.Left = TwipsToPixelsX(7245)
            Else
                NotificPrefIcon.Left = TwipsToPixelsX(6870)
            End If
        Else
            ' For example, phone hidden and SMS shown for HP: the And test fails and the Or test
            ' passes. The voice icon goes to 7245, right beside the SMS icon at 6870.
            If IsImgPhoneVisible And IsImgSMSVisible Then
                NotificPrefIcon.Left = TwipsToPixelsX(7620)
            ElseIf IsImgPhoneVisible Or IsImgSMSVisible Then
                NotificPrefIcon.Left = TwipsToPixelsX(7245)
            Else
                NotificPrefIcon.Left = TwipsToPixelsX(6870)
            End If
        End If
    End Sub
#End Region

#End Region

End Class
