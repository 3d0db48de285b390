' Event handlers and helpers for a person lookup form. Typing in the search fields re-runs
' ValidateSearch and sets mbTextValueChanged, and pressing Enter in most fields runs the same
' search as cmdFind. The provider field forwards its focus and key events to mcProviderSearch, and
' when focus leaves it, SetProvider copies the chosen list row into msProvider. A second group
' switches the form into and out of external MPI search mode: EnableMPISearchMode saves the
' current mode in mePrevSearchMode before switching, and DisableMPISearchMode restores it.
' SetExtMPIPatientData copies the form's fields into the shared gcEMPI object.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements System.Windows.Forms.IMessageFilter

#Region "Windows Form Designer generated code "
#End Region

    Private Sub txtLast_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLast.TextChanged

        ' While mbLoading is set, text assigned by code neither triggers validation nor sets
        ' mbTextValueChanged.
        If mbLoading Then Exit Sub

        ' Validation runs only when the field drops below two characters. Typing "Smi" validates
        ' after "S" (length 1) but not after "Sm" or "Smi", and deleting back to "S" or to empty
        ' validates again.
        If Len(txtLast.Text) < 2 Then
            ValidateSearch()
        End If

        gcEventsSettings.CapitalizeFirstCharacter(txtLast)  ' Capitalize the first character when typed.

        ' Set on every change, including the short ones that also triggered validation.
        mbTextValueChanged = True

    End Sub

    Private Sub txtLast_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtLast.KeyPress

        ' Keys.Enter has the value 13, which matches the carriage-return character that KeyPress
        ' reports for Enter.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter runs the same search as clicking Find.
        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        ' The code is written back and a value of 0 marks the key as handled, following the VB6
        ' KeyAscii convention where 0 cancels a keystroke.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtMedRec_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMedRec.TextChanged

        If mbLoading Then Exit Sub

        ' Same under-two-characters validation rule as the name fields. This field has no
        ' capitalization step.
        If Len(txtMedRec.Text) < 2 Then
            ValidateSearch()
        End If

        mbTextValueChanged = True

    End Sub

    Private Sub txtMedRec_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMedRec.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            ' A fast-path search that has already started makes Enter do nothing here, so the
            ' search is not launched a second time.
            If mbFastPathSearchInitiated Then Exit Sub

            ' With the field empty, Enter does nothing, unlike the name fields where Enter always
            ' runs Find.
            If txtMedRec.Text <> vbNullString Then
                ' SetupFastPathMode runs before the click so that the search started by
                ' cmdFind_Click sees whatever state it sets.
                SetupFastPathMode()
                cmdFind_Click(cmdFind, New System.EventArgs())
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtMiddle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMiddle.TextChanged

        If mbLoading Then Exit Sub

        If Len(txtMiddle.Text) < 2 Then
            ValidateSearch()
        End If

        gcEventsSettings.CapitalizeFirstCharacter(txtMiddle)  ' Capitalize the first character when typed.

        mbTextValueChanged = True

    End Sub

    Private Sub txtMiddle_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMiddle.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtPolicyNbr_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPolicyNbr.TextChanged

        If mbLoading Then Exit Sub

        If Len(txtPolicyNbr.Text) < 2 Then
            ValidateSearch()
        End If

        mbTextValueChanged = True

    End Sub

    Private Sub txtPolicyNbr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPolicyNbr.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtPrev_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrev.TextChanged

        ' Unlike most fields in this form, there is no mbLoading check, so this runs even while
        ' the form is loading.
        If Len(txtPrev.Text) < 2 Then
            ValidateSearch()
        End If

        gcEventsSettings.CapitalizeFirstCharacter(txtPrev)    ' Capitalize the first character when typed.

        mbTextValueChanged = True

    End Sub

    Private Sub txtMaidenName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaidenName.TextChanged

        ' Like txtPrev, there is no mbLoading check here.
        If Len(txtMaidenName.Text) < 2 Then
            ValidateSearch()
        End If

        gcEventsSettings.CapitalizeFirstCharacter(txtMaidenName)    ' Capitalize the first character when typed.

        mbTextValueChanged = True

    End Sub

    Private Sub txtPrev_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPrev.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtMaidenName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMaidenName.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtProvider_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvider.TextChanged

        If mbLoading Then Exit Sub

        ' Every change validates, not just changes that leave the field under two characters.
        ValidateSearch()
    End Sub

    Private Sub txtProvider_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvider.Enter
        ' Focus and key events are passed to mcProviderSearch, which drives the provider search
        ' list behind this box.
        mcProviderSearch.TextBoxGotFocus()
    End Sub

    Private Sub txtProvider_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtProvider.KeyDown

        ' Modifier bits in KeyData start at &H10000 (Shift), &H20000 (Control) and &H40000 (Alt),
        ' so dividing yields the VB6-style mask. For example, Ctrl+Shift+A is &H30041, and &H30041
        ' \ &H10000 gives 3.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        mcProviderSearch.TextBoxKeyDown(eventArgs, Shift)

    End Sub

    Private Sub txtProvider_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtProvider.KeyPressEvent
        mcProviderSearch.TextBoxKeyPress(eventArgs)
    End Sub

    Private Sub txtProvider_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtProvider.Leave

        mcProviderSearch.TextBoxLostFocus()
        ' SetProvider runs after mcProviderSearch handles the focus loss, so it reads the list as
        ' that handler leaves it.
        SetProvider()

    End Sub

    ''' <summary>
    ''' Sets msProvider to the first-column text of the selected lstSearch row when the box has text
    ''' and the list has entries; otherwise it sets msProvider to an empty string.
    ''' </summary>
    Private Sub SetProvider()

        If txtProvider.Text = vbNullString Then
            msProvider = vbNullString

        ElseIf Me.lstSearch.ListCount > 0 And txtProvider.Text <> vbNullString Then
            ' Column 0 of the row at ListIndex is the value stored. The box text itself is not
            ' stored.
            msProvider = lstSearch.List(lstSearch.ListIndex, 0).Text

        Else
            msProvider = vbNullString

        End If

    End Sub

    ''' <summary>
    ''' Mirrors SetProvider for the user-defined search box, storing the first-column text of the
    ''' selected lstUDSearch row in msUDPersonSearch.
    ''' </summary>
    Private Sub SetUDPersonSearch()

        If txtUDSearch.Text = vbNullString Then
            msUDPersonSearch = vbNullString

        ElseIf Me.lstUDSearch.ListCount > 0 And txtUDSearch.Text <> vbNullString Then
            msUDPersonSearch = lstUDSearch.List(lstUDSearch.ListIndex, 0).Text

        Else
            msUDPersonSearch = vbNullString

        End If

    End Sub

    Private Sub txtRoom_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRoom.TextChanged

        If mbLoading Then Exit Sub

        ' Room changes only affect validation; they do not set mbTextValueChanged.
        If Len(txtRoom.Text) < 2 Then
            ValidateSearch()
        End If

    End Sub

    Private Sub txtSiteID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSiteID.TextChanged

        If mbLoading Then Exit Sub

        ' The length is measured after trimming, so "  5" counts as one character and triggers
        ' validation.
        If Len(Trim(txtSiteID.Text)) < 2 Then
            ValidateSearch()
        End If

    End Sub

    Private Sub txtSiteID_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSiteID.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            cmdFind_Click(cmdFind, New System.EventArgs())
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtSSN_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSSN.TextChanged

        If mbLoading Then Exit Sub

        If Len(Trim(txtSSN.Text)) < 2 Then
            ValidateSearch()
        End If

        mbTextValueChanged = True

    End Sub

    Private Sub txtSSN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSSN.Enter
        ' Puts the caret at the start of the field whenever it gains focus.
        txtSSN.SelectionStart = 0
    End Sub

    Private Sub txtSSN_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSSN.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Enter Then
            ' Same fast-path guard and ordering as the medical record field: nothing happens if a
            ' fast-path search has started or if the field is empty.
            If mbFastPathSearchInitiated Then Exit Sub

            If txtSSN.Text <> vbNullString Then
                SetupFastPathMode()
                cmdFind_Click(cmdFind, New System.EventArgs())
            End If
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads gcEMPI with the current search field values for an external MPI query, then clears
    ''' mclstListing. Any error goes to MMErrorMsg and skips the list clear.
    ''' </summary>
    Private Sub SetExtMPIPatientData()
        On Error GoTo SetExtMPIPatientData_Error

        With gcEMPI

            .LogEvent(TypeName(Me), "SetExtMPIPatientData", "SetExtMPIPatientData called")

            ' The date is formatted for the database only when the masked box holds raw input. A
            ' blank mask gives an empty string instead of formatting empty text.
            If txtBirthDate.RawData <> vbNullString Then
                .DOB = gcODBC.DBFormat(txtBirthDate.Text, GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False)
            Else
                .DOB = vbNullString
            End If

            If txtDOBSecure.RawData <> vbNullString Then
                .SecureDOB = gcODBC.DBFormat(txtDOBSecure.Text, GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDate, False)
            Else
                .SecureDOB = vbNullString
            End If
            .City = txtCity.Text
            .FirstName = txtFirst.Text
            .HomePhone = txtHomePhone.Text
            .LastName = txtLast.Text

            ' ExternalID is assigned only when UseQrfInd is "Y". Otherwise gcEMPI keeps whatever
            ' ExternalID it already held.
            If gcEMPI.UseQrfInd = "Y" Then
                .ExternalID = txtExternalID.Text
            End If

            'This was causing an exception when ExtId and Med rec where left blank. (000156) we will only pass MRN when EXTID is empty
            If Trim(txtExternalID.Text) <> vbNullString Then
                .MRN = txtExternalID.Text
            Else
                .MRN = txtMedRec.Text
            End If
            .MiddleName = txtMiddle.Text
            .SSN = txtSSN.Text
            .Age = txtAge.Text
            ' When no sex is selected, Gender is not touched, so any earlier value on gcEMPI
            ' remains.
            If cboSex.ListIndex <> -1 Then
                .Gender = gcMisc.MMGetCurrentComboValue(cboSex, 1, cboSex.ListIndex)
            End If
            .Address1 = txtAddress1.Text
            .Address2 = txtAddr2.Text
            .State = txtState.Text
            .Zip = txtZipCode.Text
            .Prefix = txtPrefix.Text
            .Suffix = txtSuffix.Text
            .MothersMaidenName = txtMaidenName.Text
            .MaritalStatus = txtMaritalStatus.Text
            .WorkPhone = txtWorkPhone.Text
            .Country = txtCountry.Text
            .County = txtCounty.Text
            ' Only Checked gives True. Unchecked and Indeterminate both give False.
            .ExpiredIndicator = IIf(Me.chkExpired.CheckState = System.Windows.Forms.CheckState.Checked, True, False)

        End With
        ' The result list is cleared only after every field has been copied. An error jumps past
        ' this line.
        mclstListing.Clear()
        Exit Sub
