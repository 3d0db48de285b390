' Holds two private helpers of the person lookup form that work on the same search controls.
' FilterCheck decides whether a lookup has enough criteria, and DisableControls locks those
' criteria controls and gives them the disabled color. When both secure fields (last-4 SSN and
' secure birth date) are empty, FilterCheck scans the main, orders, ICS, insurance, universal data
' and view-by criteria. When either secure field is filled, it instead validates the first name,
' last name and last-4 value, showing a message and moving focus to the first field that fails.
' Both methods also read form-level state: msUDPersonSearch, msProvider, msUDSearchField and the
' ICS dirty flags.
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmPersonLookup
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Implements IMessageFilter

#Region "Declarations"

#End Region

#Region "Properties"

#End Region

#Region "Methods"

#Region "Private"

    ''' <summary>
    ''' Returns True when the current entries are enough to run a lookup. Returns False when nothing
    ''' was entered, or when a secure-tab rule failed after its message was shown.
    ''' </summary>
    Private Function FilterCheck() As Boolean

        ' Starts False and is only ever set to True below, so once any block sets it, later blocks
        ' cannot undo it.
        Dim bReturn As Boolean = False

        'Run checks based on the active control (Main or Secure tab)
        If txtL4DSSN.Text = vbNullString And txtDOBSecure.RawData = vbNullString Then

            'Main tab Multi Filter Checks
            If txtLast.Text <> vbNullString Then
                bReturn = True
            ElseIf txtFirst.Text <> vbNullString Then
                bReturn = True
            ElseIf txtMiddle.Text <> vbNullString Then
                bReturn = True
            ElseIf txtPrev.Text <> vbNullString Then
                bReturn = True
            ElseIf txtMaidenName.Text <> vbNullString Then
                bReturn = True
            ElseIf txtSSN.Text <> vbNullString Then
                bReturn = True
            ElseIf txtHomePhone.Text <> vbNullString Then
                bReturn = True
            ElseIf txtMedRec.Text <> vbNullString Then
                bReturn = True
            ElseIf txtEncounterNbr.Text <> vbNullString Then
                bReturn = True
            ElseIf txtSiteID.Text <> vbNullString Then
                bReturn = True
            ElseIf (cboSex.ListIndex <> -1) And (cboSex.Text <> vbNullString) Then
                bReturn = True
            ElseIf txtBirthDate.rawData <> vbNullString Then
                bReturn = True
            ElseIf txtCity.Text <> vbNullString Then
                bReturn = True
            ElseIf txtZipCode.Text <> vbNullString Then
                bReturn = True
            ElseIf txtAddress1.Text <> vbNullString Then
                bReturn = True
            ElseIf (cboEnrollStatus.Visible) AndAlso (cboEnrollStatus.Text <> vbNullString) Then
                bReturn = True

            Else
                'Orders Tab Multi Filter Checks
                If fraOrders.Visible = True Then
                    ' Orders criteria are considered only while the orders frame is visible.
                    ' Because the blocks that follow only ever set True, a match here still holds
                    ' even when the later checks find nothing.
                    If Len(txtDocNbr.Text) > 0 Then
                        bReturn = True
                    ElseIf (cboJobType.ListIndex <> -1) And (cboJobType.Text <> vbNullString) Then
                        bReturn = True
                    ElseIf txtOrdStartDate.rawData <> vbNullString Then
                        bReturn = True
                    ElseIf txtOrdEndDate.rawData <> vbNullString Then
                        bReturn = True
                    ElseIf Len(txtOrderNbr.Text) > 0 Then
                        bReturn = True
                    End If
                End If

                'ICS Tab Multi Filter Checks
                If fraICS.Visible = True Then
                    ' The document number is checked again for the ICS frame, so it counts when
                    ' either frame is visible. The three dirty flags let changed ICS selections
                    ' count as criteria even when no text was typed.
                    If Len(txtDocNbr.Text) > 0 Then
                        bReturn = True
                    ElseIf Len(txtIcsSearch.Text) > 0 Then
                        bReturn = True
                    ElseIf mbDocTypeDirty Then
                        bReturn = True
                    ElseIf mbCategoryDirty Then
                        bReturn = True
                    ElseIf mbAdvancedDirty Then
                        bReturn = True
                    End If

                End If
                'Insurance Tab Multi Filter Checks
                If txtPolicyNbr.Text <> vbNullString Then
                    bReturn = True
                    'Universal Data Tab Multi Filter Checks
                ElseIf msUDPersonSearch <> vbNullString Then
                    bReturn = True

                    'Check whether View By = Specialty, then check for Specialty or Rendering
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByProviderSpecialty)) _
                    AndAlso (((cboSpecialty.ListIndex <> -1) And Not (cboSpecialty.Text = vbNullString)) Or ((cboRendering.ListIndex <> -1) And Not (cboRendering.Text = vbNullString))) Then
                    ' Each view-by branch compares the current view-by value with the string form
                    ' of a ViewByDefaultValues member. It succeeds only when that mode's companion
                    ' field is also set. If the mode matches but the companion is empty,
                    ' evaluation falls through to later branches, ending at the external ID check.
                    bReturn = True

                    'Check whether View By = Referring Organization, then check for Rendering Only
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByReferringOrganization)) _
                    AndAlso ((cboRendering.ListIndex <> -1) And Not (cboRendering.Text = vbNullString)) Then
                    bReturn = True

                    'Check whether View By = Rendering Organization, then check for Rendering Only
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByRenderingOrganization)) _
                    AndAlso ((cboRendering.ListIndex <> -1) And Not (cboRendering.Text = vbNullString)) Then
                    bReturn = True

                    'Check whether View By = Location, then check for Location only
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByLocation)) _
                    AndAlso (cboLocation.ListIndex <> -1 And Not (cboLocation.Text = vbNullString)) Then
                    bReturn = True

                    'Check whether View By = Primary Care Provider, then check for Provider
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByPrimaryCareProvider)) _
                    AndAlso Len(msProvider) > 0 Then
                    bReturn = True

                    'Check whether View By = Account, then check for Rendering Only
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByAccount)) _
                    AndAlso ((cboRendering.ListIndex <> -1) And Not (cboRendering.Text = vbNullString)) Then
                    bReturn = True

                    'Check for Appt Date or Room
                ElseIf (gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByAppointment)) _
                    OrElse gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByAppointmentsExpected))) _
                    AndAlso (Len(txtApptDate.rawData) > 0 Or Len(txtRoom.Text) <> 0) Then
                    ' Either mode (appointment or appointments expected) counts when an
                    ' appointment date or a room is given, for example a room of "12" with no
                    ' date.
                    bReturn = True

                    'Check for Rendering or Room
                ElseIf gcMisc.MMGetCurrentComboValue(cboViewBy, 1, cboViewBy.ListIndex).Equals(CStr(ViewByDefaultValues.ngViewByNotEnrolled)) _
                    AndAlso (((cboRendering.ListIndex <> -1) And Not (cboRendering.Text = vbNullString)) Or (Len(txtRoom.Text) <> 0)) Then
                    bReturn = True

                ElseIf txtExternalID.Text <> vbNullString Then
                    bReturn = True
                End If

            End If

        Else
            'Secure tab checks
            If txtLast.Text = vbNullString Or IIf(InStr(txtLast.Text, "*") = 0 And InStr(txtLast.Text, "%") = 0, False, True) Then
                ' The last name must be non-empty and contain neither "*" nor "%". For "Sm*",
                ' InStr finds "*" at position 3, so the IIf yields True and this message is shown.
                ' Focus then moves to the field and the result stays False.
                gcMisc.ShowMessageBox("The Secured Lookup functionality requires a valid alpha-numeric value for the first name and last name to properly ensure security.", MsgBoxStyle.Information, "Secured Lookup")
                txtLast.Focus()
            ElseIf txtFirst.Text = vbNullString Or IIf(InStr(txtFirst.Text, "*") = 0 And InStr(txtFirst.Text, "%") = 0, False, True) Then
                ' Applies the same non-empty, no-wildcard rule to the first name, so "%" or "*"
                ' anywhere is rejected.
                gcMisc.ShowMessageBox("The Secured Lookup functionality requires a valid alpha-numeric value for the first name and last name to properly ensure security.", MsgBoxStyle.Information, "Secured Lookup")
                txtFirst.Focus()
            ElseIf Len(Trim(txtL4DSSN.Text)) < 4 And Not (txtL4DSSN.Text = vbNullString) Then
                ' Rejects a non-empty last-4 value whose trimmed length is below 4, such as "12"
                ' (length 2). An empty value passes, since this branch can also be entered through
                ' the secure birth date alone.
                gcMisc.ShowMessageBox("The Last 4 Digit SSN Lookup functionality requires the last four characters of the SSN to operate correctly.", MsgBoxStyle.Information, "Secured Lookup")
                txtL4DSSN.Focus()
            Else
                ' Both names are free of wildcards and the last-4 value is empty or at least four
                ' characters long, so the secure lookup may run.
                bReturn = True
            End If
        End If


        ' Assigning to the function name sets the value returned to the caller.
        FilterCheck = bReturn

    End Function

    ''' <summary>
    ''' Locks every search criterion control and paints it with the disabled background color. It
    ''' also resets the view-by, specialty, location and rendering combos to their first entry and
    ''' clears the site ID.
    ''' </summary>
    Private Sub DisableControls()

        ' The disabled color comes from a color name held in gcMisc.mmDisabledBackground and is
        ' converted with Color.FromName. Every control below uses this same name.
        txtSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        ' Each control is locked with either Enabled = False or ReadOnly = True; keep the same
        ' choice per control when adding fields.
        txtSSN.Enabled = False
        txtMedRec.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtMedRec.ReadOnly = True
        txtEncounterNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtEncounterNbr.Enabled = False
        txtSiteID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtSiteID.Enabled = False
        ' Site ID is the only text box cleared here. Other text boxes keep their values, and
        ' FilterCheck still counts those values as criteria.
        txtSiteID.Text = vbNullString
        txtFirst.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtFirst.ReadOnly = True
        txtLast.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtLast.ReadOnly = True
        txtMiddle.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtMiddle.ReadOnly = True
        txtPrev.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtPrev.ReadOnly = True
        txtMaidenName.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtMaidenName.ReadOnly = True
        txtCity.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtCity.ReadOnly = True
        txtAddress1.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtAddress1.ReadOnly = True
        txtZipCode.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtZipCode.ReadOnly = True
        txtPolicyNbr.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtPolicyNbr.ReadOnly = True
        txtBirthDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtBirthDate.ReadOnly = True
        ' Disabled combos are also taken out of the tab order.
        cboSex.Enabled = False
        cboSex.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        cboSex.TabStop = False
        txtHomePhone.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtHomePhone.Enabled = False
        txtL4DSSN.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtL4DSSN.Enabled = False
        txtDOBSecure.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtDOBSecure.ReadOnly = True
        ' View by is moved to its first entry before being disabled, which decides which view-by
        ' branch FilterCheck can match.
        cboViewBy.ListIndex = 0
        cboViewBy.Enabled = False
        cboViewBy.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        cboViewBy.TabStop = False
        ' Index 0 is a real selection rather than -1, so FilterCheck's ListIndex <> -1 test passes
        ' for these combos whenever the first entry has text.
        cboSpecialty.ListIndex = 0
        cboSpecialty.Enabled = False
        cboSpecialty.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        cboSpecialty.TabStop = False
        cboLocation.ListIndex = 0
        cboLocation.Enabled = False
        cboLocation.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        cboLocation.TabStop = False
        cboRendering.ListIndex = 0
        cboRendering.Enabled = False
        cboRendering.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        cboRendering.TabStop = False
        txtProvider.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtProvider.ReadOnly = True
        ' The provider button is disabled along with its read-only text box.
        cmdProvider.Enabled = False
        txtRoom.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtRoom.Enabled = False
        txtApptDate.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtApptDate.Enabled = False
        'Support for External ID
        cboExtType.Enabled = False
        cboExtType.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        cboExtType.TabStop = False
        txtExternalID.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
        txtExternalID.Enabled = False
        'If user defined field, disable so can't search by it
        If msUDSearchField <> vbNullString Then
            txtUDSearch.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            txtUDSearch.Enabled = False
            cmdUDSearch.Enabled = False
        End If

    End Sub

#End Region

#End Region

End Class
