' Handles the person form's link to the enterprise master patient index and the ordering of its
' contact rows. CreateEMPIExternalID loads the form's demographic controls into the shared gcEMPI
' object. It then gets or reuses an external ID, links it to msPersonID and runs the other enabled
' indexes. The contact rows are a stack of cmdContact buttons at fixed twip positions. Demote
' clicks rearrange them through ReorderList, which moves the buttons and then lines up each row's
' phone, email, comment, extension-label and icon controls with its button. Most edits set
' mbDirty.
Option Strict Off
Option Explicit On

Imports System.Drawing.Text

Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Shared.ProviderLookup


Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.EventSettings

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' Picks one of three ways to get an external ID and link it to msPersonID through gcEMPI, so
    ''' msPersonID must already be set. In normal mode with a row chosen (SelectedIndex above 0),
    ''' the chosen row's external ID is linked. With PatSynchInd "Y", a new ID is always made.
    ''' Otherwise, an ID already stored for the person ends the work, and only when none is found is
    ''' one made or reused. Any error jumps to PROC_ERR.
    ''' </summary>
    Public Sub CreateEMPIExternalID()

        Dim sEMPIID As String

        On Error GoTo PROC_ERR

        With gcEMPI

            If .MPIMode = NGCEMPI.ngMPIMode.ngMPIModeNormal And .SelectedIndex > 0 Then
                .CreatePatientLink(msPersonID, .ReturnExternalID(.SelectedIndex))

                ' With a patient link created, we can now processes GOs for other enabled MPI's.
                .ProcessOtherEnabledMPIs(msPersonID)
            ElseIf .PatSynchInd = "Y" Then
                ' The index creates the external ID (NGMiniAdd), as the QRF check in
                ' frmAMPerson.34 does after setting the birth date and SSN.
                .DOB = txtBirthDate.Text
                .SSN = txtSSN.Text
                sEMPIID = .NGMiniAdd(Trim(txtFirst.Text), Trim(txtLast.Text), cboSex.Text, Trim(txtMiddle.Text))
                .CreatePatientLink(msPersonID, sEMPIID)

                ' With a patient link created, we can now processes GOs for other enabled MPI's.
                .ProcessOtherEnabledMPIs(msPersonID)
            Else
                ' GetExternalID looks up by NGPersonID and fills ExternalID. A non-empty result
                ' means the person is already linked, so the block below is skipped and nothing is
                ' created or linked.
                .NGPersonID = msPersonID
                .GetExternalID()
                If .ExternalID = vbNullString Then

                    ' if is a new person and user decided to use the existing external ID, or
                    ' if the configuration requires the user to use QRF 23
                    ' Set the .DOB property to the date in the textbox.
                    .DOB = txtBirthDate.Text
                    .SSN = txtSSN.Text
                    If gcEMPI.UseQrfInd = "Y" Then
                        'Set person number if we are reusing EMPI from an existing account.
                        .PersonNbr = msPersonNbr
                    End If
                    ' With UseQrfInd "N" a new ID is always created. With "Y" one is created only
                    ' when msExternalID is empty. Every other case, including a UseQrfInd value
                    ' other than "Y" or "N", links msExternalID as it stands.
                    If (msExternalID = vbNullString And gcEMPI.UseQrfInd = "Y") Or gcEMPI.UseQrfInd = "N" Then
                        ' Copies the full demographic set from the form, trimmed, before the add.
                        ' Birth date and SSN are set again here in trimmed form, replacing the
                        ' untrimmed values set just above.
                        gcEMPI.FirstName = Trim(txtFirst.Text)
                        gcEMPI.LastName = Trim(txtLast.Text)
                        gcEMPI.Gender = Trim(cboSex.Text)
                        gcEMPI.DOB = Trim(txtBirthDate.Text)
                        gcEMPI.SSN = Trim(txtSSN.Text)
                        gcEMPI.Address1 = Trim(txtAddress1(0).Text)
                        gcEMPI.Address2 = Trim(txtAddress2(0).Text)
                        gcEMPI.AliasName = Trim(txtNickname.Text)
                        gcEMPI.City = Trim(txtCity(0).Text)
                        gcEMPI.ExpiredDate = Trim(txtExpDate.Text)
                        gcEMPI.ExpiredIndicator = chkExpired.Checked
                        gcEMPI.HomePhone = Trim(txtContactPhone(0).Text)
                        gcEMPI.MaritalStatus = Trim(cboMrtlStat.Text)
                        gcEMPI.MiddleName = Trim(txtMiddle.Text)
                        gcEMPI.MothersMaidenName = Trim(txtMothersMaidenName.Text)
                        gcEMPI.Religion = Trim(cboReligion.Text)
                        gcEMPI.State = Trim(cboState(0).Text)
                        gcEMPI.WorkPhone = Trim(txtContactPhone(1).Text)
                        gcEMPI.Zip = Trim(txtZip(0).Text)
                        gcEMPI.Race = Trim(cboRace.Text)
                        gcEMPI.Ethnicity = Trim(cboEthnicity.Text)
                        gcEMPI.Language = Trim(cboLang.Text)
                        gcEMPI.Church = Trim(cboChurch.Text)

                        ' Clears any code values a previous use of the shared gcEMPI object left
                        ' set, so only the text descriptions from the combos go with this person.
                        gcEMPI.RaceCode = vbNullString
                        gcEMPI.LanguageCode = vbNullString
                        gcEMPI.EthnicityCode = vbNullString
                        gcEMPI.ChurchCode = vbNullString
                        gcEMPI.MaritalStatusCode = vbNullString
                        gcEMPI.ReligionCode = vbNullString

                        gcEMPI.Prefix = Trim(cboPrefix.Text)
                        gcEMPI.Suffix = Trim(cboSuffix.Text)
                        gcEMPI.HomePhoneComment = Trim(txtContactComment(0).Text)
                        gcEMPI.WorkPhoneComment = Trim(txtContactComment(1).Text)
                        gcEMPI.WorkPhoneExt = Trim(txtContactExt(1).Text)
                        gcEMPI.SecondHomePhone = Trim(txtContactPhone(3).Text)
                        gcEMPI.SecondHomePhoneComment = Trim(txtContactComment(3).Text)
                        ' The contact arrays do not share one index. Phone 3 is the second home
                        ' phone, and phone 4 is the mobile phone, whose comment sits at index 5.
                        ' Comment 4 belongs to the email row, the same layout ReorderList uses.
                        gcEMPI.MobilePhone = Trim(txtContactPhone(4).Text)
                        gcEMPI.MobilePhoneComment = Trim(txtContactComment(5).Text)
                        gcEMPI.Email = Trim(txtContactEmail.Text)
                        gcEMPI.AddressType = Trim(cboAddressType.Text)
                        ' The address type ID comes from the TagVariant of the selected
                        ' address-type item, not from its visible text.
                        gcEMPI.AddressTypeID = Trim(cboAddressType.Items.Item(cboAddressType.SelectedIndex).TagVariant)
                        sEMPIID = gcEMPI.NGMiniAdd(Trim(txtFirst.Text), Trim(txtLast.Text), cboSex.Text, Trim(txtMiddle.Text))

                    Else
                        sEMPIID = msExternalID
                    End If
                    ' The create path and the reuse path both end in the same link and follow-up
                    ' processing.
                    .CreatePatientLink(msPersonID, sEMPIID)

                    ' With a patient link created, we can now processes GOs for other enabled MPI's.
                    .ProcessOtherEnabledMPIs(msPersonID)
                End If
            End If
        End With
PROC_EXIT:
        Exit Sub

' Reports the error with the form's type name and this method's name, then leaves through
' PROC_EXIT without retrying.
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateEMPIExternalID")
        GoTo PROC_EXIT
    End Sub
    ''' <summary>
    ''' Typing in the box and closing the drop-down are both routed through the click handler, so
    ''' all three paths apply the same event setting and mark the form dirty.
    ''' </summary>
    Private Sub cboContactPref_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContactPref.Change

        cboContactPref_ClickEvent(cboContactPref, New System.EventArgs())
    End Sub
    Private Sub cboContactPref_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContactPref.ClickEvent
        ' UseObject is passed this combo with the fixed value 13. Unlike the system-alert check
        ' box, this sets the dirty flag even while mbLoading is true.
        gcEventsSettings.UseObject(cboContactPref, 13, Nothing)
        mbDirty = True
    End Sub
    Private Sub cboContactPref_CloseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboContactPref.CloseUp

        cboContactPref_ClickEvent(cboContactPref, New System.EventArgs())
    End Sub
    Private Sub chkContactSysAlert_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkContactSysAlert.CheckStateChanged
        ' State changes made while the form is loading are ignored, so only later changes mark the
        ' form dirty.
        If Not mbLoading Then
            mbDirty = True
        End If
    End Sub
    ''' <summary>
    ''' Marks the form dirty only when gcSecurity allows the PermPosOperation with value 551 and the
    ''' dropped item is a MITAREXFpBtn. No rows are moved here.
    ''' </summary>
    Private Sub cmdContact_DragDrop(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs)
        If gcSecurity.CheckOperation(CType(551, PermPosOperation)) Then
            If TypeOf eventSender Is MITAREXFpBtn Then
                mbDirty = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Moves contact button iStartPos into the slot held by iEndPos, shifts every button between
    ''' the two slots one slot toward the vacated one, then realigns the row controls. Slots in
    ''' twips, top to bottom, are 4065, 4425, 4785, 5145, 5505 and 5850. Example: with start at 4065
    ''' and end at 4785, start moves to 4785, the button at 4425 goes to 4065 and the one at 4785
    ''' goes to 4425. A button at any twip value other than these falls through the Select Case and
    ''' stays put.
    ''' </summary>
    Private Sub ReorderList(ByRef iStartPos As Short, ByRef iEndPos As Short)

        Dim iLoop As Short
        Dim iTwips As Short, iNewTwips As Short

        ' Both positions are captured before the start button moves, since the range tests below
        ' need its original slot.
        iTwips = VB6.PixelsToTwipsY(cmdContact(iStartPos).Top)
        iNewTwips = VB6.PixelsToTwipsY(cmdContact(iEndPos).Top)
        cmdContact(iStartPos).Top = cmdContact(iEndPos).Top
        ' Moving down: the other buttons in the inclusive range shift up one slot. The start
        ' button already sits at the new position but is skipped by its index.
        If iTwips < iNewTwips Then
            For iLoop = 0 To cmdContact.Count - 1 Step 1
                With cmdContact(iLoop)
                    If VB6.PixelsToTwipsY(.Top) >= iTwips And VB6.PixelsToTwipsY(.Top) <= iNewTwips Then
                        If iLoop = iStartPos Then
                            'skip
                        Else
                            Select Case VB6.PixelsToTwipsY(.Top)
                                Case 4425
                                    .Top = VB6.TwipsToPixelsY(4065)
                                Case 4785
                                    .Top = VB6.TwipsToPixelsY(4425)
                                Case 5145
                                    .Top = VB6.TwipsToPixelsY(4785)
                                Case 5505
                                    .Top = VB6.TwipsToPixelsY(5145)
                                Case 5850
                                    .Top = VB6.TwipsToPixelsY(5505)
                            End Select
                        End If

                    End If
                End With
            Next iLoop
        Else
            ' Moving up: the other buttons between the new and old positions shift down one slot.
            For iLoop = 0 To cmdContact.Count - 1 Step 1
                With cmdContact(iLoop)
                    If VB6.PixelsToTwipsY(.Top) <= iTwips And VB6.PixelsToTwipsY(.Top) >= iNewTwips Then
                        If iLoop = iStartPos Then
                            'skip
                        Else
                            Select Case VB6.PixelsToTwipsY(.Top)
                                Case 4065
                                    .Top = VB6.TwipsToPixelsY(4425)
                                Case 4425
                                    .Top = VB6.TwipsToPixelsY(4785)
                                Case 4785
                                    .Top = VB6.TwipsToPixelsY(5145)
                                Case 5145
                                    .Top = VB6.TwipsToPixelsY(5505)
                                Case 5505
                                    .Top = VB6.TwipsToPixelsY(5850)
                            End Select
                        End If

                    End If
                End With
            Next iLoop
        End If

        ' Second pass: each row's controls follow their button, matched by the button's caption
        ' against the description constants. A caption matching none of them moves nothing.
        For iLoop = 0 To cmdContact.Count - 1 Step 1
            With cmdContact
                Select Case .Item(iLoop).Text
                    Case ngHomePhoneDesc
                        txtContactPhone(0).Top = cmdContact(iLoop).Top
                        txtContactComment(0).Top = cmdContact(iLoop).Top
                        imgPhoneHP.Top = cmdContact(iLoop).Top
                        imgVoiceHP.Top = cmdContact(iLoop).Top
                        imgSmsHP.Top = cmdContact(iLoop).Top
                    Case ngDayPhoneDesc
                        txtContactPhone(1).Top = cmdContact(iLoop).Top
                        ' Extension labels sit 8 pixels below their row's Top.
                        lblLabel(55).Top = cmdContact(iLoop).Top + 8
                        txtContactExt(1).Top = cmdContact(iLoop).Top
                        txtContactComment(1).Top = cmdContact(iLoop).Top
                        imgPhoneDP.Top = cmdContact(iLoop).Top
                        imgVoiceDP.Top = cmdContact(iLoop).Top
                        imgSmsDP.Top = cmdContact(iLoop).Top
                    Case ngAltPhoneDesc
                        txtContactPhone(2).Top = cmdContact(iLoop).Top
                        lblLabel(56).Top = cmdContact(iLoop).Top + 8
                        txtContactExt(2).Top = cmdContact(iLoop).Top
                        txtContactComment(2).Top = cmdContact(iLoop).Top
                        imgPhoneAP.Top = cmdContact(iLoop).Top
                        imgVoiceAP.Top = cmdContact(iLoop).Top
                        imgSmsAP.Top = cmdContact(iLoop).Top
                    Case ngSecHomePhoneDesc
                        txtContactPhone(3).Top = cmdContact(iLoop).Top
                        txtContactComment(3).Top = cmdContact(iLoop).Top
                        imgPhoneSHP.Top = cmdContact(iLoop).Top
                        imgVoiceSHP.Top = cmdContact(iLoop).Top
                        imgSmsSHP.Top = cmdContact(iLoop).Top

                    Case ngEmailDesc
                        ' The email row uses comment box 4, while the cell phone row below uses
                        ' comment box 5.
                        txtContactEmail.Top = cmdContact(iLoop).Top
                        txtContactComment(4).Top = cmdContact(iLoop).Top
                        imgEmail.Top = cmdContact(iLoop).Top


                    Case ngCellPhoneDesc
                        txtContactPhone(4).Top = cmdContact(iLoop).Top
                        txtContactComment(5).Top = cmdContact(iLoop).Top
                        imgPhoneCP.Top = cmdContact(iLoop).Top
                        imgVoiceCP.Top = cmdContact(iLoop).Top
                        imgSmsCP.Top = cmdContact(iLoop).Top
                End Select
            End With
        Next
    End Sub
    ''' <summary>
    ''' The two cursor images are Static, so they are built on the first drag-over and reused.
    ''' SetupImage is given each new 1x1 bitmap with an image name. With Option Strict Off, DragIcon
    ''' is set on the sender by late binding: an up-down cursor over a MITAREXFpBtn, a no-entry
    ''' cursor over anything else.
    ''' </summary>
    Private Sub cmdContact_DragOver(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs) Handles cmdContact.DragOverEvent
        Static ImgCUp As System.Drawing.Image = Nothing
        Static ImgNo As System.Drawing.Image = Nothing
        If ImgCUp Is Nothing Then
            ImgCUp = New System.Drawing.Bitmap(1, 1)
            ImgNo = New System.Drawing.Bitmap(1, 1)
            Call MITAREXImages.SetupImage(ImgCUp, "CURSOR_UPDOWN")
            Call MITAREXImages.SetupImage(ImgNo, "CURSOR_NO")
        End If
        If TypeOf eventSender Is MITAREXFpBtn Then
            eventSender.DragIcon = ImgCUp
        Else
            eventSender.DragIcon = ImgNo
        End If
    End Sub

    ''' <summary>
    ''' cmdDemote is a control array. Index 2 hands off to MoveAcctSlidingFee(False), index 1 sends
    ''' the selected contact row to the bottom slot, and any other index moves it down one slot.
    ''' Every path that reaches the end marks the form dirty.
    ''' </summary>
    Private Sub cmdDemote_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDemote.ClickEvent
        Dim iEndPos As Short
        Dim iLoop As Short
        Dim iIndex As Short
        Dim iTwips As Short

        iIndex = cmdDemote.GetIndex(eventSender)

        If iIndex = 2 Then
            MoveAcctSlidingFee(False)
        Else
            'return without setting the focus if phone has already reached its lowest position
            If VB6.PixelsToTwipsY(cmdContact(miContactIndex).Top) = 5850 Then
                ' A row at 5850 is already in the last slot, so the user is warned and the jump
                ' skips both the layout change and mbDirty.
                gcMisc.ShowMessageBox("The selected item cannot be demoted further.", MsgBoxStyle.Exclamation, "")
                GoTo PROC_EXIT
            End If

            If iIndex = 1 Then
                ' Finds the button holding the bottom slot. ReorderList then shifts every row
                ' below the selected one up by one.
                For iLoop = 0 To cmdContact.Count - 1 Step 1
                    If VB6.PixelsToTwipsY(cmdContact(iLoop).Top) = 5850 Then
                        iEndPos = iLoop
                    End If
                Next iLoop
                ReorderList(miContactIndex, iEndPos)

            Else
                ' Maps the current slot to the next one down; for example, 4425 gives 4785. The
                ' button found there trades places with the selected one, because ReorderList over
                ' two adjacent slots is a swap.
                Select Case VB6.PixelsToTwipsY(cmdContact(miContactIndex).Top)
                    Case 4065
                        iTwips = 4425
                    Case 4425
                        iTwips = 4785
                    Case 4785
                        iTwips = 5145
                    Case 5145
                        iTwips = 5505
                    Case 5505
                        iTwips = 5850
                End Select

                For iLoop = 0 To cmdContact.Count - 1 Step 1
                    If VB6.PixelsToTwipsY(cmdContact(iLoop).Top) = iTwips Then
                        iEndPos = iLoop
                    End If
                Next iLoop
                ReorderList(miContactIndex, iEndPos)

            End If

            ' Focus goes to the selected row's input. Contact indexes 0 to 3 use the phone box
            ' with the same index, 4 uses the email box, and anything above 4 uses phone box 4.
            If miContactIndex < 5 Then
                If miContactIndex = 4 Then
                    txtContactEmail.Focus()
                Else
                    txtContactPhone(miContactIndex).Focus()
                End If
            Else
                txtContactPhone(4).Focus()
            End If
        End If
        mbDirty = True
PROC_EXIT:
        Exit Sub

    End Sub
End Class