SetExtMPIPatientData_Error:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "SetExtMPIPatientData")

    End Sub

    ''' <summary>
    ''' Switches the form into external MPI search: it sets the title and Find caption, shows column
    ''' 39, records the previous mode and reformats the form.
    ''' </summary>
    Private Sub EnableMPISearchMode()
        On Error GoTo EnableMPISearchMode_Error

        Dim lsAD As String

        With gcEMPI

            .LogEvent(TypeName(Me), "EnableMPISearchMode", "Enable external MPI search mode.")

            ' The title suffix is " EMPI" when UseQrfInd is "Y" and TrustedLinkInd is not "P", and
            ' " EAD" when UseQrfInd is not "Y". When UseQrfInd is "Y" and TrustedLinkInd is "P",
            ' the suffix is empty.
            If (gcEMPI.UseQrfInd = "Y") And (gcEMPI.TrustedLinkInd <> "P") Then
                lsAD = " EMPI"
            ElseIf gcEMPI.UseQrfInd <> "Y" Then
                lsAD = " EAD"
            Else
                lsAD = ""
            End If

            ' The title is chosen from meSearchMode before it is overwritten below. For example,
            ' guarantor mode with the " EMPI" suffix gives InterfaceType & " EMPI Guarantor
            ' Lookup".
            Select Case meSearchMode
                Case SearchMode.ngSearchContact
                    Me.Text = gcEMPI.InterfaceType & lsAD & " Contact Lookup"

                Case SearchMode.ngSearchHOH
                    Me.Text = gcEMPI.InterfaceType & lsAD & " Head of Household Lookup"

                Case SearchMode.ngSearchGuarantor
                    Me.Text = gcEMPI.InterfaceType & lsAD & " Guarantor Lookup"

                Case SearchMode.ngSearchRelationship
                    Me.Text = gcEMPI.InterfaceType & lsAD & " Relationship Lookup"

                Case Else
                    Me.Text = gcEMPI.InterfaceType & lsAD & " Patient Lookup"
            End Select

            ' Find stays disabled and the arrow button hidden while fields are reconfigured. Find
            ' is re-enabled once setup is done.
            cmdFind.Enabled = False
            Me.cmdArrow.Visible = False

            If (gcEMPI.TrustedLinkInd <> "P") Then
                EnableExtMPIUnsupportedFields()
            End If

            Me.cmdFind.Enabled = True
            ' Column 39 is given a width of 40 in this mode. DisableMPISearchMode sets it back to
            ' 0.
            Me.mclstListing.ColumnWidth(39) = 40

            ' The previous mode must be saved before meSearchMode is replaced, or
            ' DisableMPISearchMode would restore ngSearchExternalMPI.
            mePrevSearchMode = meSearchMode
            meSearchMode = SearchMode.ngSearchExternalMPI

            GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(pEarth, "LISTINTERNETSENT")
            ' FormatForm runs after the mode switch, so it formats the form for external MPI mode.
            FormatForm()

            ' "&" makes F the access key. When UseQrfInd is "Y" and TrustedLinkInd is "P", the
            ' button keeps its existing caption.
            If (gcEMPI.UseQrfInd = "Y") And (gcEMPI.TrustedLinkInd <> "P") Then
                cmdFind.Text = "EMPI &Find"
            ElseIf gcEMPI.UseQrfInd <> "Y" Then
                cmdFind.Text = "EAD &Find"
            End If
        End With

        Exit Sub
