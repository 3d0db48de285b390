' Prepares the person form's controls: it selects the first tab, applies the shared form defaults,
' gives buttons and picture controls their images, and shows or hides buttons depending on
' auto-flow and the modification mode. It registers the SSN box and the contact phone boxes with
' the shared event settings, so their input is masked or cleaned up. It also clears the column
' preference flags, builds the window icon from the lookup image and labels the contact buttons.
' Finally it docks the ImageGear picture control inside the demographics panel. FormUseObjects
' reads mbAutoFlow, msButtonType, meMode and msPersonID, so these must be set before it runs.
Imports GalraNo.Epm.Base
Imports ImageGear.Core
Imports System.Xml.XPath
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.ListBox

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm

#Region "Constants"
#Region "Modification Mode Enumeration"
#End Region

    ' This is used to decide whether or not to add the column to the list box if the user hits cancel.

    Private Const ngHomePhoneDesc As String = "Home Phone"
    ''' <summary>
    ''' These captions label cmdContact buttons 0 through 5 in FormUseObjects, in the order declared
    ''' here, beginning with the home phone caption above.
    ''' </summary>
    Private Const ngDayPhoneDesc As String = "Day Phone"
    Private Const ngAltPhoneDesc As String = "Alternate Phone"
    Private Const ngSecHomePhoneDesc As String = "Secondary Hm Phone"
    Private Const ngEmailDesc As String = "E-Mail"
    Private Const ngCellPhoneDesc As String = "Cell Phone"

