' Lays out the referral and eligibility entry dialog when it opens, based on the mode held in
' meNewReferralMode. MMInitForm sets the tab order, runs the multi-location setup, and fixes the
' form width and label casing. It then branches on the mode to show, hide, enable and reposition
' controls for a new referral, an eligibility check or a referral view. Finally it stores a
' one-letter mode code in msNewReferralMode. Each branch builds its layout top-down, deriving
' every control's Top from the control placed just before it, so the order of the assignments
' matters.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.ListBox
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmNewReferralEntry
    Inherits NGEPMBaseForm

    '********Multilocation******

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Shown only in eligibility mode, where it is titled "Patient Search Options" and placed just
    ''' below cboRendering.
    ''' </summary>
    Public WithEvents grpSearchOptions As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' In eligibility mode these four radio buttons are laid out left to right from _optMemberID1's
    ''' position, each starting 10 pixels past the right edge of the previous one.
    ''' </summary>
    Public WithEvents _optMemberID1 As System.Windows.Forms.RadioButton
    Public WithEvents _optNameDOBMID1 As System.Windows.Forms.RadioButton
    Public WithEvents _optNameDOB1 As System.Windows.Forms.RadioButton
    Public WithEvents _optNameMID1 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Set up and aligned with the progress bar only in eligibility mode when mbAutoFlow is set.
    ''' </summary>
    Public WithEvents cmdFlow As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents cmdArrow As GalraNo.Epm.Components.UI.MITAREXFpBtn
#End Region

#Region "Methods"

#Region "Initial Form Procedure "

    ''' <summary>
    ''' Applies the mode-specific layout once at startup. Any exception is reported together with
    ''' the last section name recorded in lsCallPath, and the method then returns normally, leaving
    ''' the layout as far as it got.
    ''' </summary>
    Private Sub MMInitForm()
        Dim lTempTextLen As Short
        ' Cleared and rewritten at the start of each section so that the error report names the
        ' section that was running when a failure occurred.
        Dim lsCallPath As StringBuilder = New StringBuilder(String.Empty)

        Try
            lsCallPath.Clear().Append("  Section :-  Setting tab order ")
            SetTabOrder()

            MMMultiLocation()

            ' The fixed width matters later: the new-referral branch sizes txtNotes from Me.Width.
            Me.Width = 482

            'Since first character of controls text cannot be under line, the lbltext had under line on next character also only for upcasing and underlining 
            lblTypeOfService.Text = lblTypeOfService.Text.Replace("Of", "of")
            lblPlaceOfService.Text = lblPlaceOfService.Text.Replace("Of", "of")

            ' Now determine which mode we are working in, New Referral, Eligibility, or View Referral
            Select Case meNewReferralMode
                ' New referral first hides the service-type and date controls, then shows the date
                ' controls again in new positions further down.
                Case EligRefSearchType.ngEligRefNewReferral 'this is for New Referral

                    lsCallPath.Clear().Append("  Section :-  Setting control properties in new referral ")

                    lblTypeOfService.Visible = False
                    cboTypeOfService.Visible = False
                    lblDateOfService.Visible = False
                    dcbDateOfService.Visible = False
                    lblFromDate.Visible = False
                    lblThruDate.Visible = False
                    dcbFromDate.Visible = False
                    dcbThruDate.Visible = False
                    optDateRange(0).Visible = False
                    optDateRange(1).Visible = False

                    _cmdDrill_0.Visible = True
                    _cmdDrill_1.Visible = True

                    'Added for Multilocation thing
                    If mbMultiLocation Then
                        ' With multiple locations, the rendering location and ID code controls
                        ' stay on screen but cannot be edited; with a single location, the
                        ' location selector is hidden entirely.
                        cboRendLocation.Enabled = False
                        lblReqLoc.Enabled = False
                        txtIDCode.Enabled = False
                        lblIDCode.Enabled = False
                    Else
                        cboRendLocation.Visible = False
                        lblReqLoc.Visible = False
                    End If

                    grpSearchOptions.Visible = False
                    optAlternateSearchOptions(0).Visible = False
                    optAlternateSearchOptions(1).Visible = False
                    optAlternateSearchOptions(2).Visible = False
                    optAlternateSearchOptions(3).Visible = False
                    lblEventQualifier.Visible = False
                    cboEventQualifier.Visible = False
                    cmdReferringTo.Enabled = True
                    txtReferringTo.Enabled = True
                    cmdReferringTo.Width = 18
                    cmdReferringTo.Left = 285
                    cmdReferringTo.Visible = True
                    txtReferringTo.Visible = True
                    ' Place of service goes 6 pixels below the diagnosis list. For example, with
                    ' lstReqDiags.Top 200 and Height 60, the label sits at 266 and the combo at
                    ' 280.
                    lblPlaceOfService.Top = lstReqDiags.Top + lstReqDiags.Height + 6
                    cboPOSOverride.Top = lblPlaceOfService.Top + 14
                    ' This first aligns date of service with place of service; lines further down
                    ' move it again, under the event qualifier row.
                    lblDateOfService.Top = lblPlaceOfService.Top
                    dcbDateOfService.Top = cboPOSOverride.Top
                    lblDateOfService.Visible = True
                    dcbDateOfService.Visible = True
                    lblFromDate.Visible = True
                    dcbFromDate.Visible = True
                    lblThruDate.Visible = True
                    dcbThruDate.Visible = True

                    ' 120 twips converted to pixels, which is 8 pixels at 96 DPI (15 twips per
                    ' pixel). This serves as the left indent for the date-of-service column.
                    lTempTextLen = CShort(VB6.TwipsToPixelsX(120))

                    lblEventQualifier.Visible = True
                    cboEventQualifier.Visible = True
                    ' The event qualifier row starts 10 pixels below the place-of-service combo,
                    ' with its combo 14 below the label (the label-to-field gap used throughout).
                    ' Both are indented to 8 + 127 = 135 at 96 DPI.
                    lblEventQualifier.Top = cboPOSOverride.Top + cboPOSOverride.Height + 10
                    cboEventQualifier.Top = lblEventQualifier.Top + 14
                    cboEventQualifier.Left = lTempTextLen + 127
                    lblEventQualifier.Left = lTempTextLen + 127
                    lblDateOfService.Top = lblEventQualifier.Top
                    lblDateOfService.Left = lTempTextLen
                    dcbDateOfService.Top = lblDateOfService.Top + 14
                    dcbDateOfService.Left = lblDateOfService.Left
                    ' The encounter count starts 6 pixels below the thru-date field, and the notes
                    ' box shares the same row to its right.
                    lblNumberOfEnc.Top = dcbThruDate.Top + dcbThruDate.Height + 6
                    txtNumberVisits.Top = lblNumberOfEnc.Top + 14
                    lblNotes.Top = dcbThruDate.Top + 27
                    lblNotes.Left = txtNumberVisits.Left + txtNumberVisits.Width + 6
                    txtNotes.Top = txtNumberVisits.Top
                    txtNotes.Left = lblNotes.Left
                    ' Notes fill the remaining form width less a 23.33-pixel margin. For example,
                    ' with txtNumberVisits at Left 8 and Width 100: 482 - 8 - 100 - 23.33 =
                    ' 350.67, which the implicit conversion under Option Strict Off rounds to 351.
                    txtNotes.Width = Me.Width - txtNumberVisits.Left - txtNumberVisits.Width - 23.333333333333332
                    chkDeactivateInsurance.Left = txtNumberVisits.Left
                    chkDeactivateInsurance.Top = txtNumberVisits.Top + txtNumberVisits.Height + 6
                    lblStatus.Top = txtNumberVisits.Top + txtNumberVisits.Height + 6
                    ' The checkbox is positioned but hidden in this mode, and the status label
                    ' takes the same Top it would have used.
                    chkDeactivateInsurance.Visible = False
                    pbProgress.Top = lblStatus.Top + 14
                    cmdOK.Top = pbProgress.Top
                    cmdCancel.Top = cmdOK.Top
                    ' Every branch sizes the form height to the bottom of the OK button plus 45
                    ' pixels.
                    Me.Height = cmdOK.Top + cmdOK.Height + 45

                ' Eligibility hides the referral target and code-qualifier controls and shows the
                ' patient search and benefit groups. It then stacks everything in one column
                ' starting below cboRendering.
                Case EligRefSearchType.ngEligRefEligibility 'This is for Eligibility

                    lsCallPath.Clear().Append("  Section :-  Setting control properties in eligibility ")

                    cmdReferringTo.Visible = False
                    txtReferringTo.Visible = False
                    lblCPT4.Enabled = True
                    lblCPT4.Visible = True
                    lblICD9.Enabled = True
                    lblICD9.Visible = True
                    _cmdDrill_0.Visible = True
                    _cmdDrill_1.Visible = True
                    lblReferredTo.Visible = False
                    txtReferringTo.Enabled = False
                    cmdReferringTo.Enabled = False
                    lstSearch.Visible = False
                    lstReqDiags.Visible = True
                    lblNumberOfEnc.Visible = False
                    txtNumberVisits.Visible = False
                    lblIDCode.Visible = False
                    cboCodeQualifier.Enabled = False
                    cboRefCodeQualifier.Enabled = False
                    cboEntityType.Enabled = False
                    cboCodeQualifier.Visible = False
                    cboRefCodeQualifier.Visible = False
                    cboEntityType.Visible = False
                    lblCodeQualifier.Visible = False
                    lblRefCodeQualifier.Visible = False
                    lblRefIDCode.Visible = False
                    lblEntityType.Visible = False
                    txtIDCode.Visible = False
                    txtRefIDCode.Visible = False
                    cboRendLocation.Enabled = False
                    lblReqLoc.Enabled = False
                    grpSearchOptions.Visible = True
                    grpBenefitOptions.Visible = True
                    ' Benefit by service type is preselected.
                    _optBenefitService.Checked = True
                    lstCPT4.Visible = True
                    optAlternateSearchOptions(0).Visible = True
                    optAlternateSearchOptions(1).Visible = True
                    optAlternateSearchOptions(2).Visible = True
                    optAlternateSearchOptions(3).Visible = True
                    cmdReferringTo.Visible = False
                    txtReferringTo.Visible = False
                    lblEventQualifier.Visible = False
                    cboEventQualifier.Visible = False
                    ' An 8-pixel left margin is shared by the notes and both group boxes.
                    lTempTextLen = 8
                    txtNotes.Left = lTempTextLen
                    lblNotes.Left = lTempTextLen
                    'sets the search options group box label.
                    grpSearchOptions.Text = "Patient Search Options"

                    'sets the search options group box position & size
                    grpSearchOptions.Top = cboRendering.Top + cboRendering.Height + 6
                    grpSearchOptions.Left = lTempTextLen
                    ' Both groups take txtNotes.Width, which this branch never changes, so they
                    ' match the notes box's starting width.
                    grpSearchOptions.Width = txtNotes.Width
                    grpSearchOptions.Height = 48
                    _optNameDOBMID1.Location = New System.Drawing.Point(_optMemberID1.Location.X + _optMemberID1.Width + 10, _optMemberID1.Location.Y)
                    _optNameDOB1.Location = New System.Drawing.Point(_optNameDOBMID1.Location.X + _optNameDOBMID1.Width + 10, _optNameDOBMID1.Location.Y)
                    _optNameMID1.Location = New System.Drawing.Point(_optNameDOB1.Location.X + _optNameDOB1.Width + 10, _optNameDOB1.Location.Y)
                    grpBenefitOptions.Top = grpSearchOptions.Top + grpSearchOptions.Height + 6
                    grpBenefitOptions.Left = lTempTextLen
                    grpBenefitOptions.Width = txtNotes.Width
                    ' Controls.Add moves these controls into the benefit group, so the Top and
                    ' Left values assigned to them afterwards are relative to the group rather
                    ' than to the form.
                    grpBenefitOptions.Controls.Add(lblTypeOfService)
                    grpBenefitOptions.Controls.Add(cboTypeOfService)
                    grpBenefitOptions.Controls.Add(lblCPT4)
                    grpBenefitOptions.Controls.Add(lstCPT4)
                    grpBenefitOptions.Controls.Add(_cmdDrill_0)
                    ' The first benefit option takes the same Top and Left as _optMemberID1.
                    _optBenefitService.Top = _optMemberID1.Top
                    _optBenefitService.Left = _optMemberID1.Left
                    lblTypeOfService.Left = _optBenefitService.Left + _optBenefitService.Width + 6
                    lblTypeOfService.Top = _optMemberID1.Top
                    cboTypeOfService.Left = lblTypeOfService.Left
                    ' The combo sits directly under its label with no gap, and its width matches
                    ' cboInsurances.
                    cboTypeOfService.Top = lblTypeOfService.Top + lblTypeOfService.Height
                    cboTypeOfService.Width = cboInsurances.Width
                    _optBenefitCPT4.Top = cboTypeOfService.Top + cboTypeOfService.Height + 6
                    _optBenefitCPT4.Left = _optBenefitService.Left
                    lblCPT4.Left = cboTypeOfService.Left
                    lblCPT4.Top = cboTypeOfService.Top + cboTypeOfService.Height + 6
                    _cmdDrill_0.Top = lblCPT4.Top + lblCPT4.Height
                    _cmdDrill_0.Left = lblCPT4.Left
                    lstCPT4.Left = _cmdDrill_0.Left + _cmdDrill_0.Width + 6
                    lstCPT4.Top = _cmdDrill_0.Top
                    ' The CPT4 list stretches to 10 pixels short of the group's right edge. For
                    ' example, with a group width of 450 and lstCPT4.Left of 150, the width
                    ' becomes 290.
                    lstCPT4.Width = grpBenefitOptions.Width - lstCPT4.Left - 10
                    ' The group's height is set to fit the list plus 10 pixels, so it must come
                    ' after the list is positioned.
                    grpBenefitOptions.Height = lstCPT4.Top + lstCPT4.Height + 10
                    ' The diagnosis controls stay on the form and start 6 pixels below the benefit
                    ' group.
                    lblICD9.Left = grpSearchOptions.Left
                    lblICD9.Top = grpBenefitOptions.Top + grpBenefitOptions.Height + 6
                    _cmdDrill_1.Top = lblICD9.Top + lblICD9.Height
                    _cmdDrill_1.Left = lblICD9.Left
                    lstReqDiags.Left = _cmdDrill_1.Left + _cmdDrill_1.Width + 6
                    lstReqDiags.Top = _cmdDrill_1.Top

                    ' A new indent of 29 puts date of service at 35 and the from date at 179.
                    lTempTextLen = 29
                    lblDateOfService.Top = lstReqDiags.Top + lstReqDiags.Height + 6
                    lblDateOfService.Left = lTempTextLen + 6
                    ' This radio button sits at Left 14, 21 pixels left of the date-of-service
                    ' field at 35. Its partner at Left 158 is likewise 21 pixels left of the
                    ' from-date field at 179.
                    optDateRange(0).Top = lblDateOfService.Top + 14
                    optDateRange(0).Left = 14
                    dcbDateOfService.Top = lblDateOfService.Top + 14
                    dcbDateOfService.Left = lTempTextLen + 6
                    lblFromDate.Left = lTempTextLen + 150
                    lblFromDate.Top = lblDateOfService.Top
                    dcbFromDate.Top = lblFromDate.Top + 14
                    dcbFromDate.Left = lblFromDate.Left
                    ' The thru date begins 8 pixels past the right edge of the from-date field.
                    lblThruDate.Left = lblFromDate.Left + dcbFromDate.Width + 8
                    lblThruDate.Top = lblFromDate.Top
                    dcbThruDate.Top = dcbFromDate.Top
                    dcbThruDate.Left = lblThruDate.Left
                    'radio group
                    optDateRange(1).Top = dcbFromDate.Top
                    optDateRange(1).Left = 158
                    lblPlaceOfService.Top = dcbFromDate.Top + dcbFromDate.Height + 6
                    cboPOSOverride.Top = lblPlaceOfService.Top + lblPlaceOfService.Height + 1
                    lblNotes.Top = cboPOSOverride.Top + cboPOSOverride.Height + 6
                    txtNotes.Top = lblNotes.Top + lblNotes.Height + 1
                    lblStatus.Top = txtNotes.Top + txtNotes.Height + 6
                    chkDeactivateInsurance.Text = "Deactivate Inactive Insurance"
                    chkDeactivateInsurance.Left = txtNotes.Left
                    chkDeactivateInsurance.Top = txtNotes.Top + txtNotes.Height + 6
                    ' The status line's final position is below the deactivate checkbox, replacing
                    ' the value derived from txtNotes two lines above.
                    lblStatus.Top = chkDeactivateInsurance.Top + chkDeactivateInsurance.Height + 6
                    pbProgress.Top = lblStatus.Top + 14
                    cmdOK.Top = pbProgress.Top
                    cmdCancel.Top = cmdOK.Top
                    Me.Height = cmdOK.Top + cmdOK.Height + 45
                    ' With AutoFlow on, the arrow button gets an empty button type and the flow
                    ' button gets msButtonType. Both line up with the progress bar.
                    If mbAutoFlow Then
                        Call MITAREXImages.SetupCommandButton(CType(cmdArrow, Object), "")
                        Call MITAREXImages.SetupCommandButton(CType(cmdFlow, Object), msButtonType)
                        cmdArrow.Top = pbProgress.Top
                        cmdFlow.Top = pbProgress.Top
                        ' The ampersand makes Alt+A the keyboard mnemonic.
                        cmdFlow.Text = "&AutoFlow"
                        cmdFlow.TextAlign = ContentAlignment.MiddleLeft
                    End If

                ' Viewing a referral hides every service, code, date and encounter entry control
                ' and keeps the referral target enabled. Notes then go just below
                ' cboRefCodeQualifier.
                Case EligRefSearchType.ngEligRefViewReferral 'This is done for View referral

                    lsCallPath.Clear().Append("  Section :-  Setting control properties in view referral ")

                    lblCPT4.Visible = False
                    lblICD9.Visible = False
                    _cmdDrill_0.Visible = False
                    lstReqDiags.Visible = False
                    _cmdDrill_1.Visible = False
                    lstCPT4.Visible = False
                    lblNumberOfEnc.Visible = False
                    txtNumberVisits.Visible = False
                    lblPlaceOfService.Visible = False
                    cboPOSOverride.Visible = False
                    lblTypeOfService.Visible = False
                    cboTypeOfService.Visible = False
                    lblDateOfService.Visible = False
                    dcbDateOfService.Visible = False
                    lblFromDate.Visible = False
                    lblThruDate.Visible = False
                    dcbFromDate.Visible = False
                    dcbThruDate.Visible = False
                    optDateRange(0).Visible = False
                    optDateRange(1).Visible = False
                    cmdReferringTo.Enabled = True
                    txtReferringTo.Enabled = True
                    chkDeactivateInsurance.Visible = False
                    optAlternateSearchOptions(0).Visible = False
                    optAlternateSearchOptions(1).Visible = False
                    optAlternateSearchOptions(2).Visible = False
                    optAlternateSearchOptions(3).Visible = False
                    ' 120 twips, which is 8 pixels at 96 DPI, the same indent used by the other
                    ' modes.
                    txtNotes.Left = VB6.TwipsToPixelsX(120)
                    lblNotes.Left = VB6.TwipsToPixelsX(120)
                    lblNotes.Top = cboRefCodeQualifier.Top + cboRefCodeQualifier.Height + 5
                    txtNotes.Top = lblNotes.Top + 14
                    ' The status label goes a fixed 25 pixels below the top of the notes box,
                    ' independent of the box's height.
                    lblStatus.Top = txtNotes.Top + 25
                    pbProgress.Top = lblStatus.Top + 14
                    cmdOK.Top = pbProgress.Top
                    cmdCancel.Top = cmdOK.Top
                    Me.Height = cmdOK.Top + cmdOK.Height + 45

                ' Claim status changes no layout, so controls keep their designer state; the mode
                ' still receives its letter code below.
                Case EligRefSearchType.ngEligRefClaimStatus


            End Select

            lsCallPath.Clear().Append("  Section :-  Setting  msNewReferralMode")
            ' set the msNewReferralMode string
            Select Case meNewReferralMode
                Case EligRefSearchType.ngEligRefNewReferral
                    msNewReferralMode = "N"
                Case EligRefSearchType.ngEligRefEligibility
                    msNewReferralMode = "E"
                Case EligRefSearchType.ngEligRefViewReferral
                    msNewReferralMode = "H"
                Case EligRefSearchType.ngEligRefClaimStatus
                    msNewReferralMode = "C"
            End Select

        Catch ex As Exception      'Error on Initialization

            ' Passes the Err object, the form's type name and the method name followed by the
            ' section text. For example, a failure during the eligibility layout is reported as
            ' "MMInitForm  Section :-  Setting control properties in eligibility ".
            mcMisc.MMErrorMsg(Err, Me.GetType().Name, "MMInitForm" & lsCallPath.ToString)

        End Try

    End Sub

#End Region

#End Region

End Class
