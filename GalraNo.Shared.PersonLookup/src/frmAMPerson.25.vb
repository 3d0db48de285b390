' Decides which person-entry controls must be filled, based on the form's current modification
' mode and on practice and enterprise preferences read through gcODBC. It then runs one shared
' check over those controls and marks the tabs that hold failures with a required image.
' ValidateData pairs each chosen control with its caption in two parallel slot arrays and passes
' both to gcMisc.ValidateForm. Afterwards it reads the captions' bold fonts to choose tab icons.
' gbEnterprisePrefDBooleanSafe reads the ethnicity lookup and verbose preferences for every mode
' group except ngUpdateApptSched. Validation also changes the form: it rewrites txtNotification
' and the social security caption, and it may select the first family row.
#Region " Imports "

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Shared.ExternalMpi

#End Region

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' An enterprise preference read as a Boolean (CBool); a value CBool cannot convert reads as False.
    ''' </summary>
    Private Function gbEnterprisePrefDBooleanSafe(ByVal ePref As EnterprisePreferenceKeyID) As Boolean
        ' Only InvalidCastException is caught. Any other exception raised by GetEnterprisePref or
        ' by the conversion passes to ValidateData, which has no handler of its own, and so on to
        ' whoever started the validation.
        Try
            ' The second argument, False, is passed to GetEnterprisePref unchanged; what it
            ' selects is decided inside gcODBC. CBool accepts Boolean values, numbers (zero is
            ' False, anything else is True) and strings that read as True, False or a number. Any
            ' other text raises InvalidCastException.
            Return CBool(gcODBC.GetEnterprisePref(ePref, False))
        Catch ex As InvalidCastException
            ' In ValidateData's ethnicity blocks, a False here on the LOOKUP key makes the code
            ' test the VERBOSE key next. When both read False, the ethnicity slot stays empty
            ' instead of validation stopping with an exception.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' bFlag is both input and output. Its incoming value is handed to gcMisc.ValidateForm and then
    ''' replaced by that call's result, which is also returned, so the two always agree.
    ''' bCreateChart is only read, never assigned. When True it widens the patient-status rule in
    ''' three mode groups and the UD text rules in the patient group. The method has no error
    ''' handling, so exceptions from preference reads or control access reach the caller.
    ''' </summary>
    Private Function ValidateData(ByRef bFlag As Boolean, Optional ByRef bCreateChart As Boolean = False) As Boolean
        ' Each filled slot i holds a control to check, and saMandatoryLabels(i) holds its caption.
        ' Slot numbers are positions only: writing the same index twice in one call keeps just the
        ' last control and caption, so the order of the blocks below decides which one wins. Slot
        ' 0 is never filled by any mode.
        Dim saMandatoryFields() As Object
        ' Caption entries are mostly labels, but they also include the cmdContact buttons and the
        ' frame fraUDS(1). The tab icon logic at the end inspects the fonts of these same objects,
        ' so any new caption object must expose a Font that can be bold.
        Dim saMandatoryLabels() As Object
        ' One 1x1 bitmap is created per call. On failure it goes through SetupImage, and then this
        ' same Image object is assigned to every tab that needs the required icon.
        Dim iImage As Image
        ' Set when race, language, religion, church or the lookup ethnicity combo is made
        ' mandatory. When True it lets the tab 0 decision be revisited from the race, language,
        ' religion and church captions after the first tab 0 test.
        Dim bRace_lang_rel_und As Boolean
        ' Set by every UD text field, UD combo, state license, HOH, family list, IHS, tribal,
        ' descendancy and PDP rule, and by the verbose ethnicity combo; no ZIP rule touches it. It
        ' gates the icon tests for both tab 2 and tab 7. Like any local Boolean it starts False on
        ' each call.
        Dim bZip_valid As Boolean
        Dim iNextField As Short
        ' Set only when cboPatientStatus is placed in a slot. Tab 1's icon is changed on failure
        ' only when this flag is True.
        Dim bPatientStatus As Boolean
        Dim bNeighborhoodReligion_Und As Boolean

        ' The placeholder becomes the required icon only on the failure path, when SetupImage is
        ' called with it before any tab receives it.
        iImage = New Bitmap(1, 1)
        bRace_lang_rel_und = False
        bPatientStatus = False
        ' ReDim with an upper bound of 75 gives indices 0 through 75, which is 76 slots. The
        ' highest slot used is 75, the billing phone. A new rule above 75 needs both ReDims raised
        ' together, and both arrays must keep the same length so that index i still pairs a field
        ' with its caption.
        ReDim saMandatoryFields(75)
        ReDim saMandatoryLabels(75)

        'carry out special validation on notification preferences entry
        If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_NOTIFICATION_PREF) And msNumOfNoticPrefchecked > 0 Then
            ' Runs only when the practice requires a notification preference and
            ' msNumOfNoticPrefchecked is above zero. VB's And evaluates both sides even when the
            ' first is False. The box is emptied first, so it stays empty unless a valid choice is
            ' found below. Slot 71 then lists this text box as the field to check, with the
            ' notification check box caption as its label.
            txtNotification.Text = ""
            ' Opting out counts as an answer by itself, whatever channel boxes are also checked,
            ' so the channel tests are skipped.
            If chkOptOut.Checked Then
                txtNotification.Text = "Notification Reference"
            Else
                ' Otherwise a channel counts only when msIsNotifPrefIconVisible reports its key as
                ' visible and its check box is ticked; a ticked box for a hidden channel is
                ' ignored. The ElseIf chain stops at the first match. For example, with email
                ' hidden and phone visible and checked, the phone branch fills the box and the
                ' portal, SMS and voice checks are never made.
                If msIsNotifPrefIconVisible("IsEmailSelected") And chkEmail.Checked Then
                    txtNotification.Text = "Notification Reference"
                ElseIf msIsNotifPrefIconVisible("IsPhoneSelected") And chkPhoneCall.Checked Then
                    txtNotification.Text = "Notification Reference"
                ElseIf msIsNotifPrefIconVisible("IsPortalSelected") And chkPortal.Checked Then
                    txtNotification.Text = "Notification Reference"
                ElseIf msIsNotifPrefIconVisible("IsSmsSelected") And chkSMS.Checked Then
                    txtNotification.Text = "Notification Reference"
                ElseIf msIsNotifPrefIconVisible("IsVoiceSelected") And chkVoice.Checked Then
                    ' Every branch only needs to leave the box filled. The wording written here is
                    ' not read anywhere in this method.
                    txtNotification.Text = "Notificat ion Reference"
                End If
            End If
            ' No Case below writes slot 71, so this entry survives whichever mode layout follows
            ' and applies to every mode.
            saMandatoryFields(71) = txtNotification
            saMandatoryLabels(71) = lblCheckBoxNotification
        End If

        ' Each Case has its own slot numbering, so a slot number means different controls in
        ' different modes. There is no Case Else: a mode not listed adds nothing, and the check
        ' then runs with at most the expiry and notification entries filled.
        Select Case meMode

            ' Patient add and update. Name, sex, birth date and the first address line, city,
            ' state and ZIP are always required in slots 1 to 8, each with the lblLabel caption
            ' shown beside it on the form.
            Case ModificationMode.ngAddPatient, ModificationMode.ngUpdatePatient

                saMandatoryFields(1) = txtLast
                saMandatoryFields(2) = txtFirst
                saMandatoryFields(3) = cboSex
                saMandatoryFields(4) = txtBirthDate
                saMandatoryFields(5) = txtAddress1(0)
                saMandatoryFields(6) = txtCity(0)
                saMandatoryFields(7) = cboState(0)
                saMandatoryFields(8) = txtZip(0)

                saMandatoryLabels(1) = lblLabel(0)
                saMandatoryLabels(2) = lblLabel(1)
                saMandatoryLabels(3) = lblLabel(6)
                saMandatoryLabels(4) = lblLabel(5)
                saMandatoryLabels(5) = lblLabel(8)
                saMandatoryLabels(6) = lblLabel(9)
                saMandatoryLabels(7) = lblLabel(10)
                saMandatoryLabels(8) = lblLabel(11)

                ' CheckState converts to a number: Unchecked is 0 and so False, while Checked and
                ' Indeterminate both make txtExpDate mandatory. Every mode uses slot 70 for this
                ' rule, so no other rule may use that index.
                If chkExpired.CheckState Then
                    saMandatoryFields(70) = txtExpDate
                    saMandatoryLabels(70) = lblLabel(44)
                End If

                '------------------------------------------------------------------------------
                'Flag the error if Status is null and Patient Status Preference is on
                '------------------------------------------------------------------------------
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_PATIENT_STATUS) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient) Then
                    ' Patient status becomes mandatory only when the preference is on, the record
                    ' is or will be a patient (mbPatient, bCreateChart or ngAddPatient), and tab
                    ' page 1 is visible. In ngAddPatient the patient test is always True. Example:
                    ' an update with mbPatient False and bCreateChart False adds nothing. With a
                    ' hidden page bPatientStatus stays False, and tab 1's icon is left as an
                    ' earlier call set it.
                    If tabPerson.TabPages(1).Visible = True Then
                        saMandatoryFields(9) = cboPatientStatus
                        saMandatoryLabels(9) = lblPatientStatus
                        bPatientStatus = True
                    End If
                End If

                '------------------------------------------------------------------------------
                'If the Tab is visible validate the mandatory fields, if not then don't validate
                '------------------------------------------------------------------------------
                If tabPerson.TabPages(2).Visible = True Then
                    'Validation For UD1
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD1_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_LABEL) <> Nothing Then
                        ' In VB, And binds tighter than Or, so this reads as (enterprise UD1
                        ' mandatory Or (USEMANDEPCOLL And patient test)) Or (practice UD_COLL_UD1
                        ' And patient test And UD1 caption key set). The caption test therefore
                        ' limits only the practice branch. Example: PERSONLU_UD1_MANDATORY True
                        ' with no caption key still makes txtSearchUD(0) mandatory.
                        saMandatoryFields(10) = txtSearchUD(0)
                        saMandatoryLabels(10) = lblUD(0)
                        ' Every UD text rule sets bZip_valid. That lets the UD text captions
                        ' decide tab 2's icon, and the combo captions tab 7's, if the check fails.
                        bZip_valid = True
                    End If
                    'Validation For UD2
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD2_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_LABEL) <> Nothing Then
                        ' UD2 to UD4 repeat the UD1 test with their own enterprise, practice and
                        ' caption keys. They take slots 11 to 13, and the txtSearchUD and lblUD
                        ' indices match each other.
                        saMandatoryFields(11) = txtSearchUD(1)
                        saMandatoryLabels(11) = lblUD(1)
                        bZip_valid = True
                    End If
                    'Validation For UD3
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD3_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_LABEL) <> Nothing Then
                        saMandatoryFields(12) = txtSearchUD(2)
                        saMandatoryLabels(12) = lblUD(2)
                        bZip_valid = True
                    End If
                    'Validation For UD4
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD4_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_LABEL) <> Nothing Then
                        saMandatoryFields(13) = txtSearchUD(3)
                        saMandatoryLabels(13) = lblUD(3)
                        bZip_valid = True
                    End If
                    'Validation For UD5
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD5_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD5_LABEL) <> Nothing Then
                        ' UD5 to UD7 switch the group key to USEMANDEPREL and the practice keys to
                        ' the UD_REL set, and take their caption test from the PERSONREL keys.
                        ' They fill slots 14 to 16.
                        saMandatoryFields(14) = txtSearchUD(4)
                        saMandatoryLabels(14) = lblUD(4)
                        bZip_valid = True
                    End If
                    'Validation For UD6
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD6_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD6_LABEL) <> Nothing Then
                        saMandatoryFields(15) = txtSearchUD(5)
                        saMandatoryLabels(15) = lblUD(5)
                        bZip_valid = True
                    End If
                    'Validation For UD7
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD7_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD7_LABEL) <> Nothing Then
                        saMandatoryFields(16) = txtSearchUD(6)
                        saMandatoryLabels(16) = lblUD(6)
                        bZip_valid = True
                    End If
                    'Validation For UD8
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD8_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD8_LABEL) <> Nothing Then
                        ' UD8 to UD10 use USEMANDOTHER, the UD_OTH practice keys and the PERSONOTH
                        ' caption keys, in slots 17 to 19. Their slot numbers run straight into
                        ' the SSN slot 20.
                        saMandatoryFields(17) = txtSearchUD(7)
                        saMandatoryLabels(17) = lblUD(7)
                        bZip_valid = True
                    End If
                    'Validation For UD9
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD9_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD9_LABEL) <> Nothing Then
                        saMandatoryFields(18) = txtSearchUD(8)
                        saMandatoryLabels(18) = lblUD(8)
                        bZip_valid = True
                    End If
                    'Validation For UD10
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD10_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD10_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD10_LABEL) <> Nothing Then
                        saMandatoryFields(19) = txtSearchUD(9)
                        saMandatoryLabels(19) = lblUD(9)
                        bZip_valid = True
                    End If

                    'Validation For UD11
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD11_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_LABEL) <> Nothing Then
                        ' UD11 to UD14 use the RELATE_FIELD enterprise keys with USEMANDREL and
                        ' sit apart in slots 54 to 57. They pair txtSearchUD(10) to (13) with
                        ' lblUD(25) to (28), not with lblUD at the same index, and tab 2's test
                        ' lists those four captions.
                        saMandatoryFields(54) = txtSearchUD(10)
                        saMandatoryLabels(54) = lblUD(25)
                        bZip_valid = True
                    End If
                    'Validation For UD12
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD12_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_LABEL) <> Nothing Then
                        saMandatoryFields(55) = txtSearchUD(11)
                        saMandatoryLabels(55) = lblUD(26)
                        bZip_valid = True
                    End If
                    'Validation For UD13
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD13_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_LABEL) <> Nothing Then
                        saMandatoryFields(56) = txtSearchUD(12)
                        saMandatoryLabels(56) = lblUD(27)
                        bZip_valid = True
                    End If
                    'Validation For UD14
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient))) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD14_MANDATORY) And (mbPatient Or bCreateChart Or meMode = ModificationMode.ngAddPatient)) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_LABEL) <> Nothing Then
                        saMandatoryFields(57) = txtSearchUD(13)
                        saMandatoryLabels(57) = lblUD(28)
                        bZip_valid = True
                    End If
                End If

                ' With SSN_IS_PERNO on, the caption reads SSN and goes in slot 20. Under the
                ' DrWhocares source only the caption is placed and slot 20's field stays empty;
                ' other sources also list txtSSN. With the preference off the caption reverts to
                ' Social Security and slot 20 is left empty. The caption text changes on every
                ' call, whether or not validation passes.
                If gcODBC.GetPracticePref(PreferenceKeyID.SSN_IS_PERNO) Then
                    If geSource = SourceApplication.DrWhocares Then
                        lblLabel(4).Text = "SSN"
                        saMandatoryLabels(20) = lblLabel(4)
                    Else
                        saMandatoryFields(20) = txtSSN
                        lblLabel(4).Text = "SSN"
                        saMandatoryLabels(20) = lblLabel(4)
                    End If
                Else
                    lblLabel(4).Text = "Social Security"
                End If

                '------------------------------
                '--- Pass Contact info that is selected as Mandatory
                If gcODBC.GetPracticePref(PreferenceKeyID.DFT_HOME_PHONE) Then
                    ' Each contact preference adds one contact text box, paired with a cmdContact
                    ' button as its caption. Home is txtContactPhone(1) with button 1, and mobile
                    ' is index 0 with button 0. The tab 0 test reads all six buttons' fonts.
                    saMandatoryFields(21) = txtContactPhone(1)
                    saMandatoryLabels(21) = cmdContact(1)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.WORK_CONTACT_NUM) Then
                    ' WORK_CONTACT_NUM lists txtPCP with lblLabel(21) in slot 22. lblLabel(21) is
                    ' one of the captions the tab 0 test watches.
                    saMandatoryFields(22) = txtPCP
                    saMandatoryLabels(22) = lblLabel(21)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.DFT_MOBILE_PHONE) Then
                    saMandatoryFields(23) = txtContactPhone(0)
                    saMandatoryLabels(23) = cmdContact(0)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_MAIL_DELIVERY_PHONE) Then
                    ' The mail delivery, additional phone, additional email and billing rules use
                    ' slots 72 to 75, which no mode uses for anything else. This lets the person
                    ' group reuse the same numbers.
                    saMandatoryFields(72) = txtContactPhone(2)
                    saMandatoryLabels(72) = cmdContact(2)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_ADDTTIONAL_PHONE) Then
                    ' The additional phone pairs txtContactPhone(4) with button 5, not button 4.
                    ' Button 4 is the caption for the additional email in slot 74, so the button
                    ' and box indices differ here.
                    saMandatoryFields(73) = txtContactPhone(4)
                    saMandatoryLabels(73) = cmdContact(5)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_ADDITIONAL_EMAIL) Then
                    saMandatoryFields(74) = txtContactEmail
                    saMandatoryLabels(74) = cmdContact(4)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_BILLING_PHONE) Then
                    saMandatoryFields(75) = txtContactPhone(3)
                    saMandatoryLabels(75) = cmdContact(3)
                End If
                '------------------------------

                If geSource = SourceApplication.DrWhocares Then
                    ' Under the DrWhocares source txtContactEmail is always required here in slot
                    ' 24, apart from the MANDATORY_ADDITIONAL_EMAIL rule in slot 74. When both
                    ' apply, the same text box is listed twice with different captions.
                    saMandatoryFields(24) = txtContactEmail
                    saMandatoryLabels(24) = lblLabel(48)
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) Or gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_RACE) Then
                    ' Race, language, religion and church each need either the enterprise
                    ' USEMANDRACELANGRELIGUNEM switch or their own practice preference, and also a
                    ' configured caption key. Without the caption key the field is skipped even
                    ' when the switch is on. Each one that is added sets bRace_lang_rel_und.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RACE_LABEL) <> Nothing Then
                        saMandatoryFields(25) = cboRace
                        saMandatoryLabels(25) = lblLabel(16)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) Or gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_LANGUAGE) Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_LABEL) <> Nothing Then
                        saMandatoryFields(26) = cboLang
                        saMandatoryLabels(26) = lblLabel(31)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) Or gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_RELIGION) Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_LABEL) <> Nothing Then
                        saMandatoryFields(27) = cboReligion
                        saMandatoryLabels(27) = lblLabel(18)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) Or gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_CHURCH) Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_LABEL) <> Nothing Then
                        saMandatoryFields(28) = cboChurch
                        saMandatoryLabels(28) = lblLabel(19)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD1_MANDATORY) Then
                    ' UD combos 1 to 3 need the enterprise UDn mandatory key or the practice
                    ' UD_COMBO key. The enterprise key is the same one the UD text rules above
                    ' test, so one enterprise key can make both txtSearchUD(n-1) and cboUDS(n-1)
                    ' mandatory. Their captions lblUD(16) to (18) feed tab 7.
                    saMandatoryFields(29) = cboUDS(0)
                    saMandatoryLabels(29) = lblUD(16)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD2_MANDATORY) Then
                    saMandatoryFields(30) = cboUDS(1)
                    saMandatoryLabels(30) = lblUD(17)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD3_MANDATORY) Then
                    saMandatoryFields(31) = cboUDS(2)
                    saMandatoryLabels(31) = lblUD(18)
                    bZip_valid = True
                End If
                ' Or and And mix here as well, so this reads as enterprise UD4 mandatory Or
                ' (practice UD_COMBO_UD4 And self-pay unchecked). A ticked self-pay box exempts
                ' txtSearchUDS only when the requirement comes from the practice preference. When
                ' the enterprise key is on, self-pay changes nothing.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD4_MANDATORY) And chkSelfPay.CheckState = CheckState.Unchecked Then
                    saMandatoryFields(32) = txtSearchUDS
                    saMandatoryLabels(32) = lblUD(19)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_STATE_LIC_1_MANDATORY) Then
                    ' The two state license combos cboUDS(3) and cboUDS(4) follow
                    ' SEPARATESTATELICENSE or their own practice key. Their captions lblUD(10) and
                    ' lblUD(11) are the ones reclipped when tab 7 is flagged.
                    saMandatoryFields(33) = cboUDS(3)
                    saMandatoryLabels(33) = lblUD(10)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_STATE_LIC_2_MANDATORY) Then
                    saMandatoryFields(34) = cboUDS(4)
                    saMandatoryLabels(34) = lblUD(11)
                    bZip_valid = True
                End If

                ' Both STANDARD_FAX_FORMAT and MANDATORY_FAX_FORMAT must be on. cboContactPref's
                ' caption lblLabel(47) is part of the tab 0 test.
                If gcODBC.GetPracticePref(PreferenceKeyID.STANDARD_FAX_FORMAT) And gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_FAX_FORMAT) Then
                    saMandatoryFields(35) = cboContactPref
                    saMandatoryLabels(35) = lblLabel(47)
                End If

                'Insert validation for single Ethnicity
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) Or gcODBC.GetPracticePref(PreferenceKeyID.EPM_MANDATORY_UD5) Then
                    ' The single-ethnicity combo cboUDS(5) is gated first by the race switch or
                    ' EPM_MANDATORY_UD5, and then still requires PERSONLU_UD5_MANDATORY. Example:
                    ' the race switch on with PERSONLU_UD5_MANDATORY off adds nothing to slot 36.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_MANDATORY) Then
                        saMandatoryFields(36) = cboUDS(5)
                        saMandatoryLabels(36) = lblUD(20)
                        bZip_valid = True
                    End If
                End If



                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) Or gcODBC.GetPracticePref(PreferenceKeyID.EPM_MANDATORY_UD6) Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_MANDATORY) Then
                        ' LOOKUP is tested before VERBOSE, so with both True the lookup combo
                        ' cboEthnicity wins and counts toward tab 0 through bRace_lang_rel_und.
                        ' VERBOSE alone picks cboUDS(6), which counts toward the UD tabs instead.
                        ' With neither True, slot 37 stays empty even though the outer keys asked
                        ' for ethnicity.
                        If gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_LOOKUP) Then
                            saMandatoryFields(37) = cboEthnicity
                            saMandatoryLabels(37) = lblLabel(58)
                            bRace_lang_rel_und = True
                        ElseIf gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_VERBOSE) Then
                            saMandatoryFields(37) = cboUDS(6)
                            saMandatoryLabels(37) = lblUD(21)
                            bZip_valid = True
                        End If
                    End If
                End If
                ' UD combos 7 to 9 each need the enterprise mandatory key or their practice
                ' UD_COMBO key. They occupy slots 38 to 40 with captions lblUD(22) to (24), all of
                ' which feed tab 7.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD7_MANDATORY) Then
                    saMandatoryFields(38) = cboUDS(7)
                    saMandatoryLabels(38) = lblUD(22)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD8_MANDATORY) Then
                    saMandatoryFields(39) = cboUDS(8)
                    saMandatoryLabels(39) = lblUD(23)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_UD9_MANDATORY) Then
                    saMandatoryFields(40) = cboUDS(9)
                    saMandatoryLabels(40) = lblUD(24)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_COMMCODE_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_COMMCODE_MANDATORY) Then
                    ' The comm code rule does not set bZip_valid, and lblCommCode is not among the
                    ' captions any tab test reads. A missing comm code therefore fails the check
                    ' without putting an icon on any tab.
                    saMandatoryFields(41) = cboCommCode
                    saMandatoryLabels(41) = lblCommCode
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRELATION) Or gcODBC.GetPracticePref(PreferenceKeyID.EPM_HOH) Then
                    ' The chart test reduces to clicked-or-exists. Clicked True and exists False
                    ' gives True, exists True gives True either way, and both False gives False.
                    ' In the False case slot 42 is set to Nothing, which also discards anything an
                    ' earlier block placed there.
                    If (mbChartBtnClicked And Not mbChartExists) Or mbChartExists Then
                        ' The field listed here is the label lblHOHName itself, with lblHOH as its
                        ' caption. lblHOH is one of the captions the tab 7 test reads.
                        saMandatoryFields(42) = lblHOHName
                        saMandatoryLabels(42) = lblHOH
                        bZip_valid = True
                    Else
                        saMandatoryFields(42) = Nothing
                        saMandatoryLabels(42) = Nothing
                    End If
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD11_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_IHS_ELIG_STAT_MANDATORY) Then
                    ' The IHS, tribal and descendancy combos cboUDS(10) to (12) use their own
                    ' named captions instead of lblUD. Each of those captions is part of the tab 7
                    ' test.
                    saMandatoryFields(43) = cboUDS(10)
                    saMandatoryLabels(43) = lblIHSEligStatus
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD12_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_TRIBAL_CLASSIFICTN_MANDATORY) Then
                    saMandatoryFields(44) = cboUDS(11)
                    saMandatoryLabels(44) = lblTribalClassification
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD13_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_COMBO_DECENDENCY_MANDATORY) Then
                    ' This index comes from the constant ngSearchLeftOffset rather than a literal,
                    ' so the entry lands wherever that constant points. The index must stay within
                    ' 0 to 75, and changing the constant moves this slot.
                    saMandatoryFields(ngSearchLeftOffset) = cboUDS(12)
                    saMandatoryLabels(ngSearchLeftOffset) = lblDecendancy
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD14_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_GRD_FAMMEMB_MANDATORY) Then
                    If (mbChartBtnClicked And Not mbChartExists) Or mbChartExists Then
                        ' The family list and HOH caption are added together under the same chart
                        ' test as above. When the list has rows, the first row is selected as a
                        ' side effect of validation. The ListCount check keeps Selected from being
                        ' set on an empty list.
                        saMandatoryFields(46) = lstFamilyInfo
                        saMandatoryLabels(46) = fraUDS(1)
                        saMandatoryFields(47) = lblHOHName
                        saMandatoryLabels(47) = lblHOH
                        If lstFamilyInfo.ListCount > 0 Then
                            lstFamilyInfo.Selected(0) = True
                        End If
                        bZip_valid = True
                    Else
                        ' When the chart test fails, both slot pairs are cleared, so no family or
                        ' HOH entry from an earlier block in this Case survives.
                        saMandatoryFields(46) = Nothing
                        saMandatoryLabels(46) = Nothing
                        saMandatoryFields(47) = Nothing
                        saMandatoryLabels(47) = Nothing
                    End If
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD15_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.UD_PDP_MANDATORY) Then
                    ' The PDP keys reuse cboUDS(9) and lblUD(24), the same pair as the UD9 combo
                    ' in slot 40. With both rules on, the same control is listed twice.
                    saMandatoryFields(48) = cboUDS(9)
                    saMandatoryLabels(48) = lblUD(24)
                    bZip_valid = True
                End If

                ' code added to display mandatory consent flag if enabled in practice preferences
                If gcODBC.GetPracticePref(PreferenceKeyID.STD_PERSON_LU_CNST_WORDING) Then
                    ' The consent rule lists txtPDP with lblPDP. It depends only on the practice
                    ' preference, with no patient test, and lblPDP is not read by any tab test.
                    saMandatoryFields(49) = txtPDP
                    saMandatoryLabels(49) = lblPDP
                End If

            Case ModificationMode.ngAddPerson, ModificationMode.ngUpdatePerson

                'On the AddPerson and UpdatePerson screens if the Person is the Patient then make all the fields mandatory that are used for the patinet
                saMandatoryFields(1) = txtLast
                ' Person add and update. Name, sex and birth date are always required but the
                ' address is not. Every patient-only rule below tests mbPatient alone, so
                ' bCreateChart matters here only for patient status.
                saMandatoryFields(2) = txtFirst
                saMandatoryFields(3) = cboSex
                saMandatoryFields(4) = txtBirthDate

                saMandatoryLabels(1) = lblLabel(0)
                saMandatoryLabels(2) = lblLabel(1)
                saMandatoryLabels(3) = lblLabel(6)
                saMandatoryLabels(4) = lblLabel(5)

                If chkExpired.CheckState Then
                    saMandatoryFields(70) = txtExpDate
                    saMandatoryLabels(70) = lblLabel(44)
                End If


                '------------------------------------------------------------------------------
                '--- If the Tab is visible validate the mandatory fields, if not then don't validate
                '------------------------------------------------------------------------------
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_PATIENT_STATUS) And (mbPatient Or bCreateChart) Then
                    ' Patient status in this mode ignores tab page visibility and uses slot 5,
                    ' which holds the first address line in the patient layout.
                    saMandatoryFields(5) = cboPatientStatus
                    saMandatoryLabels(5) = lblPatientStatus
                    bPatientStatus = True
                End If

                If tabPerson.TabPages(2).Visible = True Then
                    'Validation For UD1
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD1_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_LABEL) <> Nothing Then
                        ' The UD text rules are the same as in the patient group, but the patient
                        ' test is mbPatient alone and the slots shift: UD1 to UD10 use 6 to 15,
                        ' and UD11 to UD14 use 66 to 69.
                        saMandatoryFields(6) = txtSearchUD(0)
                        saMandatoryLabels(6) = lblUD(0)
                        bZip_valid = True
                    End If
                    'Validation For UD2
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD2_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_LABEL) <> Nothing Then
                        saMandatoryFields(7) = txtSearchUD(1)
                        saMandatoryLabels(7) = lblUD(1)
                        bZip_valid = True
                    End If
                    'Validation For UD3
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD3_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_LABEL) <> Nothing Then
                        saMandatoryFields(8) = txtSearchUD(2)
                        saMandatoryLabels(8) = lblUD(2)
                        bZip_valid = True
                    End If
                    'Validation For UD4
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD4_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_LABEL) <> Nothing Then
                        saMandatoryFields(9) = txtSearchUD(3)
                        saMandatoryLabels(9) = lblUD(3)
                        bZip_valid = True
                    End If
                    'Validation For UD5
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD5_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD5_LABEL) <> Nothing Then
                        saMandatoryFields(10) = txtSearchUD(4)
                        saMandatoryLabels(10) = lblUD(4)
                        bZip_valid = True
                    End If
                    'Validation For UD6
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD6_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD6_LABEL) <> Nothing Then
                        saMandatoryFields(11) = txtSearchUD(5)
                        saMandatoryLabels(11) = lblUD(5)
                        bZip_valid = True
                    End If
                    'Validation For UD7
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD7_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD7_LABEL) <> Nothing Then
                        saMandatoryFields(12) = txtSearchUD(6)
                        saMandatoryLabels(12) = lblUD(6)
                        bZip_valid = True
                    End If
                    'Validation For UD8
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD8_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD8_LABEL) <> Nothing Then
                        saMandatoryFields(13) = txtSearchUD(7)
                        saMandatoryLabels(13) = lblUD(7)
                        bZip_valid = True
                    End If
                    'Validation For UD9
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD9_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD9_LABEL) <> Nothing Then
                        saMandatoryFields(14) = txtSearchUD(8)
                        saMandatoryLabels(14) = lblUD(8)
                        bZip_valid = True
                    End If
                    'Validation For UD10
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD10_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD10_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD10_LABEL) <> Nothing Then
                        saMandatoryFields(15) = txtSearchUD(9)
                        saMandatoryLabels(15) = lblUD(9)
                        bZip_valid = True
                    End If
                    'Validation For UD11
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD11_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_LABEL) <> Nothing Then
                        ' Slots 66 to 69 are used only by this mode group, so these four entries
                        ' stay apart from every other rule in it.
                        saMandatoryFields(66) = txtSearchUD(10)
                        saMandatoryLabels(66) = lblUD(25)
                        bZip_valid = True
                    End If
                    'Validation For UD12
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD12_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_LABEL) <> Nothing Then
                        saMandatoryFields(67) = txtSearchUD(11)
                        saMandatoryLabels(67) = lblUD(26)
                        bZip_valid = True
                    End If
                    'Validation For UD13
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD13_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_LABEL) <> Nothing Then
                        saMandatoryFields(68) = txtSearchUD(12)
                        saMandatoryLabels(68) = lblUD(27)
                        bZip_valid = True
                    End If
                    'Validation For UD14
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD14_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_LABEL) <> Nothing Then
                        saMandatoryFields(69) = txtSearchUD(13)
                        saMandatoryLabels(69) = lblUD(28)
                        bZip_valid = True
                    End If
                End If


                ' This mode has no SSN field rule; only the caption text is switched, on every
                ' call. The DrWhocares email goes to slot 17.
                If geSource = SourceApplication.DrWhocares Then
                    lblLabel(4).Text = "SSN"
                    saMandatoryFields(17) = txtContactEmail
                    saMandatoryLabels(17) = lblLabel(48)
                Else
                    lblLabel(4).Text = "Social Security"
                End If

                ' Unlike the patient group, race needs both the enterprise switch and its caption
                ' key. The caption key's value is used directly as a Boolean operand here instead
                ' of being compared with Nothing.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RACE_LABEL) Then
                    saMandatoryFields(18) = cboRace
                    saMandatoryLabels(18) = lblLabel(16)
                    bRace_lang_rel_und = True
                End If


                ' Language, religion and church pair their own enterprise MANDATORY keys with
                ' their caption keys. No practice preference takes part in these three rules in
                ' this mode.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_LABEL) Then
                    saMandatoryFields(19) = cboLang
                    saMandatoryLabels(19) = lblLabel(31)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_LABEL) Then
                    saMandatoryFields(20) = cboReligion
                    saMandatoryLabels(20) = lblLabel(18)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_LABEL) Then
                    saMandatoryFields(21) = cboChurch
                    saMandatoryLabels(21) = lblLabel(19)
                    bRace_lang_rel_und = True
                End If
                ' The UD combos, the UD4 search box and the state licenses follow enterprise keys
                ' only in this mode. Here the self-pay test applies to the whole UD4 condition, so
                ' a ticked self-pay box always exempts txtSearchUDS.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Then
                    saMandatoryFields(22) = cboUDS(0)
                    saMandatoryLabels(22) = lblUD(16)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Then
                    saMandatoryFields(23) = cboUDS(1)
                    saMandatoryLabels(23) = lblUD(17)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Then
                    saMandatoryFields(24) = cboUDS(2)
                    saMandatoryLabels(24) = lblUD(18)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) And chkSelfPay.CheckState = CheckState.Unchecked Then
                    saMandatoryFields(25) = txtSearchUDS
                    saMandatoryLabels(25) = lblUD(19)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Then
                    saMandatoryFields(26) = cboUDS(3)
                    saMandatoryLabels(26) = lblUD(10)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Then
                    saMandatoryFields(27) = cboUDS(4)
                    saMandatoryLabels(27) = lblUD(11)
                    bZip_valid = True
                End If

                '------------------------------
                '--- Pass Contact info that is selected as Mandatory
                If gcODBC.GetPracticePref(PreferenceKeyID.DFT_HOME_PHONE) And mbPatient Then
                    ' Every contact rule here adds And mbPatient, so a person who is not the
                    ' patient never has a contact number required. Slots 72 to 75 match the
                    ' patient layout.
                    saMandatoryFields(28) = txtContactPhone(1)
                    saMandatoryLabels(28) = cmdContact(1)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.DFT_MOBILE_PHONE) And mbPatient Then
                    saMandatoryFields(29) = txtContactPhone(0)
                    saMandatoryLabels(29) = cmdContact(0)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_MAIL_DELIVERY_PHONE) And mbPatient Then
                    saMandatoryFields(72) = txtContactPhone(2)
                    saMandatoryLabels(72) = cmdContact(2)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_ADDTTIONAL_PHONE) And mbPatient Then
                    saMandatoryFields(73) = txtContactPhone(4)
                    saMandatoryLabels(73) = cmdContact(5)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_ADDITIONAL_EMAIL) And mbPatient Then
                    saMandatoryFields(74) = txtContactEmail
                    saMandatoryLabels(74) = cmdContact(4)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_BILLING_PHONE) And mbPatient Then
                    saMandatoryFields(75) = txtContactPhone(3)
                    saMandatoryLabels(75) = cmdContact(3)
                End If
                '------------------------------

                If gcODBC.GetPracticePref(PreferenceKeyID.STANDARD_FAX_FORMAT) And gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_FAX_FORMAT) And mbPatient Then
                    ' Fax format needs both practice keys and mbPatient.
                    saMandatoryFields(30) = cboContactPref
                    saMandatoryLabels(30) = lblLabel(47)
                End If
                'Insert validation for single Ethnicity
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_LABEL) Then
                    ' cboUDS(5) needs its enterprise mandatory key and its caption key, with no
                    ' race switch involved.
                    saMandatoryFields(31) = cboUDS(5)
                    saMandatoryLabels(31) = lblUD(20)
                    bZip_valid = True
                End If
                ' Ethnicity here needs the race switch and the UD6 caption key. Lookup still wins
                ' over verbose, and the result goes in slot 32.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_LABEL) Then
                    If gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_LOOKUP) Then
                        saMandatoryFields(32) = cboEthnicity
                        saMandatoryLabels(32) = lblLabel(58)
                        bRace_lang_rel_und = True
                    ElseIf gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_VERBOSE) Then
                        saMandatoryFields(32) = cboUDS(6)
                        saMandatoryLabels(32) = lblUD(21)
                        bZip_valid = True
                    End If
                End If
                ' For UD7 to UD9, the comm code and the IHS, tribal and descendancy combos, the
                ' caption key alone decides, used as a Boolean. There is no separate mandatory key
                ' for them in this mode.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_LABEL) Then
                    saMandatoryFields(33) = cboUDS(7)
                    saMandatoryLabels(33) = lblUD(22)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_LABEL) Then
                    saMandatoryFields(34) = cboUDS(8)
                    saMandatoryLabels(34) = lblUD(23)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_LABEL) Then
                    saMandatoryFields(35) = cboUDS(9)
                    saMandatoryLabels(35) = lblUD(24)
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_COMMCODE_LABEL) Then
                    saMandatoryFields(36) = cboCommCode
                    saMandatoryLabels(36) = lblCommCode
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD11_LABEL) Then
                    saMandatoryFields(37) = cboUDS(10)
                    saMandatoryLabels(37) = lblIHSEligStatus
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD12_LABEL) Then
                    saMandatoryFields(38) = cboUDS(11)
                    saMandatoryLabels(38) = lblTribalClassification
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD13_LABEL) Then
                    saMandatoryFields(39) = cboUDS(12)
                    saMandatoryLabels(39) = lblDecendancy
                    bZip_valid = True
                End If

                'Added code for Head of the Household.
                If msHOHID <> Nothing Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD14_LABEL) Then
                        saMandatoryFields(40) = lstFamilyInfo
                        saMandatoryLabels(40) = fraUDS(1)
                        saMandatoryFields(41) = lblHOHName
                        saMandatoryLabels(41) = lblHOH

                        If lstFamilyInfo.ListCount > 0 Then
                            lstFamilyInfo.Selected(0) = True
                        End If
                        bZip_valid = True
                    End If
                End If

                ' Keyed on the UD5 caption key, this slot lists cboUDS(9) with lblUD(24), the same
                ' pair the UD9 caption rule puts in slot 35.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_LABEL) Then
                    saMandatoryFields(42) = cboUDS(9)
                    saMandatoryLabels(42) = lblUD(24)
                    bZip_valid = True
                End If

            Case ModificationMode.ngUpdateContact, ModificationMode.ngUpdateRelationship, ModificationMode.ngUpdateInsured, ModificationMode.ngUpdateHOH
                ' Contact, relationship, insured and HOH edits. Last name, first name and relation
                ' are always required, and the address parts become required only through the four
                ' MANDATORY_CONTACT practice keys in slots 32 to 35.
                saMandatoryFields(1) = txtLast
                saMandatoryFields(2) = txtFirst
                saMandatoryFields(3) = cboRelation

                saMandatoryLabels(1) = lblLabel(0)
                saMandatoryLabels(2) = lblLabel(1)
                saMandatoryLabels(3) = lblLabel(43)

                If chkExpired.CheckState Then
                    saMandatoryFields(70) = txtExpDate
                    saMandatoryLabels(70) = lblLabel(44)
                End If


                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_CONTACT_ADD) Then
                    ' Each address part is independent. For example, only MANDATORY_CONTACT_ZIP on
                    ' requires txtZip(0) while street, city and state stay optional.
                    saMandatoryFields(32) = txtAddress1(0)
                    saMandatoryLabels(32) = lblLabel(8)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_CONTACT_CITY) Then
                    saMandatoryFields(33) = txtCity(0)
                    saMandatoryLabels(33) = lblLabel(9)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_CONTACT_STATE) Then
                    saMandatoryFields(34) = cboState(0)
                    saMandatoryLabels(34) = lblLabel(10)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_CONTACT_ZIP) Then
                    saMandatoryFields(35) = txtZip(0)
                    saMandatoryLabels(35) = lblLabel(11)
                End If
                ' Patient status goes in slot 4, again without any tab page visibility test.
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_PATIENT_STATUS) And (mbPatient Or bCreateChart) Then
                    saMandatoryFields(4) = cboPatientStatus
                    saMandatoryLabels(4) = lblPatientStatus
                    bPatientStatus = True
                End If

                'On the AddPerson and UpdatePerson screens if the Person is the Patient then make all the fields mandatory that are used for the patinet
                If tabPerson.TabPages(2).Visible = True Then
                    'Validation For UD1
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD1_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_LABEL) <> Nothing Then
                        ' The UD text rules match the person group, with UD1 to UD10 in slots 5 to
                        ' 14 and UD11 to UD14 in 58 to 61.
                        saMandatoryFields(5) = txtSearchUD(0)
                        saMandatoryLabels(5) = lblUD(0)
                        bZip_valid = True
                    End If
                    'Validation For UD2
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD2_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_LABEL) <> Nothing Then
                        saMandatoryFields(6) = txtSearchUD(1)
                        saMandatoryLabels(6) = lblUD(1)
                        bZip_valid = True
                    End If
                    'Validation For UD3
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD3_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_LABEL) <> Nothing Then
                        saMandatoryFields(7) = txtSearchUD(2)
                        saMandatoryLabels(7) = lblUD(2)
                        bZip_valid = True
                    End If
                    'Validation For UD4
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD4_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_LABEL) <> Nothing Then
                        saMandatoryFields(8) = txtSearchUD(3)
                        saMandatoryLabels(8) = lblUD(3)
                        bZip_valid = True
                    End If
                    'Validation For UD5
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD5_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD5_LABEL) <> Nothing Then
                        saMandatoryFields(9) = txtSearchUD(4)
                        saMandatoryLabels(9) = lblUD(4)
                        bZip_valid = True
                    End If
                    'Validation For UD6
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD6_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD6_LABEL) <> Nothing Then
                        saMandatoryFields(10) = txtSearchUD(5)
                        saMandatoryLabels(10) = lblUD(5)
                        bZip_valid = True
                    End If
                    'Validation For UD7
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD7_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD7_LABEL) <> Nothing Then
                        saMandatoryFields(11) = txtSearchUD(6)
                        saMandatoryLabels(11) = lblUD(6)
                        bZip_valid = True
                    End If
                    'Validation For UD8
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD8_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD8_LABEL) <> Nothing Then
                        saMandatoryFields(12) = txtSearchUD(7)
                        saMandatoryLabels(12) = lblUD(7)
                        bZip_valid = True
                    End If
                    'Validation For UD9
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD9_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD9_LABEL) <> Nothing Then
                        saMandatoryFields(13) = txtSearchUD(8)
                        saMandatoryLabels(13) = lblUD(8)
                        bZip_valid = True
                    End If
                    'Validation For UD10
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD10_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD10_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD10_LABEL) <> Nothing Then
                        saMandatoryFields(14) = txtSearchUD(9)
                        saMandatoryLabels(14) = lblUD(9)
                        bZip_valid = True
                    End If
                    'Validation For UD11
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD11_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_LABEL) <> Nothing Then
                        saMandatoryFields(58) = txtSearchUD(10)
                        saMandatoryLabels(58) = lblUD(25)
                        bZip_valid = True
                    End If
                    'Validation For UD12
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD12_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_LABEL) <> Nothing Then
                        saMandatoryFields(59) = txtSearchUD(11)
                        saMandatoryLabels(59) = lblUD(26)
                        bZip_valid = True
                    End If
                    'Validation For UD13
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD13_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_LABEL) <> Nothing Then
                        saMandatoryFields(60) = txtSearchUD(12)
                        saMandatoryLabels(60) = lblUD(27)
                        bZip_valid = True
                    End If
                    'Validation For UD14
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD14_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_LABEL) <> Nothing Then
                        saMandatoryFields(61) = txtSearchUD(13)
                        saMandatoryLabels(61) = lblUD(28)
                        bZip_valid = True
                    End If
                End If

                ' Race, language, religion, church, the UD combos and the state licenses follow
                ' the person-group keys, shifted down to slots 15 to 24.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RACE_LABEL) Then
                    saMandatoryFields(15) = cboRace
                    saMandatoryLabels(15) = lblLabel(16)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_LABEL) Then
                    saMandatoryFields(16) = cboLang
                    saMandatoryLabels(16) = lblLabel(31)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_LABEL) Then
                    saMandatoryFields(17) = cboReligion
                    saMandatoryLabels(17) = lblLabel(18)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_LABEL) Then
                    saMandatoryFields(18) = cboChurch
                    saMandatoryLabels(18) = lblLabel(19)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Then
                    saMandatoryFields(19) = cboUDS(0)
                    saMandatoryLabels(19) = lblUD(16)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Then
                    saMandatoryFields(20) = cboUDS(1)
                    saMandatoryLabels(20) = lblUD(17)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Then
                    saMandatoryFields(21) = cboUDS(2)
                    saMandatoryLabels(21) = lblUD(18)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) And chkSelfPay.CheckState = CheckState.Unchecked Then
                    saMandatoryFields(22) = txtSearchUDS
                    saMandatoryLabels(22) = lblUD(19)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Then
                    saMandatoryFields(23) = cboUDS(3)
                    saMandatoryLabels(23) = lblUD(10)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Then
                    saMandatoryFields(24) = cboUDS(4)
                    saMandatoryLabels(24) = lblUD(11)
                    bZip_valid = True
                End If

                ' When gcEMPI reports the ngWoodside MPI mode, sex and birth date are required for
                ' every relation. Otherwise the relation text decides: exactly Self skips both,
                ' and any other text lets the two NCPDP practice keys add them one at a time.
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngWoodside Then
                    saMandatoryFields(25) = cboSex
                    saMandatoryFields(26) = txtBirthDate

                    saMandatoryLabels(25) = lblLabel(6)
                    saMandatoryLabels(26) = lblLabel(5)

                Else

                    'If the type is relationship then do not make Gender and DOB mandatory
                    If cboRelation.Text <> "Self" Then

                        ' Each key adds one field. For example, only the DOB key on fills slot 26
                        ' and leaves slot 25 empty.
                        If gcODBC.GetPracticePref(PreferenceKeyID.GEN_MANDATORY_AS_NCPDPGENDER_CODE_FIELD) Then
                            saMandatoryLabels(25) = lblLabel(6)
                            saMandatoryFields(25) = cboSex
                        End If
                        If gcODBC.GetPracticePref(PreferenceKeyID.DOB_MANDATORY_AS_NCPDPBIRTHDATE_CODE_FIELD) Then
                            saMandatoryLabels(26) = lblLabel(5)
                            saMandatoryFields(26) = txtBirthDate
                        End If

                    End If

                End If

                ' Ethnicity, UD7 to UD9 and the remaining combos repeat the person-group rules,
                ' with ethnicity in slot 28 and the others in slots 29 to 35.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_LABEL) Then
                    If gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_LOOKUP) Then
                        saMandatoryFields(28) = cboEthnicity
                        saMandatoryLabels(28) = lblLabel(58)
                        bRace_lang_rel_und = True
                    ElseIf gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_VERBOSE) Then
                        saMandatoryFields(28) = cboUDS(6)
                        saMandatoryLabels(28) = lblUD(21)
                        bZip_valid = True
                    End If
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_LABEL) Then
                    saMandatoryFields(29) = cboUDS(7)
                    saMandatoryLabels(29) = lblUD(22)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_LABEL) Then
                    saMandatoryFields(30) = cboUDS(8)
                    saMandatoryLabels(30) = lblUD(23)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_LABEL) Then
                    saMandatoryFields(31) = cboUDS(9)
                    saMandatoryLabels(31) = lblUD(24)
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_COMMCODE_LABEL) Then
                    saMandatoryFields(32) = cboCommCode
                    saMandatoryLabels(32) = lblCommCode
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD11_LABEL) Then
                    saMandatoryFields(33) = cboUDS(10)
                    saMandatoryLabels(33) = lblIHSEligStatus
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD12_LABEL) Then
                    saMandatoryFields(34) = cboUDS(11)
                    saMandatoryLabels(34) = lblTribalClassification
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD13_LABEL) Then
                    saMandatoryFields(35) = cboUDS(12)
                    saMandatoryLabels(35) = lblDecendancy
                    bZip_valid = True
                End If

                'Added code for Head of the Household.
                If msHOHID <> Nothing Then
                    ' The HOH list and caption go in slots 36 and 37, and only when msHOHID is set
                    ' and the UD14 caption key is on.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD14_LABEL) Then
                        saMandatoryFields(36) = lstFamilyInfo
                        saMandatoryLabels(36) = fraUDS(1)
                        saMandatoryFields(37) = lblHOHName
                        saMandatoryLabels(37) = lblHOH

                        If lstFamilyInfo.ListCount > 0 Then
                            lstFamilyInfo.Selected(0) = True
                        End If
                        bZip_valid = True
                    End If
                End If

                ' Keyed on the UD5 caption key, this lists the cboUDS(9) and lblUD(24) pair. It
                ' writes slot 37 after the HOH block, so the order of these two blocks matters
                ' when both apply.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_LABEL) Then
                    saMandatoryFields(37) = cboUDS(9)
                    saMandatoryLabels(37) = lblUD(24)
                    bZip_valid = True
                End If

            Case ModificationMode.ngUpdateGuarantor, ModificationMode.ngUpdateEncounterGuarantor
                ' Guarantor edits, for the patient or an encounter. Name, relation and the full
                ' first address are always required in slots 1 to 7, so here the address is fixed
                ' rather than driven by preferences as in the contact group.
                saMandatoryFields(1) = txtLast
                saMandatoryFields(2) = txtFirst
                saMandatoryFields(3) = cboRelation
                saMandatoryFields(4) = txtAddress1(0)
                saMandatoryFields(5) = txtCity(0)
                saMandatoryFields(6) = cboState(0)
                saMandatoryFields(7) = txtZip(0)

                saMandatoryLabels(1) = lblLabel(0)
                saMandatoryLabels(2) = lblLabel(1)
                saMandatoryLabels(3) = lblLabel(43)

                saMandatoryLabels(4) = lblLabel(8)
                saMandatoryLabels(5) = lblLabel(9)
                saMandatoryLabels(6) = lblLabel(10)
                saMandatoryLabels(7) = lblLabel(11)


                If chkExpired.CheckState Then
                    saMandatoryFields(70) = txtExpDate
                    saMandatoryLabels(70) = lblLabel(44)
                End If


                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_PATIENT_STATUS) And (mbPatient Or bCreateChart) Then
                    ' When this preference applies, patient status goes in slot 27, alongside the
                    ' first address line set above.
                    saMandatoryFields(27) = cboPatientStatus
                    saMandatoryLabels(27) = lblPatientStatus
                    bPatientStatus = True
                End If
                ' MANDATORY_GUARANTOR_DOB_SEX_SELFONLY adds sex and birth date without reading
                ' cboRelation, so the relation text plays no part in this mode.
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_GUARANTOR_DOB_SEX_SELFONLY) Then
                    saMandatoryFields(25) = cboSex
                    saMandatoryFields(26) = txtBirthDate
                    saMandatoryLabels(25) = lblLabel(6)
                    saMandatoryLabels(26) = lblLabel(5)
                End If

                'On the AddPerson and UpdatePerson screens if the Person is the Patient then make all the fields mandatory that are used for the patinet
                If tabPerson.TabPages(2).Visible = True Then
                    'Validation For UD1
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD1_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_LABEL) <> Nothing Then
                        ' Same condition shape again. The guarantor modes put the UD fields in
                        ' slots 38 to 40, 8 to 14 and 54 to 57, clear of the address slots just
                        ' above.
                        saMandatoryFields(38) = txtSearchUD(0)
                        saMandatoryLabels(38) = lblUD(0)
                        bZip_valid = True
                    End If
                    'Validation For UD2
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD2_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_LABEL) <> Nothing Then
                        saMandatoryFields(39) = txtSearchUD(1)
                        saMandatoryLabels(39) = lblUD(1)
                        bZip_valid = True
                    End If
                    'Validation For UD3
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD3_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_LABEL) <> Nothing Then
                        saMandatoryFields(40) = txtSearchUD(2)
                        saMandatoryLabels(40) = lblUD(2)
                        bZip_valid = True
                    End If
                    'Validation For UD4
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPCOLL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_COLL_UD4_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_LABEL) <> Nothing Then
                        ' UD4 to UD10 use the patient group's slots 8 to 14 with mbPatient as the
                        ' only patient test; bCreateChart is ignored here.
                        saMandatoryFields(8) = txtSearchUD(3)
                        saMandatoryLabels(8) = lblUD(3)
                        bZip_valid = True
                    End If
                    'Validation For UD5
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD5_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD5_LABEL) <> Nothing Then
                        saMandatoryFields(9) = txtSearchUD(4)
                        saMandatoryLabels(9) = lblUD(4)
                        bZip_valid = True
                    End If
                    'Validation For UD6
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD6_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD6_LABEL) <> Nothing Then
                        saMandatoryFields(10) = txtSearchUD(5)
                        saMandatoryLabels(10) = lblUD(5)
                        bZip_valid = True
                    End If
                    'Validation For UD7
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDEPREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD7_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONREL_UD7_LABEL) <> Nothing Then
                        saMandatoryFields(11) = txtSearchUD(6)
                        saMandatoryLabels(11) = lblUD(6)
                        bZip_valid = True
                    End If
                    'Validation For UD8
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD8_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD8_LABEL) <> Nothing Then
                        saMandatoryFields(12) = txtSearchUD(7)
                        saMandatoryLabels(12) = lblUD(7)
                        bZip_valid = True
                    End If
                    'Validation For UD9
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD9_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD9_LABEL) <> Nothing Then
                        saMandatoryFields(13) = txtSearchUD(8)
                        saMandatoryLabels(13) = lblUD(8)
                        bZip_valid = True
                    End If
                    'Validation For UD10
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD10_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDOTHER) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_OTH_UD10_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONOTH_UD10_LABEL) <> Nothing Then
                        saMandatoryFields(14) = txtSearchUD(9)
                        saMandatoryLabels(14) = lblUD(9)
                        bZip_valid = True
                    End If
                    'Validation For UD11
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD11_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_1_LABEL) <> Nothing Then
                        saMandatoryFields(54) = txtSearchUD(10)
                        saMandatoryLabels(54) = lblUD(25)
                        bZip_valid = True
                    End If
                    'Validation For UD12
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD12_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_2_LABEL) <> Nothing Then
                        saMandatoryFields(55) = txtSearchUD(11)
                        saMandatoryLabels(55) = lblUD(26)
                        bZip_valid = True
                    End If
                    'Validation For UD13
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD13_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_3_LABEL) <> Nothing Then
                        saMandatoryFields(56) = txtSearchUD(12)
                        saMandatoryLabels(56) = lblUD(27)
                        bZip_valid = True
                    End If
                    'Validation For UD14
                    If (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_MANDATORY) Or (gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDREL) And mbPatient)) Or (gcODBC.GetPracticePref(PreferenceKeyID.UD_REL_UD14_MANDATORY) And mbPatient) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.RELATE_FIELD_4_LABEL) <> Nothing Then
                        saMandatoryFields(57) = txtSearchUD(13)
                        saMandatoryLabels(57) = lblUD(28)
                        bZip_valid = True
                    End If
                End If

                ' Race through the state licenses follow the person-group keys in slots 15 to 24,
                ' the same numbers the contact group uses.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RACE_LABEL) Then
                    saMandatoryFields(15) = cboRace
                    saMandatoryLabels(15) = lblLabel(16)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_LABEL) Then
                    saMandatoryFields(16) = cboLang
                    saMandatoryLabels(16) = lblLabel(31)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_LABEL) Then
                    saMandatoryFields(17) = cboReligion
                    saMandatoryLabels(17) = lblLabel(18)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_MANDATORY) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_LABEL) Then
                    saMandatoryFields(18) = cboChurch
                    saMandatoryLabels(18) = lblLabel(19)
                    bRace_lang_rel_und = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD1_MANDATORY) Then
                    saMandatoryFields(19) = cboUDS(0)
                    saMandatoryLabels(19) = lblUD(16)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD2_MANDATORY) Then
                    saMandatoryFields(20) = cboUDS(1)
                    saMandatoryLabels(20) = lblUD(17)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD3_MANDATORY) Then
                    saMandatoryFields(21) = cboUDS(2)
                    saMandatoryLabels(21) = lblUD(18)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD4_MANDATORY) And chkSelfPay.CheckState = CheckState.Unchecked Then
                    saMandatoryFields(22) = txtSearchUDS
                    saMandatoryLabels(22) = lblUD(19)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Then
                    saMandatoryFields(23) = cboUDS(3)
                    saMandatoryLabels(23) = lblUD(10)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.SEPARATESTATELICENSE) Then
                    saMandatoryFields(24) = cboUDS(4)
                    saMandatoryLabels(24) = lblUD(11)
                    bZip_valid = True
                End If

                ' Woodside mode writes the same controls to slots 25 and 26 that the guarantor key
                ' above may already have placed there. There is no relation-based branch in this
                ' mode.
                If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngWoodside Then
                    saMandatoryFields(25) = cboSex
                    saMandatoryFields(26) = txtBirthDate

                    saMandatoryLabels(25) = lblLabel(6)
                    saMandatoryLabels(26) = lblLabel(5)

                End If

                ' Ethnicity and the remaining combo, comm code, HOH and UD5-keyed rules repeat the
                ' contact-group layout from slot 28 to 37, in the same order.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USEMANDRACELANGRELIGUNEM) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_LABEL) Then
                    If gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_LOOKUP) Then
                        saMandatoryFields(28) = cboEthnicity
                        saMandatoryLabels(28) = lblLabel(58)
                        bRace_lang_rel_und = True
                    ElseIf gbEnterprisePrefDBooleanSafe(EnterprisePreferenceKeyID.PERSONLU_UD6_VERBOSE) Then
                        saMandatoryFields(28) = cboUDS(6)
                        saMandatoryLabels(28) = lblUD(21)
                        bZip_valid = True
                    End If
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD7_LABEL) Then
                    saMandatoryFields(29) = cboUDS(7)
                    saMandatoryLabels(29) = lblUD(22)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD8_LABEL) Then
                    saMandatoryFields(30) = cboUDS(8)
                    saMandatoryLabels(30) = lblUD(23)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD9_LABEL) Then
                    saMandatoryFields(31) = cboUDS(9)
                    saMandatoryLabels(31) = lblUD(24)
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_COMMCODE_LABEL) Then
                    saMandatoryFields(32) = cboCommCode
                    saMandatoryLabels(32) = lblCommCode
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD11_LABEL) Then
                    saMandatoryFields(33) = cboUDS(10)
                    saMandatoryLabels(33) = lblIHSEligStatus
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD12_LABEL) Then
                    saMandatoryFields(34) = cboUDS(11)
                    saMandatoryLabels(34) = lblTribalClassification
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD13_LABEL) Then
                    saMandatoryFields(35) = cboUDS(12)
                    saMandatoryLabels(35) = lblDecendancy
                    bZip_valid = True
                End If

                'Added code for Head of the Household.
                If msHOHID <> Nothing Then
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD14_LABEL) Then
                        saMandatoryFields(36) = lstFamilyInfo
                        saMandatoryLabels(36) = fraUDS(1)
                        saMandatoryFields(37) = lblHOHName
                        saMandatoryLabels(37) = lblHOH
                        If lstFamilyInfo.ListCount > 0 Then
                            lstFamilyInfo.Selected(0) = True
                        End If
                        bZip_valid = True
                    End If
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD5_LABEL) Then
                    saMandatoryFields(37) = cboUDS(9)
                    saMandatoryLabels(37) = lblUD(24)
                    bZip_valid = True
                End If

            Case ModificationMode.ngUpdateApptSched
                ' Appointment scheduling edits. Only last and first name are always required. This
                ' mode has its own preference set, mostly an enterprise key Or a practice key
                ' ending in _2, separate from the keys the other groups use.
                saMandatoryFields(1) = txtLast
                saMandatoryFields(2) = txtFirst

                saMandatoryLabels(1) = lblLabel(0)
                saMandatoryLabels(2) = lblLabel(1)

                If chkExpired.CheckState Then
                    saMandatoryFields(70) = txtExpDate
                    saMandatoryLabels(70) = lblLabel(44)
                End If

                ' With the birth date key on, txtBirthDate and its caption go in slot 3. With it
                ' off, a text IsDate cannot parse still places the caption alone in slot 3 with no
                ' field beside it, while a parsable date leaves slot 3 empty.
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_BIRTHDATE_ADDPERSON) Then
                    saMandatoryFields(3) = txtBirthDate
                    saMandatoryLabels(3) = lblLabel(5)
                Else
                    If Not IsDate(txtBirthDate.Text) Then
                        saMandatoryLabels(3) = lblLabel(5)
                    End If
                End If

                ' MANDATORY_SSN_ADDPERSON decides both the SSN field rule and the caption text in
                ' this mode.
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_SSN_ADDPERSON) Then
                    saMandatoryFields(4) = txtSSN
                    lblLabel(4).Text = "SSN"
                    saMandatoryLabels(4) = lblLabel(4)
                Else
                    lblLabel(4).Text = "Social Security"
                End If

                '------------------------------
                '--- Pass Contact info that is selected as Mandatory
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_HOME_PHONE) Then
                    ' Home and cell phone use MANDATORY_HOME_PHONE and MANDATORY_CELL_PHONE in
                    ' slots 21 and 23 instead of the DFT keys of the patient group. The primary
                    ' care key lists txtPCP in slot 6.
                    saMandatoryFields(21) = txtContactPhone(1)
                    saMandatoryLabels(21) = cmdContact(1)
                End If

                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_PRIMARY_CARE_PRVDR) Then
                    saMandatoryFields(6) = txtPCP
                    saMandatoryLabels(6) = lblLabel(21)
                End If
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_CELL_PHONE) Then
                    saMandatoryFields(23) = txtContactPhone(0)
                    saMandatoryLabels(23) = cmdContact(0)
                End If

                'Added code for PVCS 499184.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_MANDATORY_RACE) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_RACE_2) Then

                    ' As in the patient group, each of race, language, religion and church needs
                    ' its switch and a configured caption key.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RACE_LABEL) <> Nothing Then
                        saMandatoryFields(8) = cboRace
                        saMandatoryLabels(8) = lblLabel(16)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_MANDATORY_LANG) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_LANG_2) Then

                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_LANG_LABEL) <> Nothing Then
                        saMandatoryFields(9) = cboLang
                        saMandatoryLabels(9) = lblLabel(31)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_MANDATORY_RELIG) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_RELIG_2) Then

                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_RELIGI_LABEL) <> Nothing Then
                        saMandatoryFields(10) = cboReligion
                        saMandatoryLabels(10) = lblLabel(18)
                        bRace_lang_rel_und = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_MANDATORY_CHURCH) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_CHURCH_2) Then

                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_CHURCH_LABEL) <> Nothing Then
                        saMandatoryFields(11) = cboChurch
                        saMandatoryLabels(11) = lblLabel(19)
                        bRace_lang_rel_und = True
                    End If
                End If

                ' UD combos 1 to 3, the UD4 search box and both state licenses have dedicated
                ' PERSONLU_MANDATORY keys in this mode. The self-pay box plays no part here.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_UD1_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD1_FLD_2) Then
                    saMandatoryFields(12) = cboUDS(0)
                    saMandatoryLabels(12) = lblUD(16)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_UD2_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD2_FLD_2) Then
                    saMandatoryFields(13) = cboUDS(1)
                    saMandatoryLabels(13) = lblUD(17)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_UD3_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD3_FLD_2) Then
                    saMandatoryFields(14) = cboUDS(2)
                    saMandatoryLabels(14) = lblUD(18)
                    bZip_valid = True

                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_UD4_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD4_FLD_2) Then

                    saMandatoryFields(15) = txtSearchUDS
                    saMandatoryLabels(15) = lblUD(19)
                    bZip_valid = True

                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_STATE_LICENSE_1) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_STATE_LICENSE_1_2) Then

                    saMandatoryFields(16) = cboUDS(3)
                    saMandatoryLabels(16) = lblUD(10)
                    bZip_valid = True

                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_STATE_LICENSE_2) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_STATE_LICENSE_2_2) Then

                    saMandatoryFields(17) = cboUDS(4)
                    saMandatoryLabels(17) = lblUD(11)
                    bZip_valid = True

                End If

                ' Only MANDATORY_FAX_FORMAT is needed here, not STANDARD_FAX_FORMAT.
                If gcODBC.GetPracticePref(PreferenceKeyID.MANDATORY_FAX_FORMAT) Then
                    saMandatoryFields(18) = cboContactPref
                    saMandatoryLabels(18) = lblLabel(47)
                End If

                ' cboUDS(5) needs both USE_MANDATORY_RACE and PERSONLU_MANDATORY_UD5_FLD.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_MANDATORY_RACE) And gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_MANDATORY_UD5_FLD) Then
                    saMandatoryFields(19) = cboUDS(5)
                    saMandatoryLabels(19) = lblUD(20)
                    bZip_valid = True
                End If
                'Insert validation for single Ethnicity
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.USE_MANDATORY_RACE) Then
                    ' This mode reads the lookup and verbose keys straight from GetEnterprisePref
                    ' rather than through gbEnterprisePrefDBooleanSafe, so that helper's
                    ' InvalidCastException handling does not apply. Lookup still wins over
                    ' verbose, and the result goes in slot 20.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_LOOKUP) Then
                        saMandatoryFields(20) = cboEthnicity
                        saMandatoryLabels(20) = lblLabel(58)
                        bRace_lang_rel_und = True
                    ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PERSONLU_UD6_VERBOSE) Then
                        saMandatoryFields(20) = cboUDS(6)
                        saMandatoryLabels(20) = lblUD(21)
                        bZip_valid = True
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_MANDATORY_UD7_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD7_FLD_2) Then
                    saMandatoryFields(21) = cboUDS(7)
                    saMandatoryLabels(21) = lblUD(22)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_MANDATORY_UD8_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD8_FLD_2) Then
                    saMandatoryFields(22) = cboUDS(8)
                    saMandatoryLabels(22) = lblUD(23)
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_MANDATORY_UD9_FLD) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_MANDATORY_UD9_FLD_2) Then
                    saMandatoryFields(23) = cboUDS(9)
                    saMandatoryLabels(23) = lblUD(24)
                    bZip_valid = True
                End If

                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_COMM_CODE_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_COMM_CODE_MANDATORY_2) Then
                    saMandatoryFields(24) = cboCommCode
                    saMandatoryLabels(24) = lblCommCode

                End If

                'Added code for Head of the Household.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_HOH_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_HOH_MANDATORY_2) Then
                    ' Same chart test as in the patient group. When it fails, slot 25 is
                    ' explicitly cleared.
                    If (mbChartBtnClicked And Not mbChartExists) Or mbChartExists Then
                        saMandatoryFields(25) = lblHOHName
                        saMandatoryLabels(25) = lblHOH
                        bZip_valid = True
                    Else
                        saMandatoryFields(25) = Nothing
                        saMandatoryLabels(25) = Nothing
                    End If
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_IHS_ELIG_STAT_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_IHS_ELIG_STAT_MANDATORY_2) Then
                    saMandatoryFields(26) = cboUDS(10)
                    saMandatoryLabels(26) = lblIHSEligStatus
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_TRIBAL_CLASS_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_TRIBAL_CLASSIFICTN_MANDATORY_2) Then
                    saMandatoryFields(27) = cboUDS(11)
                    saMandatoryLabels(27) = lblTribalClassification
                    bZip_valid = True
                End If
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_DESCENDANCY_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_DESCENDANCY_MANDATORY_2) Then
                    saMandatoryFields(28) = cboUDS(12)
                    saMandatoryLabels(28) = lblDecendancy
                    bZip_valid = True
                End If

                'Added code for Head of the Household.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_GRD_FAMMEMB_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_GRD_FAMMEMB_MANDATORY_2) Then
                    ' The family list and HOH caption go in slots 29 and 30 under the same chart
                    ' test, selecting the first list row when there is one. Otherwise both slot
                    ' pairs are cleared.
                    If (mbChartBtnClicked And Not mbChartExists) Or mbChartExists Then
                        saMandatoryFields(29) = lstFamilyInfo
                        saMandatoryLabels(29) = fraUDS(1)
                        saMandatoryFields(30) = lblHOHName
                        saMandatoryLabels(30) = lblHOH
                        If lstFamilyInfo.ListCount > 0 Then
                            lstFamilyInfo.Selected(0) = True
                        End If
                        bZip_valid = True
                    Else
                        saMandatoryFields(29) = Nothing
                        saMandatoryLabels(29) = Nothing
                        saMandatoryFields(30) = Nothing
                        saMandatoryLabels(30) = Nothing
                    End If
                End If

                'Code added for PCVS 498598.
                '----------------------------------------
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PSN_ADD_PDP_MANDATORY) Or gcODBC.GetPracticePref(PreferenceKeyID.PSN_ADD_PDP_MANDATORY_2) Then
                    ' The PDP keys again list cboUDS(9) with lblUD(24), a pair the UD9 keys may
                    ' already have placed in slot 23.
                    saMandatoryFields(31) = cboUDS(9)
                    saMandatoryLabels(31) = lblUD(24)
                    bZip_valid = True
                End If
                ' code added to display mandatory consent flag if enabled in practice preferences
                If gcODBC.GetPracticePref(PreferenceKeyID.STD_PERSON_LU_CNST_WORDING) Then
                    ' The consent rule uses slot 32 and depends only on the practice preference.
                    saMandatoryFields(32) = txtPDP
                    saMandatoryLabels(32) = lblPDP
                End If


        End Select

        ' Every slot is passed in one call, filled and empty alike. The arrays' indices mean
        ' nothing to this method beyond pairing a field with its caption. The incoming bFlag goes
        ' in, and the result overwrites it.
        bFlag = gcMisc.ValidateForm(saMandatoryFields, saMandatoryLabels, bFlag)

        ' On failure, each tab test below treats a bold font on a caption as the sign that its
        ' paired control failed the check.
        If Not bFlag Then

            ' SetupImage receives the placeholder bitmap and the REQUIREDTAB key before any tab is
            ' given iImage.
            Call MITAREXImages.SetupImage(iImage, "REQUIREDTAB")
            ' Tab 0 gets the icon when any address, contact preference, PCP, contact button or
            ' notification caption is bold, and loses it otherwise. The name, sex and birth date
            ' captions are not in this list, so a missing name alone puts no icon on tab 0.
            If lblLabel(8).Font.Bold = True Or lblLabel(9).Font.Bold = True Or lblLabel(10).Font.Bold = True Or
                lblLabel(11).Font.Bold = True Or lblLabel(47).Font.Bold = True Or lblLabel(21).Font.Bold = True Or
                cmdContact(0).Font.Bold = True Or cmdContact(1).FontBold = True Or cmdContact(2).FontBold = True Or
                cmdContact(3).FontBold = True Or cmdContact(4).FontBold = True Or cmdContact(5).FontBold = True _
                Or lblCheckBoxNotification.Font.Bold = True Then
                tabPerson.TabPicture(0) = iImage
            Else
                tabPerson.TabPicture(0) = Nothing
            End If

            ' Tab 1 is updated only when patient status was made mandatory in this call; otherwise
            ' its icon stays as an earlier call left it.
            If bPatientStatus Then
                If lblPatientStatus.Font.Bold = True Then
                    tabPerson.TabPicture(1) = iImage
                Else
                    tabPerson.TabPicture(1) = Nothing
                End If
            End If

            ' Tab 2 watches the UD text captions lblUD(0) to (9) and (25) to (28), but only when
            ' some rule in this call set bZip_valid. Otherwise its icon is left unchanged.
            If bZip_valid = True Then
                If lblUD(0).Font.Bold = True Or lblUD(1).Font.Bold = True Or lblUD(2).Font.Bold = True Or
                    lblUD(3).Font.Bold = True Or lblUD(4).Font.Bold = True Or lblUD(5).Font.Bold = True Or
                    lblUD(6).Font.Bold = True Or lblUD(7).Font.Bold = True Or lblUD(8).Font.Bold = True Or
                    lblUD(9).Font.Bold = True Or lblUD(25).Font.Bold = True Or
                    lblUD(26).Font.Bold = True Or lblUD(27).Font.Bold = True Or lblUD(28).Font.Bold = True Then
                    tabPerson.TabPicture(2) = iImage
                Else
                    tabPerson.TabPicture(2) = Nothing
                End If
            End If

            ' Example: all address and contact captions are normal, so the earlier test cleared
            ' tab 0, but lblLabel(16) is bold; this test then gives tab 0 the icon again.
            If bRace_lang_rel_und = True Then
                If lblLabel(16).Font.Bold = True Or lblLabel(31).Font.Bold = True Or lblLabel(18).Font.Bold = True Or
                    lblLabel(19).Font.Bold = True Or tabPerson.TabPicture(0) IsNot Nothing Then
                    ' This runs after the tab 0 decision above and keeps the icon that decision
                    ' set. Whenever a race, language, religion, church or lookup-ethnicity field
                    ' was made mandatory, these four labels can also add the icon to tab 0.
                    tabPerson.TabPicture(0) = iImage
                Else
                    tabPerson.TabPicture(0) = Nothing
                End If
            End If
            ' Tab 7 covers the UD combos, state licenses, IHS, tribal, descendancy, the HOH
            ' caption and the family frame. It shares the bZip_valid gate with tab 2, so a
            ' mandatory UD text field alone also lets this test run.
            If bZip_valid Then

                If lblUD(16).Font.Bold = True Or lblUD(17).Font.Bold = True Or lblUD(18).Font.Bold = True Or
                    lblUD(19).Font.Bold = True Or lblUD(10).Font.Bold = True Or lblUD(11).Font.Bold = True Or
                    lblUD(20).Font.Bold = True Or lblUD(21).Font.Bold = True Or lblUD(22).Font.Bold = True Or
                    lblUD(23).Font.Bold = True Or lblUD(24).Font.Bold = True Or lblIHSEligStatus.Font.Bold = True Or
                    lblTribalClassification.Font.Bold = True Or lblDecendancy.Font.Bold = True Or lblHOH.Font.Bold = True Or
                    fraUDS(1).Font.Bold = True Or lblUD(24).Font.Bold = True Then
                    tabPerson.TabPicture(7) = iImage
                    ' Only when tab 7 is flagged are the two state license captions passed to
                    ' gcMisc.ClipText together with their caption control. Each returned text
                    ' replaces that caption's text.
                    lblUD(10).Text = gcMisc.ClipText(lblUD(10).Text, lblUD(10))
                    lblUD(11).Text = gcMisc.ClipText(lblUD(11).Text, lblUD(11))
                Else
                    tabPerson.TabPicture(7) = Nothing
                End If

            End If


        Else
            ' On success tabs 0, 1, 2 and 7 lose their icons.
            tabPerson.TabPicture(0) = Nothing
            tabPerson.TabPicture(1) = Nothing
            tabPerson.TabPicture(2) = Nothing
            tabPerson.TabPicture(7) = Nothing
        End If

        ' The return value is the same Boolean written back through bFlag.
        ValidateData = bFlag
        ' Array.Clear sets every slot back to Nothing, dropping the references to form controls
        ' held in both arrays.
        System.Array.Clear(saMandatoryFields, 0, saMandatoryFields.Length)
        System.Array.Clear(saMandatoryLabels, 0, saMandatoryLabels.Length)
        ' The tabs that were given iImage keep their own reference to it; clearing the local does
        ' not dispose the bitmap.
        iImage = Nothing
    End Function


End Class