EnableMPISearchMode_Error:

        gcMisc.MMErrorMsg(Err, TypeName(Me), "EnableMPISearchMode")

    End Sub

    ''' <summary>
    ''' Reverses EnableMPISearchMode: it restores the saved search mode, hides column 39, disables
    ''' the MPI-specific fields, reformats and resizes the search frame, and then applies form style
    ''' 0.
    ''' </summary>
    Private Sub DisableMPISearchMode()

        ' LockWindowUpdate suspends redrawing of the form while many controls change.
        LockWindowUpdate(Me.Handle.ToInt32)

        With gcEMPI
            .LogEvent(TypeName(Me), "DisableMPISearchMode", "Disable external MPI search mode.")

            ' Restores the mode saved in EnableMPISearchMode before FormUseObjects and FormatForm
            ' read it.
            meSearchMode = mePrevSearchMode
            Me.mclstListing.ColumnWidth(39) = 0

            FormUseObjects()

            DisableExtMPIUnsupportedFields()

            FormatForm()

            If mbSecureLookupEnabled Then
                ' The frame ends 75 twips below its lowest control, with pixels converted to twips
                ' and back. For example, at 15 twips per pixel, a control at top 200 px and height
                ' 20 px gives 3000 + 300 + 75 = 3375 twips, which is 225 px.
                fraSearch.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(txtL4DSSN.Top) + VB6.PixelsToTwipsY(txtL4DSSN.Height) + 75)
            Else
                fraSearch.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cboViewBy.Top) + VB6.PixelsToTwipsY(cboViewBy.Height) + 75)
            End If

            ' The EMPI values are kept when a form named frmAMPerson is loaded and cleared
            ' otherwise.
            If (Not FormLoaded("frmAMPerson")) Then
                gcEMPI.Clear()
            End If

            SetupFormStyle(0)
        End With

    End Sub

    ''' <summary>
    ''' Hides fraEMPI and sets each listed search field to disabled, gives it the disabled colors
    ''' from gcMisc and removes it from the tab order.
    ''' </summary>
    Private Sub DisableExtMPIUnsupportedFields()
        On Error GoTo DisableExtMPIUnsupportedFields_Error

        LockWindowUpdate(Me.Handle.ToInt32)

        Me.fraEMPI.Visible = False

        ' Each field gets the same four steps, so keyboard navigation skips the field and it looks
        ' inactive as well as refusing input.
        With txtApptDate
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With txtDocNbr
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With txtEncounterNbr
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With txtIcsSearch
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With Me.txtOrdEndDate
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With Me.txtOrderNbr
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With Me.txtOrdStartDate
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With Me.txtPolicyNbr
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With Me.txtPrev
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With Me.txtMaidenName
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With

        With txtProvider
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        With txtRoom
            .Enabled = False
            .ForeColor = Color.FromName(gcMisc.mmDisabledText)
            .BackColor = Color.FromName(gcMisc.mmDisabledBackground)
            .TabStop = False
        End With
        Exit Sub

DisableExtMPIUnsupportedFields_Error:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DisableExtMPIUnsupportedFields")
    End Sub
End Class