#End Region

    ''' <summary>
    ''' Bitmap.GetHicon allocates an unmanaged icon handle that garbage collection does not free, so
    ''' this user32 call releases it once the form has its own copy.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

#Region "Form Specific Routines"
    Private Sub FormUseObjects()
        'This should go first, because all the control arrays (toolbar buttons) are initially being created at runtime(Bug 23612)
        tabPerson.SelectedIndex = 0
        lstSelectRaceOrder.Visible = False
        ' STAR # 24755 - Set the form defaults.
        modPersonLookup.gcMisc.SetFormDefaults(Me, True)

        ' The eight menu buttons, indices 0 to 7, get identical setup, so cmdMenu must hold at
        ' least eight elements or indexing throws.
        Call MITAREXImages.SetupCommandButton(cmdMenu(0), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(1), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(2), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(3), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(4), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(5), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(6), "")
        Call MITAREXImages.SetupCommandButton(cmdMenu(7), "")
        Call MITAREXImages.SetupCommandButton(cmdCancel, "")
        Call MITAREXImages.SetupCommandButton(cmdOK, "")
        Call MITAREXImages.SetupCommandButton(cmdCopyDemo, "")
        Call MITAREXImages.SetupImage(imgLookup, "Rolodex")
        Call MITAREXImages.SetupImage(imgEmailChk, "Email")
        Call MITAREXImages.SetupImage(imgPhoneChk, "Phone")
        Call MITAREXImages.SetupImage(imgSmsChk, "Talk")
        Call MITAREXImages.SetupImage(imgVoiceChk, "Voice")
        Call MITAREXImages.SetupImage(imgEmail, "Email")
        ' Each phone row has a phone, a voice and a talk image, and every row uses the same three
        ' image keys as the check images above.
        Call MITAREXImages.SetupImage(imgPhoneHP, "Phone")
        Call MITAREXImages.SetupImage(imgPhoneDP, "Phone")
        Call MITAREXImages.SetupImage(imgPhoneAP, "Phone")
        Call MITAREXImages.SetupImage(imgPhoneSHP, "Phone")
        Call MITAREXImages.SetupImage(imgPhoneCP, "Phone")
        Call MITAREXImages.SetupImage(imgVoiceHP, "Voice")
        Call MITAREXImages.SetupImage(imgVoiceDP, "Voice")
        Call MITAREXImages.SetupImage(imgVoiceAP, "Voice")
        Call MITAREXImages.SetupImage(imgVoiceSHP, "Voice")
        Call MITAREXImages.SetupImage(imgVoiceCP, "Voice")
        Call MITAREXImages.SetupImage(imgSmsHP, "Talk")
        Call MITAREXImages.SetupImage(imgSmsDP, "Talk")
        Call MITAREXImages.SetupImage(imgSmsAP, "Talk")
        Call MITAREXImages.SetupImage(imgSmsSHP, "Talk")
        Call MITAREXImages.SetupImage(imgSmsCP, "Talk")
        'Bug 35881 Show Non-Verified Images feature should not be available if ScanMachine is not installed
        Call MITAREXImages.SetupImage(pHide, "LISTHIDE-16")
        ' These three who-and-when buttons may be hidden again further down when there is no
        ' existing person.
        Call MITAREXImages.SetupCommandButton(cmdWhoWhen(0), "WHOWHENSMALL")
        Call MITAREXImages.SetupCommandButton(cmdWhoWhen(1), "WHOWHENSMALL")
        Call MITAREXImages.SetupCommandButton(cmdWhoWhen(2), "WHOWHENSMALL")

        ' 424954 27 Jan 2005
        Call MITAREXImages.SetupCommandButton(cmdPromote(2), "UP")
        ' The arrays don't line up: promote index 0 carries the "all" image, while on demote it is
        ' index 1, so both arrays must change together.
        Call MITAREXImages.SetupCommandButton(cmdPromote(1), "UP")
        Call MITAREXImages.SetupCommandButton(cmdPromote(0), "UPALL")
        Call MITAREXImages.SetupCommandButton(cmdDemote(0), "DOWN")
        Call MITAREXImages.SetupCommandButton(cmdDemote(1), "DOWNALL")
        Call MITAREXImages.SetupCommandButton(cmdDemote(2), "DOWN")

        ' 505676 17 Aug 2010
        Call MITAREXImages.SetupCommandButton(cmdHOH, "DRILL")
        Call MITAREXImages.SetupCommandButton(cmdPCPLookup, "FLASHLIGHT")
        Call MITAREXImages.SetupCommandButton(cmdPDPLookup, "FLASHLIGHT")
		' bug# 36671
        'Image that highlights the tab when requird by group level config
        MITAREXImages.SetupImage(pRequiredImg, "REQUIREDTAB")

        ' In auto-flow the arrow sits 6 pixels left of Cancel and the flow button sits flush
        ' against the arrow; e.g. Cancel.Left 500 and arrow width 24 give arrow.Left 470, and flow
        ' width 80 gives flow.Left 390. OK is hidden, so these buttons take its place.
        If mbAutoFlow Then
            Call MITAREXImages.SetupCommandButton(cmdArrow, "")
            Call MITAREXImages.SetupCommandButton(cmdFlow, msButtonType)
            cmdArrow.Left = cmdCancel.Left - cmdArrow.Width - 6
            cmdFlow.Left = cmdArrow.Left - cmdFlow.Width
            cmdOK.Visible = False 'Bug #55001
        Else
            cmdArrow.Visible = False
            cmdFlow.Visible = False
        End If

        With modPersonLookup.gcMisc
        End With

        ' The practice preference is read with a default of False, so SSN input is masked only
        ' when the preference is true; otherwise the SSN is just cleaned up.
        With modPersonLookup.gcEventsSettings
            'PSS ID - 00002627
            If CBool(modPersonLookup.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.GetPracticePrefID_EnableSSNMask, False)) = True Then
                modPersonLookup.gcEventsSettings.UseObject(txtSSN, GalraNo.Epm.Components.EventSettings.EventAction.MaskSSN, Nothing)
            Else
                modPersonLookup.gcEventsSettings.UseObject(txtSSN, GalraNo.Epm.Components.EventSettings.EventAction.CleanupSSn, Nothing)
            End If
            'End PSS ID - 00002627
            .UseObject(txtContactPhone(0), GalraNo.Epm.Components.EventSettings.EventAction.Phone_CleanUp, Nothing)
            ' Together with index 0 above, contact phone boxes 0 through 4 all get the phone
            ' cleanup action.
            .UseObject(txtContactPhone(1), GalraNo.Epm.Components.EventSettings.EventAction.Phone_CleanUp, Nothing)
            .UseObject(txtContactPhone(2), GalraNo.Epm.Components.EventSettings.EventAction.Phone_CleanUp, Nothing)
            .UseObject(txtContactPhone(3), GalraNo.Epm.Components.EventSettings.EventAction.Phone_CleanUp, Nothing)
            .UseObject(txtContactPhone(4), GalraNo.Epm.Components.EventSettings.EventAction.Phone_CleanUp, Nothing)
        End With

        ' Only indices 1 to 4 of the column preference flags are cleared here.
        mabColumnPreferencesDirty(1) = False
        mabColumnPreferencesDirty(2) = False
        mabColumnPreferencesDirty(3) = False
        mabColumnPreferencesDirty(4) = False

        ' Indicates which event status to use.
        miEMPIStatus = 1

        'need to call this just like thePMA has always
        Dim hIcon As IntPtr = CType(imgLookup.Image, System.Drawing.Bitmap).GetHicon
        ' Icon.FromHandle does not own hIcon, so the icon is cloned before the temporary is
        ' disposed and the handle destroyed. Without the clone, the form icon would point at a
        ' freed handle.
        Using tmpIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(hIcon)
            Me.Icon = CType(tmpIcon.Clone(), System.Drawing.Icon)
        End Using
        DestroyIcon(hIcon)

        'if show age, set to null
        txtAge.Text = vbNullString
        ' The age box is emptied and given the shared disabled background color, looked up by its
        ' name.
        txtAge.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)

        ' STAR# 12476 - Hides the 3 lookup featurs of the who & when.
        If meMode = ModificationMode.ngAddPatient Or
            meMode = ModificationMode.ngAddPerson Or
            msPersonID = vbNullString Then
            ' VB's Or evaluates all three tests. Any add mode or an empty person ID means there is
            ' no stored record, so all three who-and-when buttons are hidden.
            cmdWhoWhen(0).Visible = False
            cmdWhoWhen(1).Visible = False
            cmdWhoWhen(2).Visible = False
        End If

        '****** BELOW ARE BUTTONS BELONG TO CONTROL ARRAY cmdContact *******
        ' THEIR INDEX 0 - 5 MAP TO COMBO BOXS INDEX
        cmdContact(0).Text = ngHomePhoneDesc
        cmdContact(1).Text = ngDayPhoneDesc
        cmdContact(2).Text = ngAltPhoneDesc
        cmdContact(3).Text = ngSecHomePhoneDesc
        cmdContact(4).Text = ngEmailDesc
        cmdContact(5).Text = ngCellPhoneDesc

        ' The panel goes into pnlDemo and igPic goes into the panel, both with Dock Fill, so the
        ' picture fills the demographics panel.
        pnlDemo.Controls.Add(igPicPanel)

        With igPicPanel
            .BackColor = SystemColors.Control
            .BorderStyle = BorderStyle.Fixed3D
            .Name = "igPicPanel"
            .Dock = DockStyle.Fill
            .TabIndex = 278
            .Controls.Add(igPic)
        End With

        With igPic
            .Dock = DockStyle.Fill
            .BackColor = SystemColors.Control
            .BorderStyle = BorderStyle.None
            .Display = Nothing
            .Name = "igPic"
            .Page = Nothing
            ' Dock Fill sizes the control from its parent at layout, so this 150 by 150 size only
            ' holds until then.
            .Size = New System.Drawing.Size(150, 150)
            .TabIndex = 279
        End With

        ' The picture background is reset only after igPic has been placed inside its panel.
        ResetPatientPictureBackground()

    End Sub
#End Region

End Class
