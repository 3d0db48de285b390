' Inserts a patient from the person form's controls by building a batch of database transactions
' and running it in one DBExecManyTS call. InsertPatient first settles the person ID. It may build
' chart-detail SQL through frmChartDtl and sync with the external MPI through gcEMPI. It then
' fills an ng_add_patient procedure call whose parameters depend on whether a person is being
' added, on practice and enterprise preferences, on the DBMS and on the form's dirty flags. After
' a clean run it reads the person ID back, stores the cell phone with a follow-up update, links
' the person to the external MPI when that mode is on, and runs the form's post-save steps. Form
' fields such as msPersonID, msHOHID, msExternalID and mbDirty are read and changed along the way,
' so the return value and those fields together carry the outcome.
Imports GalraNo.Core.Parsing
Imports GalraNo.Core.Parsing.Utilities
Imports GalraNo.Data
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Base
Imports GalraNo.NextMD.Common
Imports GalraNo.Shared.InclusionExclusionList
Imports GalraNo.Shared.ExternalMpi
Imports GalraNo.Shared.ProviderLookup
Imports GalraNo.Shared.Insurance
Imports GalraNo.Shared.Consent
Imports GalraNo.Epm.Components
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Friend Class frmAMPerson
    Inherits Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Returns True once the batch has executed and ProcessPersonError reports no person error,
    ''' even if the procedure's own po_result_code is nonzero; that code only decides whether the
    ''' post-save steps run. Early exits return False: related chart records, a missing medical
    ''' record number, a duplicate key, or a runtime error raised before the batch succeeded.
    ''' </summary>
    Private Function InsertPatient() As Boolean
        Dim oTrans() As MITAREXTransTSType
        Dim sTransDescription As String
        Dim iResult As Short
        Dim sRefPerson As String
        Dim sMedRecNbr As String
        Dim iClntDefIndex As Short
        Dim bPreMPIPerson As Boolean
        Dim oChartForm As frmChartDtl
        Dim bAddingPerson As Boolean
        Dim oZENREROPerson As ZENREROPerson
        Dim gdtServerNow As ServerDateTime
        Dim sContacts As String 'GCR#319519
        Dim sMarketingPlanID As String
        Dim sMarketingSourceID As String
        Dim sMarketingSourceType As String
        Dim sMarketingComments As String
        Dim sMarketingDetails As String
        Dim lTimeZoneRefId As Integer

        Dim sLocationId As String

        ' sMedRecNbr, sRefPerson and sContacts start as empty strings, so the vbNullString tests
        ' and the concatenation below start from a known value.
        sMedRecNbr = String.Empty
        sRefPerson = String.Empty
        sContacts = String.Empty
        gdtServerNow = New ServerDateTime
        lTimeZoneRefId = 0
        'tz #g The create_timestamp columns in person/patient/profile contain TZ POS's referenceid, not the utc timestamp serial
        'SPEC-6525  get latest time zone from reference table.
        sMarketingPlanID = ""
        sMarketingSourceID = ""
        sMarketingSourceType = ""
        sMarketingComments = ""
        sMarketingDetails = ""
        sLocationId = Nothing
        ' The handler is armed only after the locals are set. From here on any runtime error is
        ' reported by ERRHandler, and the method returns whatever bPreMPIPerson holds at that
        ' moment.
        On Error GoTo ERRHandler
        ' With time zones enabled, the server time object's ReferenceId becomes the
        ' pi_create_timestamp_tz value; otherwise 0 is sent. The object is dropped right after,
        ' since only that ID is used.
        If TimeZoneDbHelper.TimeZonesEnabled Then
            lTimeZoneRefId = gdtServerNow.ReferenceId
        End If
        gdtServerNow = Nothing
        ' bPreMPIPerson is the method's return value and becomes True only after the batch has run
        ' without a person error.
        bPreMPIPerson = False
        ' ReDim gives slots 0 to 2. Slot 1 gets the ng_add_patient call, and slot 2 starts as an
        ' empty transaction that is replaced only when chart-detail SQL is built below. Slot 0 is
        ' never filled here.
        ReDim oTrans(2)
        oTrans(2) = New MITAREXTransTSType

        ' Chart-detail SQL is built when any one of the nine CSP display preferences is on. VB's
        ' Or does not short-circuit, so all nine preferences are read every time.
        If gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPChartPrep, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPAllergies, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPMedications, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPProblems, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPCOM, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPInsurance, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPBilling, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPReferralsReports, False) Or gcODBC.GetPracticePref(PreferenceKeyID.ngPrefShowCSPDocuments, False) Then
            ' frmChartDtl needs a person ID to build its SQL, so a new person gets a GUID here
            ' before the insert. bAddingPerson is recorded before the GUID is assigned, so the
            ' rest of the method still treats this as an add.
            If (msPersonID = vbNullString) Then
                msPersonID = gcODBC.CreateGUID()
                bAddingPerson = True
            Else
                bAddingPerson = False
            End If
            ' The chart form runs with SQLOnly and ChartCreate set. Go() then yields a statement
            ' that joins this batch rather than being executed on its own.
            oChartForm = New frmChartDtl
            With oChartForm
                .PersonID = msPersonID
                .ChartCreate = True
                .SQLOnly = True
                .ApptID = msApptID
                .Go()
                ' A person with related records stops the insert before anything is executed. Only
                ' a GUID generated just above is cleared; an ID the form already had is kept.
                If .Status = ZENREROPersonErrors.ngPersonHasRelatedRecords Then
                    If bAddingPerson Then
                        msPersonID = vbNullString
                    End If
                    GoTo PROC_Exit
                Else
                    ' The chart-detail statement takes slot 2 of the batch, beside the procedure
                    ' call in slot 1.
                    oTrans(2) = .ChartDetailSQLStmt
                End If
            End With
        Else
            ' Without the CSP preferences no ID is generated, so an empty msPersonID marks an add,
            ' and the ID arrives later through the pio_person_id output.
            bAddingPerson = msPersonID = vbNullString
        End If

        ' The pre-insert MPI sync needs an existing ID. For an add, that is only the case when a
        ' GUID was generated in the CSP branch above.
        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And Not msPersonID = vbNullString Then
            ' Index 0 skips this lookup. sRefPerson then stays empty, and the external ID is
            ' fetched through GetExternalID instead.
            If gcEMPI.SelectedIndex <> 0 Then
                sRefPerson = gcEMPI.ReturnExternalID(gcEMPI.SelectedIndex)
            End If
            gcEMPI.NGPersonID = msPersonID
            If sRefPerson = vbNullString Then
                gcEMPI.GetExternalID()
                gcEMPI.NGPerson = gcPerson
                gcEMPI.GetPerson(gcEMPI.ExternalID)
            Else
                gcEMPI.NGPerson = gcPerson
            End If
            ' Person and patient objects are created for this ID before any patient link is made
            ' below.
            CreatePersonObject(msPersonID)
            CreatePatientObject(msPersonID)
            ' With a selected entry, an external ID already mapped to this person takes precedence
            ' and is copied into both gcEMPI.ExternalID and msExternalID. The link is then made
            ' with whatever gcEMPI.ExternalID holds.
            If Not msPersonID = vbNullString And Not gcEMPI.SelectedIndex = 0 Then
                sRefPerson = gcEMPI.GetExternalIDFromPersonID(msPersonID)
                If Not sRefPerson = vbNullString Then
                    gcEMPI.ExternalID = sRefPerson
                    msExternalID = sRefPerson
                End If
                gcEMPI.CreatePatientLink(msPersonID, gcEMPI.ExternalID)
            Else
                ' With no selected entry the external ID is fetched, and ValidateQRFExternalID
                ' runs only when UseQrfInd is "Y".
                gcEMPI.GetExternalID()
                If gcEMPI.UseQrfInd = "Y" Then
                    Call ValidateQRFExternalID()
                End If
            End If
            ' gcPerson is handed to gcEMPI again and GetPerson is repeated with the final external
            ' ID, after the objects were created and any link was made.
            gcEMPI.NGPerson = gcPerson
            gcEMPI.GetPerson(gcEMPI.ExternalID)
        End If

        ' Only the exact upper-case text NULL is rewritten, to Null. Other casings such as null
        ' pass through unchanged. The first and middle names follow the same rule.
        If txtLast.Text = "NULL" Then
            txtLast.Text = "Null"
        End If

        If txtFirst.Text = "NULL" Then
            txtFirst.Text = "Null"
        End If

        If txtMiddle.Text = "NULL" Then
            txtMiddle.Text = "Null"
        End If

        'Get Person Marketing details 
        GetMarketingDetails(sMarketingPlanID, sMarketingSourceID, sMarketingSourceType, sMarketingComments, sMarketingDetails)

        'Add Patient           
        oTrans(1) = New MITAREXTransTSType

        ' Parameters are added by name. AddParmObject passes a form control and AddParmVar a plain
        ' value, and each call's TransTypeFormat sets how that value is formatted.
        With oTrans(1).Procedure
            .ProcedureName = "ng_add_patient"
            .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID, TransTypeFormat.mmFormatInt)
            .AddParmVar("pi_practice_id", gcMisc.PracticeID, TransTypeFormat.mmFormatInt)
            .AddParmVar("pi_site_id", gcMisc.SiteID, TransTypeFormat.mmFormatInt)
            .AddParmVar("pio_person_id", msPersonID, TransTypeFormat.mmFormatInt)
            ' ParmCount - 1 addresses the parameter just added. This turns pio_person_id into an
            ' output, so the person ID can be read back after execution.
            .Parm(.ParmCount - 1).ParmDirection = ParmDirection.ngParmOutput
            .AddParmObject("pi_last_name", txtLast, TransTypeFormat.mmFormatText)
            .AddParmObject("pi_first_name", txtFirst, TransTypeFormat.mmFormatText)
            ' Element (0) of the address, city, state and zip controls supplies the primary
            ' address. In the add branch, element (1) supplies the secondary address.
            .AddParmObject("pi_address_line_1", txtAddress1(0), TransTypeFormat.mmFormatText)
            .AddParmObject("pi_address_line_2", txtAddress2(0), TransTypeFormat.mmFormatText)
            .AddParmObject("pi_city", txtCity(0), TransTypeFormat.mmFormatText)
            .AddParmObject("pi_state", cboState(0), TransTypeFormat.mmFormatText)
            .AddParmObject("pi_zip", txtZip(0), TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.mmFormatInt)
            .AddParmVar("pi_create_timestamp_tz", lTimeZoneRefId, TransTypeFormat.mmFormatInt)
            .AddParmObject("pi_date_of_birth", txtBirthDate, TransTypeFormat.mmFormatDate)

            ' A new person gets the full demographic set with pi_add_patient_only_ind "N". An
            ' existing person gets the same names as nulls plus "Y".
            If bAddingPerson Then
                .AddParmVar("pi_add_patient_only_ind", "N", TransTypeFormat.mmFormatInt)
                .AddParmObject("pi_prior_last_name", txtPrev, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_middle_name", txtMiddle, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_country_id", cboCountry(0), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_county_id", cboCounty(0), TransTypeFormat.mmFormatText)
                ' Country and county are sent twice: the combo object under the _id name and its
                ' display Text under the plain name. The secondary address does the same with
                ' element (1).
                .AddParmVar("pi_country", cboCountry(0).Text, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_county", cboCounty(0).Text, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_home_phone", txtContactPhone(0), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_address_line_1", txtAddress1(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_address_line_2", txtAddress2(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_city", txtCity(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_state", cboState(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_zip", txtZip(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_country_id", cboCountry(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_county_id", cboCounty(1), TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_country", cboCountry(1).Text, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_county", cboCounty(1).Text, TransTypeFormat.mmFormatText)
                ' For phones, txtContactPhone and txtContactComment both use 0 for home, 1 for
                ' day, 2 for alternate and 3 for secondary home. Beyond that they differ: comment
                ' 4 is the email comment, while the cell phone uses phone 4 with comment 5 in the
                ' update after the insert.
                .AddParmObject("pi_sec_home_phone", txtContactPhone(3), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_day_phone", txtContactPhone(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_day_phone_ext", txtContactExt(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_alt_phone", txtContactPhone(2), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_alt_phone_ext", txtContactExt(2), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_int_home_phone", txtIntHomePhone, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_int_work_phone", txtIntWorkPhone, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_int_zip", txtIntZip, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sex", cboSex, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_ssn", txtSSN, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_marital_status", cboMrtlStat, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_expired_ind", chkExpired, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_expired_date", txtExpDate, TransTypeFormat.mmFormatDate)
                .AddParmVar("pi_address_type", cboAddressType.Text, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_address_type_id", cboAddressType, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_smoker_ind", chkSmoker, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_veteran_ind", chkVet, TransTypeFormat.mmFormatText)
                ' Channel indicators are sent only when the channel-preference practice setting is
                ' on, in both branches. pi_notific_pref_ind is added only when at least one
                ' notification preference is counted as checked; otherwise it is left out rather
                ' than sent with another value.
                If gcODBC.GetPracticePref(PreferenceKeyID.ngPrefChannelPreference, False) Then
                    .AddParmObject("pi_email_ind", chkEmail, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_phone_ind", chkPhoneCall, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_portal_ind", chkPortal, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_sms_ind", chkSMS, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_voice_ind", chkVoice, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_optout_ind", chkOptOut, TransTypeFormat.mmFormatText)
                    'RRDCNGM-21296 Start
                    If msNumOfNoticPrefchecked > 0 Then
                        .AddParmVar("pi_notific_pref_ind", "Y", TransTypeFormat.mmFormatText)
                    End If
                    'RRDCNGM-21296 End
                End If

                ' Language, religion and church send their display Text here, and the combo
                ' objects under their _id names further down.
                .AddParmVar("pi_language", cboLang.Text, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_religion", cboReligion.Text, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_church", cboChurch.Text, TransTypeFormat.mmFormatText)

                ' The loop walks the race list and assigns SelectedIndex for each selected item,
                ' top to bottom. With items 1 and 3 selected, the assignments are 1 then 3. Under
                ' CCDSingleMultiCode the UDS race combo (index 5) is walked; otherwise cboRace is.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CCDSingleMultiCode, False) Then
                    For i As Integer = 0 To cboUDS(5).ListCount - 1
                        'GCR MUPA - Allowing multiple selection of race
                        If cboUDS(5).Items(i).Selected Then
                            cboUDS(5).SelectedIndex = i
                        End If
                    Next
                Else
                    For i As Integer = 0 To cboRace.ListCount - 1
                        'GCR MUPA - Allowing multiple selection of race
                        If cboRace.Items(i).Selected Then
                            cboRace.SelectedIndex = i
                        End If
                    Next
                End If

                ' ShowCCDTemplate takes precedence. The texts of the selected cboRace items are
                ' joined with semicolons: selections "A" and "B" give "A;B", one selection gives
                ' just its text, and none gives an empty string. With neither preference on, no
                ' race parameters are added in this branch.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ShowCCDTemplate, False) Then
                    Dim selectedRaceCode As String = String.Empty

                    For i As Integer = 0 To cboRace.Items.Count - 1
                        'GCR MUPA - Allowing multiple selection of race
                        If cboRace.Items(i).Selected Then
                            ' IIf evaluates both of its branches on every pass. Either way, the
                            ' first selection starts the string and each later one is appended
                            ' after ";".
                            selectedRaceCode = IIf(selectedRaceCode = String.Empty, cboRace.Items(i).Text, selectedRaceCode & ";" & cboRace.Items(i).Text)
                        End If

                    Next

                    .AddParmVar("pi_race", selectedRaceCode, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_race_id", cboRace, TransTypeFormat.mmFormatText)
                ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.CCDSingleMultiCode, False) Then
                    Dim selectedRaceCode As String = String.Empty

                    For i As Integer = 0 To cboUDS(5).Items.Count - 1
                        'GCR MUPA - Allowing multiple selection of race
                        If cboUDS(5).Items(i).Selected Then
                            selectedRaceCode = IIf(selectedRaceCode = String.Empty, cboUDS(5).Items(i).Text, selectedRaceCode & ";" & cboUDS(5).Items(i).Text)
                        End If

                    Next

                    .AddParmVar("pi_race", selectedRaceCode, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_race_id", cboUDS(5), TransTypeFormat.mmFormatText)
                End If

                ' BaseEthnicity wins over UDSEthnicity. With neither on, both ethnicity parameters
                ' are left out of the add branch.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BaseEthnicity, False) Then
                    .AddParmVar("pi_ethnicity", cboEthnicity.Text, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_ethnicity_id", cboEthnicity, TransTypeFormat.mmFormatText)
                    'Bug#54480 - When CCD Single-Multi code not used, ethnicity should be updated from UDS
                ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSEthnicity, False) Then
                    .AddParmVar("pi_ethnicity", cboUDS(6).Text, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_ethnicity_id", cboUDS(6), TransTypeFormat.mmFormatText)
                End If

                .AddParmObject("pi_language_id", cboLang, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_religion_id", cboReligion, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_church_id", cboChurch, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_address_type", cboSecAddressType.Text, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_address_type_id", cboSecAddressType, TransTypeFormat.mmFormatText)
                ' The provider IDs come from form fields set elsewhere, while the provider names
                ' are read from the text boxes' Text.
                .AddParmVar("pi_primarycare_prov_id", msPrimaryCare, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primarycare_prov_name", txtPCP.Text, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primary_dental_prov_id", msPrimaryDental, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primary_dental_prov_name", txtPDP.Text, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_other_id_number", txtOtherIDNbr, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_image_id", msImageID, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_student_status", cboStudStat, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_email_address", txtContactEmail, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_nickname", txtNickname, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_home_phone_comment", txtContactComment(0), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_day_phone_comment", txtContactComment(1), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_alt_phone_comment", txtContactComment(2), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_sec_home_phone_comment", txtContactComment(3), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_email_address_comment", txtContactComment(4), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_contact_alert_ind", chkContactSysAlert, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_contact_pref_id", cboContactPref, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_contact_pref_desc", cboContactPref.Text, TransTypeFormat.mmFormatText)
                '125840 not sure what this parmvar is for
                .AddParmVar("pi_alt_phone_desc", Nothing, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_prefix_id", cboPrefix, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_prefix", cboPrefix.Text, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_suffix_id", cboSuffix, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_suffix", cboSuffix.Text, TransTypeFormat.mmFormatText)

                '#54660 Create SQL Parms for adding MmN and BM name to patient database table
                .AddParmObject("pi_mothers_maiden_name", txtMothersMaidenName, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_birth_mothers_lname", txtBirthMothersLName, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_birth_mothers_fname", txtBirthMothersFName, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_birth_mothers_mname", txtBirthMothersMName, TransTypeFormat.mmFormatText)
                '#54660
                For iClntDefIndex = 0 To cmdContact.Count - 1
                    'pt #161751
                    'starttf360206
                    If VB6.PixelsToTwipsY(cmdContact(iClntDefIndex).Top) = 4065 Then
                        ' Mid from position 1 with length 1 takes the caption's first character;
                        ' an empty caption adds nothing.
                        sContacts = sContacts & Mid(cmdContact(iClntDefIndex).Text, 1, 1)
                    End If
                Next
                ' The next position down. Two buttons sharing one position are both appended, in
                ' collection order.
                For iClntDefIndex = 0 To cmdContact.Count - 1
                    If VB6.PixelsToTwipsY(cmdContact(iClntDefIndex).Top) = 4425 Then
                        sContacts = sContacts & Mid(cmdContact(iClntDefIndex).Text, 1, 1)
                    End If
                Next
                '*****added second phone default*******************************************
                For iClntDefIndex = 0 To cmdContact.Count - 1
                    If VB6.PixelsToTwipsY(cmdContact(iClntDefIndex).Top) = 4785 Then
                        sContacts = sContacts & Mid(cmdContact(iClntDefIndex).Text, 1, 1)
                    End If
                Next
                '**************************************************************************
                For iClntDefIndex = 0 To cmdContact.Count - 1
                    If VB6.PixelsToTwipsY(cmdContact(iClntDefIndex).Top) = 5145 Then
                        sContacts = sContacts & Mid(cmdContact(iClntDefIndex).Text, 1, 1)
                    End If
                Next
                'endtf360206
                '******added email address default*****************************************
                For iClntDefIndex = 0 To cmdContact.Count - 1
                    If VB6.PixelsToTwipsY(cmdContact(iClntDefIndex).Top) = 5505 Then
                        sContacts = sContacts & Mid(cmdContact(iClntDefIndex).Text, 1, 1)
                    End If
                Next
                '*************************************************************************

                'pt#169333
                For iClntDefIndex = 0 To cmdContact.Count - 1
                    If VB6.PixelsToTwipsY(cmdContact(iClntDefIndex).Top) = 5850 Then
                        sContacts = sContacts & Mid(cmdContact(iClntDefIndex).Text, 1, 1)
                    End If
                Next

                ' The string is empty when no button sits at any of the six positions.
                .AddParmVar("pi_contact_seq", sContacts, TransTypeFormat.mmFormatInt)
            Else
                ' For an existing person the demographic, contact and provider parameters are all
                ' sent as null.
                .AddParmVar("pi_prior_last_name", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_middle_name", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_country_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_county_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_country", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_county", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_home_phone", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_address_line_1", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_address_line_2", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_city", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_state", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_zip", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_country_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_county_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_country", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_county", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_home_phone", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_day_phone", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_day_phone_ext", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_alt_phone", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_alt_phone_ext", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_int_home_phone", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_int_work_phone", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_int_zip", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sex", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_ssn", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_marital_status", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_expired_ind", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_expired_date", vbNullString, TransTypeFormat.mmFormatDate)
                .AddParmVar("pi_smoker_ind", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_veteran_ind", vbNullString, TransTypeFormat.mmFormatText)
                If gcODBC.GetPracticePref(PreferenceKeyID.ngPrefChannelPreference, False) Then
                    .AddParmObject("pi_email_ind", chkEmail, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_phone_ind", chkPhoneCall, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_portal_ind", chkPortal, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_sms_ind", chkSMS, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_voice_ind", chkVoice, TransTypeFormat.mmFormatText)
                    .AddParmObject("pi_optout_ind", chkOptOut, TransTypeFormat.mmFormatText)
                    'RRDCNGM-21296 Start
                    If msNumOfNoticPrefchecked > 0 Then
                        .AddParmVar("pi_notific_pref_ind", "Y", TransTypeFormat.mmFormatText)
                    End If
                    'RRDCNGM-21296 End
                End If
                .AddParmVar("pi_race", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_language", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_religion", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_church", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_ethnicity", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_race_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_language_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_religion_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_church_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_ethnicity_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primarycare_prov_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primarycare_prov_name", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primary_dental_prov_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_primary_dental_prov_name", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_other_id_number", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_image_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_student_status", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_email_address", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_nickname", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_home_phone_comment", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_day_phone_comment", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_alt_phone_comment", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_sec_home_phone_comment", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_email_address_comment", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_contact_alert_ind", vbNullString, TransTypeFormat.mmFormatText)
                ' Prefix and suffix IDs still come from their combos even for an existing person,
                ' while their text values are not sent in this branch.
                .AddParmObject("pi_prefix_id", cboPrefix, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_suffix_id", cboSuffix, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_contact_pref_id", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_contact_pref_desc", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_alt_phone_desc", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_contact_seq", vbNullString, TransTypeFormat.mmFormatText)
                '#54660 Create SQL Parms for adding MmN and BM name to patient database table
                .AddParmObject("pi_mothers_maiden_name", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_birth_mothers_lname", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_birth_mothers_fname", vbNullString, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_birth_mothers_mname", vbNullString, TransTypeFormat.mmFormatText)
                '#54660
                .AddParmVar("pi_add_patient_only_ind", "Y", TransTypeFormat.mmFormatInt)
            End If


            ' pi_print_stmt_ind is "Y" in both branches.
            .AddParmVar("pi_print_stmt_ind", "Y", TransTypeFormat.mmFormatInt)

            ' The medical record number comes from one of three sources. Under external MPI mode
            ' with QRF off, it comes from the external MPI. When the Sienna43PrefCompany
            ' preference is non-empty, it is generated. Otherwise it is null. On Oracle the
            ' parameter is also marked as an output.
            If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal And gcEMPI.UseQrfInd = "N" Then
                sMedRecNbr = GetExternalMPIMRN()
                ' An empty or "0" number aborts before anything is executed. msPersonID is cleared
                ' whether or not this was an add, and the method returns False.
                If sMedRecNbr = vbNullString Or sMedRecNbr = "0" Then
                    msPersonID = vbNullString
                    GoTo PROC_Exit
                End If
                .AddParmVar("pio_med_rec_nbr", sMedRecNbr, TransTypeFormat.mmFormatInt)
                If gcODBC.DBMS = DBMSList.ngOracle Then
                    .Parm(.ParmCount).ParmDirection = ParmDirection.ngParmOutput
                End If
            ElseIf gcODBC.GetPracticePref(PreferenceKeyID.Sienna43PrefCompany, False) <> vbNullString Then
                ' An empty generated number aborts the same way. Unlike the MPI case, "0" is not
                ' treated as missing here.
                sMedRecNbr = GenMedRecNbr()
                If sMedRecNbr = vbNullString Then
                    msPersonID = vbNullString
                    GoTo PROC_Exit
                End If
                .AddParmVar("pio_med_rec_nbr", sMedRecNbr, TransTypeFormat.mmFormatInt)
                If gcODBC.DBMS = DBMSList.ngOracle Then
                    .Parm(.ParmCount).ParmDirection = ParmDirection.ngParmOutput
                End If
            Else
                .AddParmVar("pio_med_rec_nbr", Nothing, TransTypeFormat.mmFormatInt)
                If gcODBC.DBMS = DBMSList.ngOracle Then
                    .Parm(.ParmCount).ParmDirection = ParmDirection.ngParmOutput
                End If
            End If
            ' From here through pi_external_id, most fields are sent as null. Only the default
            ' location and the five marketing values can carry data.
            .AddParmVar("pi_first_office_enc_date", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_last_office_enc_date", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_next_office_enc_date", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_pharmacy_code_1_id", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_pharmacy_code_2_id", Nothing, TransTypeFormat.mmFormatText)
            'pi_default_location_id will be selected value of the combo box
            If Me.cboImmuneHomeLocation.SelectedIndex <> -1 Then
                sLocationId = Me.cboImmuneHomeLocation.SelectedItems(0).TagVariant.ToString()
            End If
            .AddParmVar("pi_default_location_id", sLocationId, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_privacy_level", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_suppress_billing_ind", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_preferred_provider_id", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_financial_class", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_guar_id", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_guar_type", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_contact_person_id", Nothing, TransTypeFormat.mmFormatText)

            .AddParmVar("pi_user_defined1", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined2", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined3", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined4", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined5", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined6", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined7", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_user_defined8", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_last_letter_date", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_rendering_prov_id", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_co_managed_ind", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_co_managed_prov_id", Nothing, TransTypeFormat.mmFormatText)
            ' The marketing values are whatever GetMarketingDetails left in the five strings; each
            ' started out empty.
            .AddParmVar("pi_mrkt_plan_id", sMarketingPlanID, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_mrkt_source_id", sMarketingSourceID, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_mrkt_source_type", sMarketingSourceType, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_mrkt_comments", sMarketingComments, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_mrkt_details", sMarketingDetails, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_referring_prov_id", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_last_print_statement_date", Nothing, TransTypeFormat.mmFormatText)
            .AddParmVar("pi_external_id", Nothing, TransTypeFormat.mmFormatText)
            ' Privacy notice values come from the controls only when mbPrivacyDirty is set.
            ' Otherwise all four are null, whatever the controls show.
            If mbPrivacyDirty Then
                .AddParmObject("pi_privacy_notice_code_id", cboNotice, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_privacy_notice_issued", txtNoticeSent, TransTypeFormat.mmFormatDate)
                .AddParmObject("pi_privacy_notice_received", txtNoticeReceived, TransTypeFormat.mmFormatDate)
                .AddParmObject("pi_privacy_notice_notes", txtNoticeNotes, TransTypeFormat.mmFormatText)
            Else
                .AddParmVar("pi_privacy_notice_code_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_privacy_notice_issued", Nothing, TransTypeFormat.mmFormatDate)
                .AddParmVar("pi_privacy_notice_received", Nothing, TransTypeFormat.mmFormatDate)
                .AddParmVar("pi_privacy_notice_notes", Nothing, TransTypeFormat.mmFormatText)
            End If
            ' UDS values follow mbUDSDirty. Oracle uses shortened upper-case names for the migrant
            ' worker and primary coverage parameters, so each of those has a DBMS-specific branch.
            If mbUDSDirty Then
                .AddParmObject("pi_uds_homeless_status_id", cboUDS(0), TransTypeFormat.mmFormatText)
                If gcODBC.DBMS = DBMSList.ngOracle Then
                    .AddParmObject("pi_UDS_MIG_WORKER_STATUS_ID", cboUDS(1), TransTypeFormat.mmFormatText)
                Else
                    .AddParmObject("pi_uds_migrant_wkr_status_id", cboUDS(1), TransTypeFormat.mmFormatText)
                End If
                .AddParmObject("pi_uds_language_barrier_id", cboUDS(2), TransTypeFormat.mmFormatText)
                ' Primary medical coverage is taken from column 0 of the search grid row at
                ' ListIndex, and only when the UDS search box has text. An empty box sends null.
                If (Len(txtSearchUDS.Text) > 0) Then
                    If gcODBC.DBMS = DBMSList.ngOracle Then
                        .AddParmVar("pi_UDS_PRIM_MED_COVERAGE_ID", mcUDSPrimaryMedCovSearch.TextMatrix(mcUDSPrimaryMedCovSearch.ListIndex, 0), TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_uds_primary_med_coverage_id", mcUDSPrimaryMedCovSearch.TextMatrix(mcUDSPrimaryMedCovSearch.ListIndex, 0), TransTypeFormat.mmFormatText)
                    End If
                Else
                    If gcODBC.DBMS = DBMSList.ngOracle Then
                        .AddParmVar("pi_UDS_PRIM_MED_COVERAGE_ID", Nothing, TransTypeFormat.mmFormatText)
                    Else
                        .AddParmVar("pi_uds_primary_med_coverage_id", Nothing, TransTypeFormat.mmFormatText)
                    End If
                End If
                .AddParmObject("pi_uds_pub_hsng_pri_care_id", cboUDS(3), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_school_hlth_ctr_id", cboUDS(4), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_self_pay", chkSelfPay, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_tribal_affiliation_id", cboUDS(7), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_blood_quantum_id", cboUDS(8), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_veteran_status", cboUDS(9), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_consent_to_treat", chkConsentToTreat, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_ihs_elig_status_id", cboUDS(10), TransTypeFormat.mmFormatText)

                'Certification
                .AddParmObject("pi_uds_tribal_class_id", cboUDS(11), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_decendancy_id", cboUDS(12), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_consent_to_treat_date", txtConsentToTreatDate, TransTypeFormat.mmFormatDate)
            Else
                ' When UDS is not dirty most UDS fields are null. pi_uds_race_id and
                ' pi_uds_ethnicity_id appear only in this branch. IHS eligibility, tribal class,
                ' pi_uds_decendancy_id and the consent date still come from their controls.
                .AddParmVar("pi_uds_homeless_status_id", Nothing, TransTypeFormat.mmFormatText)
                If gcODBC.DBMS = DBMSList.ngOracle Then
                    .AddParmVar("pi_UDS_MIG_WORKER_STATUS_ID", Nothing, TransTypeFormat.mmFormatText)
                Else
                    .AddParmVar("pi_uds_migrant_wkr_status_id", Nothing, TransTypeFormat.mmFormatText)
                End If
                .AddParmVar("pi_uds_language_barrier_id", Nothing, TransTypeFormat.mmFormatText)
                If gcODBC.DBMS = DBMSList.ngOracle Then
                    .AddParmVar("pi_UDS_PRIM_MED_COVERAGE_ID", Nothing, TransTypeFormat.mmFormatText)
                Else
                    .AddParmVar("pi_uds_primary_med_coverage_id", Nothing, TransTypeFormat.mmFormatText)
                End If
                .AddParmVar("pi_uds_pub_hsng_pri_care_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_school_hlth_ctr_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_self_pay", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_race_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_ethnicity_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_tribal_affiliation_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_blood_quantum_id", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_veteran_status", Nothing, TransTypeFormat.mmFormatText)
                .AddParmVar("pi_uds_consent_to_treat", Nothing, TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_ihs_elig_status_id", cboUDS(10), TransTypeFormat.mmFormatText)

                'Certification
                .AddParmObject("pi_uds_tribal_class_id", cboUDS(11), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_decendancy_id", cboUDS(12), TransTypeFormat.mmFormatText)
                .AddParmObject("pi_uds_consent_to_treat_date", txtConsentToTreatDate, TransTypeFormat.mmFormatDate)
            End If

            ' tf 522805
            '41356  - put this back in because it's only one checkbox - putting in the location of msPrimaryCareID caused the form to
            'crash when trying to insert a patient unless the Primary Care field was clicked into.
            If mbEntChartInd And geSource <> Epm.Components.Misc.SourceApplication.Scheduling_Setup Then
                ' The checkbox value is sent only under the condition above; any other case sends
                ' null.
                .AddParmObject("pi_enterprise_chart_ind", chkEnterpriseChart, TransTypeFormat.mmFormatText)
            Else
                .AddParmVar("pi_enterprise_chart_ind", Nothing, TransTypeFormat.mmFormatText)
            End If
            .AddParmObject("pi_community_code_id", cboCommCode, TransTypeFormat.mmFormatText)

            ' A head of household of "SELF" is resolved to the person's own ID when one is known.
            ' For example, a person with ID X sends X. For an add without an ID yet it stays
            ' "SELF", null is sent, and it is replaced once the insert succeeds.
            If msHOHID = "SELF" And msPersonID <> vbNullString Then
                msHOHID = msPersonID
            End If
            If msHOHID = "SELF" Then
                .AddParmVar("pi_head_of_household_id", Nothing, TransTypeFormat.mmFormatText)
            Else
                .AddParmVar("pi_head_of_household_id", msHOHID, TransTypeFormat.mmFormatText)
            End If

        End With

        'Execute Insert Transaction
        iResult = gcODBC.DBExecManyTS(oTrans, False, False)
        'ProcessPersonError returns <>0 if there is an error
        'errors are displayed via ProcessPersonError
        Select Case ProcessPersonError(iResult)
            ' ProcessPersonError maps the batch result to a person error code. Only a clean result
            ' and a duplicate key are handled here; any other code falls through and the method
            ' returns False.
            Case PersonErrorCodes.ngPersonNoErrors
                ' Set as soon as the batch succeeds, so the method reports success even if the
                ' result code checked below is nonzero.
                bPreMPIPerson = True
                If bAddingPerson Then
                    ' The pio_person_id output replaces the ID that was sent in, whether that was
                    ' a generated GUID or empty.
                    msPersonID = oTrans(1).Procedure.Parm("pio_person_id").ParmValue
                    ' A 38-character value, such as a GUID wrapped in braces, is cut to the 36
                    ' characters between its first and last character. Any other length is kept as
                    ' is.
                    If Len(msPersonID) = 38 Then
                        msPersonID = Mid(msPersonID, 2, 36)
                    End If
                    Dim oPersonTrans() As MITAREXTransTSType
                    ReDim oPersonTrans(1)
                    oPersonTrans(1) = New MITAREXTransTSType
                    With oPersonTrans(1)
                        ' The cell phone and its comment are not among the ng_add_patient
                        ' parameters, so they are written by a separate UPDATE, and only for an
                        ' add. Empty text becomes NULL, and single quotes are doubled inside the
                        ' literal, so O'Day is written as 'O''Day'.
                        .Sql = "Update person set cell_phone = " & IIf(Not txtContactPhone(4).Text = vbNullString, "'" & Replace(txtContactPhone(4).Text, "'", "''") & "'", "NULL") &
                                ", cell_phone_comment = " & IIf(Not (txtContactComment(5).Text = vbNullString), "'" & Replace(txtContactComment(5).Text, "'", "''") & "'", "NULL") &
                                " where person_id = '" & msPersonID & "'"
                        .Signature = SignatureFormat.ngODBCCrypt
                    End With

                    ' The update's outcome goes through gcMisc.Process. The value it leaves in
                    ' iResult is replaced by the procedure's result code below.
                    iResult = gcMisc.Process(gcODBC.DBExecManyTS(oPersonTrans, False, False))

                    ' After an add under external MPI mode, there are two paths. With QRF on, the
                    ' new person's number is loaded through ZENREROPerson before
                    ' CreateEMPIExternalID runs. Otherwise the new ID is linked to an external ID.
                    If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.ngMPIModeExternal Then
                        If gcEMPI.UseQrfInd = "Y" Then
                            oZENREROPerson = New ZENREROPerson
                            oZENREROPerson.PersonID = msPersonID
                            oZENREROPerson.PopulateProperties()
                            msPersonNbr = oZENREROPerson.PersonNbr
                            Me.CreateEMPIExternalID()
                        Else
                            gcEMPI.NGPersonID = msPersonID
                            ' msExternalID from the pre-insert sync is preferred, then
                            ' gcPerson.ExternalID, then the selected entry's external ID. IIf
                            ' evaluates both arguments, so ReturnExternalID is called even when
                            ' gcPerson's ID is used.
                            If Not msExternalID = vbNullString Then
                                gcEMPI.CreatePatientLink(msPersonID, msExternalID)
                            Else
                                gcEMPI.CreatePatientLink(msPersonID, IIf(Not gcPerson.ExternalID = vbNullString, gcPerson.ExternalID, gcEMPI.ReturnExternalID(gcEMPI.SelectedIndex)))
                            End If
                            ' The objects are then created for the new ID, and gcPerson.ExternalID
                            ' is set to msExternalID before a second link call with that value.
                            CreatePersonObject(msPersonID)
                            CreatePatientObject(msPersonID)
                            gcPerson.ExternalID = msExternalID
                            gcEMPI.CreatePatientLink(msPersonID, gcPerson.ExternalID)
                        End If
                    End If
                End If
                ' po_result_code and po_result_message are read for adds and existing persons
                ' alike; only a zero code runs the post-save steps.
                iResult = oTrans(1).Procedure.Parm("po_result_code").ParmValue
                sTransDescription = oTrans(1).Procedure.Parm("po_result_message").ParmValue

                If iResult = 0 Then
                    ' mbDirty is cleared before ProcessPatientStatus and ProcessClientDefined run,
                    ' so the form already counts as saved when they run.
                    mbDirty = False
                    ProcessPatientStatus()
                    ProcessClientDefined()
                    ''If we are adding the person replace the @self with the the actual ID
                    If msHOHID = "SELF" Then
                        msHOHID = msPersonID
                        SetNewHOH(msHOHID)
                    End If
                    ' Runs last, and only after a zero result code.
                    LogIgnoreDupePersonSigEvent()
                End If
            ' A duplicate key leaves bPreMPIPerson False. The message shows gcODBC.LastSQLError,
            ' and afterward iResult holds only the message box result.
            Case PersonErrorCodes.ngPersonDupeKey
                'Person is trying to add a duplicate person with an MPI
                iResult = gcMisc.ShowMessageBox("A duplicate key error has occurred resulting in the patient record not being created." &
                    vbNewLine & vbNewLine & "Error message = " & gcODBC.LastSQLError, MsgBoxStyle.Critical, "")
        End Select
' Every path passes here: the normal end, the early GoTo exits and the error handler. So the
' return value is always bPreMPIPerson.
PROC_Exit:
        oTrans = Nothing

        'PT 123173
        InsertPatient = bPreMPIPerson

        Exit Function

ERRHandler:
        ' The error is reported with the form's type name and this method's name, then control
        ' returns to PROC_Exit.
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertPatient")
        GoTo PROC_Exit
    End Function

End Class
