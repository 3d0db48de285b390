' Saves the edits made on the person form back to the database in a fixed sequence. It first
' handles relationship and picture changes, then loads one stored-procedure call with every person
' field, turning typed-in list descriptions into master-list ids along the way, and runs it as a
' batch through the form's shared transaction array maobjTransTS. Only when that batch maps to no
' error and the procedure's result code is 0 does it go on to the follow-up writes: default
' location, privacy and head of household, UDS fields, race cross-reference rows, patient status,
' client-defined data, relationship address SQL and the medical record number. These follow-up
' writes share the form-level mcTrans and moTrans objects, so each one calls Init on mcTrans
' before setting its columns. Every way out, errors included, goes through one cleanup block that
' erases the batch array.
Imports GalraNo.[Shared].ExternalMpi
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Data
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Alerts.Session.AlertsManager
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].InclusionExclusionList
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Alerts.Session

Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm
    ''' <summary>
    ''' Returns True once the main batch runs with no mapped person error, even when the procedure's
    ''' po_result_code is nonzero. It returns False when the picture save or delete fails, when the
    ''' batch maps to an error, or in patient mode when a duplicate medical record number is found.
    ''' That last check comes after the person, UDS and race writes have already been executed.
    ''' </summary>
    Private Function UpdatePerson() As Boolean
        ' Filled from po_result_message after the batch runs.
        Dim lMessage As String = String.Empty 'result message returned from stored procedure

        Dim TaskActionObject As New MITAREXTaskAction(gcMisc, gcODBC)
        Dim taskTrans As New MITAREXTransTSType
        Dim lsContact_seq As String = String.Empty
        Dim ldServerDataTime As New ServerDateTime
        Dim ldLocalTimeOffsetMin As Integer = 0
        ' Starts at 1 because Vars(1) of the UDS update holds the primary medical coverage. The
        ' optional ethnicity value then goes into Vars(2). Later the race section sets it back to
        ' 0 and reuses it as the list loop counter.
        Dim ibc As Short = 1
        Dim liColID As Short
        Dim lProrietaryFieldList As Short
        Dim lArrayLength As Integer
        Dim liRetVal As Short
        Dim liIdx As Short
        Dim liResultCode As Short
        Dim lErrorCode As PersonErrorCodes
        Dim maoTrans() As MITAREXTransTSType
        Dim lScanner As MITAREXScanner

        ' Fixed positions in maobjTransTS. Within this method only slot 3 is given a procedure,
        ' the ng_update_person call built below.
        Const pictureObjectCollectionIndex As Short = 1
        Const defaultLocationObjectCollectionIndex As Short = 2
        Const mainUpdateProcedureObjectCollectionIndex As Short = 3
        Const changedLoggingTableObjectCollectionIndex As Short = 4

        ' Any runtime error jumps to Err_Renamed, which reports it and then falls into the shared
        ' cleanup at Exit_Renamed.
        On Error GoTo Err_Renamed

        ' False stays the result unless the main batch succeeds further down.
        UpdatePerson = False

        ' The offset comes from ServerDateTime.ReferenceId only when time zones are enabled.
        ' Otherwise 0 is sent as pi_modify_timestamp_tz.
        If TimeZoneDbHelper.TimeZonesEnabled Then
            ldLocalTimeOffsetMin = ldServerDataTime.ReferenceId
        End If
        ' Only the integer offset is needed from here on, so the ServerDateTime object is released
        ' at once.
        ldServerDataTime = Nothing

        ' ReDim(5) gives indices 0 to 5. Index 0 is never assigned, and slots 1 to 5 each get a
        ' fresh transaction object before the batch is built.
        ReDim maobjTransTS(5)
        maobjTransTS(pictureObjectCollectionIndex) = New MITAREXTransTSType
        maobjTransTS(defaultLocationObjectCollectionIndex) = New MITAREXTransTSType
        maobjTransTS(mainUpdateProcedureObjectCollectionIndex) = New MITAREXTransTSType
        maobjTransTS(changedLoggingTableObjectCollectionIndex) = New MITAREXTransTSType
        maobjTransTS(5) = New MITAREXTransTSType

        'If the person isn't the patient then process the relationship.

        If (meMode = ModificationMode.ngUpdateContact Or meMode = ModificationMode.ngUpdateHOH Or meMode = ModificationMode.ngUpdateGuarantor Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateEncounterGuarantor Or meMode = ModificationMode.ngUpdateInsured) AndAlso msPersonID <> msPatientPersonID Then
            'To prevent a DB call, Ignore the call to relationship if we are processing a patient.
            ProcessPersonRelationship()
        End If

        '///////////////////////////Beg#3 Scanner Enhancement///////////////////
        If mbPatPictureFlag Then
            ' The scanner is initialised with InitPass before any property is set, the same step
            ' TaskActionObject gets before its privacy call.
            lScanner = New MITAREXScanner(gcMisc, gcODBC)
            InitPass(lScanner)
            With lScanner
                'Default the image ID1 property to the last one read from the DB in case there is no picture.
                .PersonID = msPersonID
                .ImageID1 = msImageID
                .ImageFile1 = msImage
                .ScanningMode = ScanningModes.ngModePatientPicture

                ' Delete runs only when an image id was loaded and the form's image file is now
                ' empty. Every other case, a new or unchanged picture included, goes to
                ' WriteImageToDB. If either call fails, the method leaves before the person record
                ' is saved and returns False.
                If Not msImageID = Nothing And .ImageFile1 = Nothing Then
                    'There was a picture picture but now the picture is marked for deletion.
                    If Not .DeleteImageFromDB() Then
                        GoTo Exit_Renamed
                    End If
                Else
                    'There is a picture on this form, so lets save it.
                    If Not .WriteImageToDB() Then
                        GoTo Exit_Renamed
                    End If
                End If
                'If we don't have a picture we will save null.
                msImageID = .ImageID1
            End With
        End If 'mbPatPictureFlag
        '//////////////////////////////////////////////////////////////////////

        'remove back if set by user
        If txtLast.Text = "NULL" Then txtLast.Text = "Null"
        ' Only the exact uppercase text NULL is rewritten, separately in the last, first and
        ' middle name boxes. Any other casing is sent as typed.
        If txtFirst.Text = "NULL" Then txtFirst.Text = "Null"
        If txtMiddle.Text = "NULL" Then txtMiddle.Text = "Null"

        ' AddParmObject hands a form control to the transaction layer, which reads its value, with
        ' an optional format. AddParmVar passes a value that is already computed. Parameters are
        ' matched by name, so the order they are added here does not select the column.
        With maobjTransTS(mainUpdateProcedureObjectCollectionIndex).Procedure
            .ProcedureName = "ng_update_person"
            .AddParmVar("pi_person_id", msPersonID, TransTypeFormat.ngTTNone)
            .AddParmObject("pi_last_name", txtLast, TransTypeFormat.mmFormatText)
            .AddParmObject("pi_first_name", txtFirst, TransTypeFormat.mmFormatText)
            .AddParmObject("pi_middle_name", txtMiddle, TransTypeFormat.mmFormatText)
            .AddParmObject("pi_prior_last_name", txtPrev, TransTypeFormat.mmFormatText)
            .AddParmObject("pi_address_line_1", txtAddress1(0))
            .AddParmObject("pi_address_line_2", txtAddress2(0))
            .AddParmObject("pi_city", txtCity(0))
            .AddParmObject("pi_state", cboState(0))
            .AddParmObject("pi_zip", txtZip(0))

            ' A country typed into the box rather than picked from the list (ListIndex -1) is
            ' resolved to a mstr_lists id by matching its description among non-deleted country
            ' items. Single quotes are doubled first, so Côte d'Ivoire is searched as 'Côte
            ' d''Ivoire'.
            If Not String.IsNullOrEmpty(cboCountry(0).Text) AndAlso cboCountry(0).ListIndex = -1 Then
                Dim lCountry As String = String.Empty
                Dim transCountry As New MITAREXTransType
                Dim ltransCountryArray(,) As String = New String(0, 0) {}
                With transCountry
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCountry(0).Text, "'", "''") & "' and mstr_list_type = 'country'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                ' DBLoadArray's return is passed through gcMisc.Process. A value of -1 is treated
                ' as success.
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transCountry, ltransCountryArray, lProrietaryFieldList, lArrayLength, Nothing))

                ' Element (1, 1) is the first column of the first row returned. With no match, or
                ' a failed query, an empty id is sent, while the typed text still goes out as
                ' pi_country below.
                If liRetVal = -1 And lArrayLength > 0 Then
                    lCountry = ltransCountryArray(1, 1)
                End If
                .AddParmVar("pi_country_id", lCountry)
                transCountry = Nothing
            Else
                ' A country picked from the list, or an empty box, is passed as the control
                ' itself.
                .AddParmObject("pi_country_id", cboCountry(0))
            End If
            ' The same typed-text lookup as for the country, for the primary address county, using
            ' list type county.
            If Not String.IsNullOrEmpty(cboCounty(0).Text) AndAlso cboCounty(0).ListIndex = -1 Then
                Dim lCounty As String = String.Empty
                Dim transCounty As New MITAREXTransType
                Dim ltransCountyArray(,) As String = New String(0, 0) {}

                'a new county code has been entered.
                With transCounty
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCounty(0).Text, "'", "''") & "' and mstr_list_type = 'county'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transCounty, ltransCountyArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lCounty = ltransCountyArray(1, 1)
                End If
                .AddParmVar("pi_county_id", lCounty)
                transCounty = Nothing
            Else    'add existing value
                .AddParmObject("pi_county_id", cboCounty(0))
            End If
            ' The description texts are sent along with the ids, so a typed value that found no id
            ' still reaches the procedure as text.
            .AddParmVar("pi_country", cboCountry(0).Text)
            .AddParmVar("pi_county", cboCounty(0).Text)
            .AddParmObject("pi_sec_address_line_1", txtAddress1(1))
            .AddParmObject("pi_sec_address_line_2", txtAddress2(1))
            .AddParmObject("pi_sec_city", txtCity(1))
            .AddParmObject("pi_sec_state", cboState(1))
            .AddParmObject("pi_sec_zip", txtZip(1))

            ' The secondary address (control index 1) repeats the country and county lookups of
            ' the primary address (index 0), with the pi_sec_ parameter names.
            If Not String.IsNullOrEmpty(cboCountry(1).Text) AndAlso cboCountry(1).ListIndex = -1 Then
                Dim lCountry As String = String.Empty
                Dim transCountry As New MITAREXTransType
                Dim ltransCountryArray(,) As String = New String(0, 0) {}
                With transCountry
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCountry(1).Text, "'", "''") & "' and mstr_list_type = 'country'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transCountry, ltransCountryArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lCountry = ltransCountryArray(1, 1)
                End If
                .AddParmVar("pi_sec_country_id", lCountry)
                transCountry = Nothing
            Else
                .AddParmObject("pi_sec_country_id", cboCountry(1))
            End If
            If Not String.IsNullOrEmpty(cboCounty(1).Text) AndAlso cboCounty(1).ListIndex = -1 Then
                Dim lCounty As String = String.Empty
                Dim transCounty As New MITAREXTransType
                Dim ltransCountyArray(,) As String = New String(0, 0) {}

                'a new county code has been entered.
                With transCounty
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCounty(1).Text, "'", "''") & "' and mstr_list_type = 'county'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transCounty, ltransCountyArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lCounty = ltransCountyArray(1, 1)
                End If
                .AddParmVar("pi_sec_county_id", lCounty)
                transCounty = Nothing
            Else    'add existing value
                .AddParmObject("pi_sec_county_id", cboCounty(1))
            End If
            .AddParmVar("pi_sec_country", cboCountry(1).Text)
            .AddParmVar("pi_sec_county", cboCounty(1).Text)
            .AddParmObject("pi_int_home_phone", txtIntHomePhone)
            .AddParmObject("pi_int_work_phone", txtIntWorkPhone)
            .AddParmObject("pi_int_zip", txtIntZip)
            .AddParmObject("pi_date_of_birth", txtBirthDate, TransTypeFormat.mmFormatDate)
            .AddParmObject("pi_sex", cboSex)
            .AddParmObject("pi_ssn", txtSSN)
            .AddParmObject("pi_marital_status", cboMrtlStat)
            .AddParmObject("pi_expired_ind", chkExpired)
            .AddParmObject("pi_expired_date", txtExpDate, TransTypeFormat.mmFormatDate)
            .AddParmObject("pi_smoker_ind", chkSmoker)
            .AddParmObject("pi_veteran_ind", chkVet)
            ' The contact opt-in checkboxes are sent only when the TurnOnEmail practice preference
            ' is on. Otherwise none of these parameters are added.
            If CBool(gcODBC.GetPracticePref(PreferenceKeyID.TurnOnEmail, False)) = True Then
                .AddParmObject("pi_email_ind", chkEmail)
                .AddParmObject("pi_phone_ind", chkPhoneCall)
                .AddParmObject("pi_portal_ind", chkPortal)
                .AddParmObject("pi_sms_ind", chkSMS)
                .AddParmObject("pi_voice_ind", chkVoice)
                .AddParmObject("pi_optout_ind", chkOptOut)
                ' pi_notific_pref_ind is added as Y only when at least one notification preference
                ' is checked. Otherwise the parameter is left out completely rather than sent as
                ' N.
                If msNumOfNoticPrefchecked > 0 Then
                    .AddParmVar("pi_notific_pref_ind", "Y")
                End If
            End If
            ' Race and ethnicity go into the main procedure only under their enterprise display
            ' preferences. Multi-race rows are written separately after the batch succeeds.
            If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayRaceForChartInd, False)) = True Then
                .AddParmVar("pi_race", cboRace.Text)
                .AddParmObject("pi_race_id", cboRace)
            End If
            If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayEthnicityForChartInd, False)) = True Then
                .AddParmVar("pi_ethnicity", cboEthnicity.Text)
                .AddParmObject("pi_ethnicity_id", cboEthnicity)
            End If
            .AddParmVar("pi_language", cboLang.Text)
            .AddParmVar("pi_religion", cboReligion.Text)
            .AddParmVar("pi_church", cboChurch.Text)
            .AddParmObject("pi_language_id", cboLang)
            ' Religion, church, prefix and suffix follow the same rule as country: typed text is
            ' looked up in mstr_lists under its own list type, and a picked entry passes the
            ' control.
            If Not String.IsNullOrEmpty(cboReligion.Text) AndAlso cboReligion.ListIndex = -1 Then
                Dim lReligion As String = String.Empty
                Dim transReligion As New MITAREXTransType
                Dim ltransReligionArray(,) As String = New String(0, 0) {}

                'a new religion code has been entered.
                With transReligion
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboReligion.Text, "'", "''") & "' and mstr_list_type = 'religion'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transReligion, ltransReligionArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lReligion = ltransReligionArray(1, 1)
                End If
                .AddParmVar("pi_religion_id", lReligion)
                transReligion = Nothing
            Else    'add existing value
                .AddParmObject("pi_religion_id", cboReligion)
            End If
            If Not String.IsNullOrEmpty(cboChurch.Text) AndAlso cboChurch.ListIndex = -1 Then
                Dim lChurch As String = String.Empty
                Dim transChurch As New MITAREXTransType
                Dim ltransChurchArray(,) As String = New String(0, 0) {}

                'a new church code has been entered.
                With transChurch
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboChurch.Text, "'", "''") & "' and mstr_list_type = 'church'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transChurch, ltransChurchArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lChurch = ltransChurchArray(1, 1)
                End If
                .AddParmVar("pi_church_id", lChurch)
                transChurch = Nothing
            Else    'add existing value
                .AddParmObject("pi_church_id", cboChurch)
            End If
            ' In the lookup branch only pi_prefix_id is sent. The text parameter pi_prefix is
            ' added only in the picked branch below.
            If Not String.IsNullOrEmpty(cboPrefix.Text) AndAlso cboPrefix.ListIndex = -1 Then
                Dim lPrefix As String = String.Empty
                Dim transPrefix As New MITAREXTransType
                Dim ltransPrefixArray(,) As String = New String(0, 0) {}

                'a new prefix code has been entered.
                With transPrefix
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboPrefix.Text, "'", "''") & "' and mstr_list_type = 'name_prefix'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transPrefix, ltransPrefixArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lPrefix = ltransPrefixArray(1, 1)
                End If
                .AddParmVar("pi_prefix_id", lPrefix)
                transPrefix = Nothing
            Else    'add existing value
                ' A picked or empty prefix sends both the control's id and its trimmed text.
                ' Suffix follows the same split.
                .AddParmObject("pi_prefix_id", cboPrefix)
                .AddParmVar("pi_prefix", cboPrefix.Text.Trim())
            End If
            If Not String.IsNullOrEmpty(cboSuffix.Text) AndAlso cboSuffix.ListIndex = -1 Then
                Dim lSuffix As String = String.Empty
                Dim transSuffix As New MITAREXTransType
                Dim ltransSuffixArray(,) As String = New String(0, 0) {}

                'a new suffix code has been entered.
                With transSuffix
                    .Init()
                    .Trans = "SELECT"
                    .Table = "mstr_lists"
                    .Columns = "mstr_list_item_id"
                    .Where = "WHERE mstr_list_item_desc = '" & Replace(cboSuffix.Text, "'", "''") & "' and mstr_list_type = 'name_suffix'  AND (delete_ind is null or delete_ind <> 'Y') "
                End With
                liRetVal = gcMisc.Process(gcODBC.DBLoadArray(transSuffix, ltransSuffixArray, lProrietaryFieldList, lArrayLength, Nothing))

                If liRetVal = -1 And lArrayLength > 0 Then
                    lSuffix = ltransSuffixArray(1, 1)
                End If
                .AddParmVar("pi_suffix_id", lSuffix)
                transSuffix = Nothing
            Else    'add existing value
                .AddParmObject("pi_suffix_id", cboSuffix)
                .AddParmVar("pi_suffix", cboSuffix.Text.Trim())
            End If
            .AddParmVar("pi_address_type", cboAddressType.Text)
            .AddParmVar("pi_sec_address_type", cboSecAddressType.Text)
            .AddParmObject("pi_address_type_id", cboAddressType)
            .AddParmObject("pi_sec_address_type_id", cboSecAddressType)
            ' The user and the time-zone offset are both forced to integer format.
            .AddParmVar("pi_user_id", gcMisc.User, TransTypeFormat.mmFormatInt)
            .AddParmVar("pi_modify_timestamp_tz", ldLocalTimeOffsetMin, TransTypeFormat.mmFormatInt)
            .AddParmVar("pi_primarycare_prov_id", msPrimaryCare)
            .AddParmVar("pi_primarycare_prov_name", txtPCP.Text)
            .AddParmVar("pi_primary_dental_prov_id", msPrimaryDental)
            .AddParmVar("pi_primary_dental_prov_name", txtPDP.Text)
            ' msImageID was updated from the scanner above, so a deleted picture now sends the
            ' scanner's cleared id.
            .AddParmVar("pi_image_id", msImageID)
            .AddParmVar("pi_external_id", "~", TransTypeFormat.ngTTNone) 'Added for BT-730: MPI: External ID to be updated in person table
            .AddParmVar("pi_other_id_number", txtOtherIDNbr)
            .AddParmObject("pi_student_status", cboStudStat)
            .AddParmObject("pi_nickname", txtNickname)
            .AddParmObject("pi_contact_pref_id", cboContactPref)
            .AddParmVar("pi_contact_pref_desc", cboContactPref.Text)
            .AddParmObject("pi_home_phone", txtContactPhone(0))
            .AddParmObject("pi_home_phone_comment", txtContactComment(0))
            .AddParmObject("pi_day_phone", txtContactPhone(1))
            .AddParmObject("pi_day_phone_ext", txtContactExt(1))
            .AddParmObject("pi_day_phone_comment", txtContactComment(1))
            .AddParmObject("pi_alt_phone", txtContactPhone(2))
            .AddParmObject("pi_alt_phone_ext", txtContactExt(2))
            .AddParmObject("pi_alt_phone_comment", txtContactComment(2))
            .AddParmObject("pi_sec_home_phone", txtContactPhone(3))
            .AddParmObject("pi_sec_home_phone_comment", txtContactComment(3))
            .AddParmObject("pi_email_address", txtContactEmail)
            .AddParmObject("pi_email_address_comment", txtContactComment(4))
            .AddParmObject("pi_contact_alert_ind", chkContactSysAlert)
            'BT-471: Setting the Enterprise ID during Update Person process
            .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID, TransTypeFormat.ngTTNone)
            'End task
            If mbEntChartInd = True And geSource <> SourceApplication.eSchedule Then
                ' The checkbox value is sent only when mbEntChartInd is set and the form was not
                ' opened from the schedule. Otherwise the parameter is sent as Nothing.
                .AddParmObject("pi_enterprise_chart_ind", chkEnterpriseChart)
            Else
                .AddParmVar("pi_enterprise_chart_ind", Nothing)
            End If
            .AddParmVar("pi_alt_phone_desc", Nothing)
            ' Six loops build pi_contact_seq from the contact buttons' screen order. Each loop
            ' finds the first button whose top, converted to twips, equals one fixed row position
            ' and appends the first character of its caption. If buttons captioned Home, Cell and
            ' Day sit on the first three rows, the string starts HCD.
            For liIdx = 0 To cmdContact.Count - 1
                If PixelsToTwipsY(cmdContact(liIdx).Top) = 4065 Then
                    lsContact_seq &= Mid(cmdContact(liIdx).Text, 1, 1)
                    Exit For
                End If
            Next
            ' Row positions go down in 360-twip steps: 4065, 4425, 4785, 5145 and 5505.
            For liIdx = 0 To cmdContact.Count - 1
                If PixelsToTwipsY(cmdContact(liIdx).Top) = 4425 Then
                    lsContact_seq &= Mid(cmdContact(liIdx).Text, 1, 1)
                    Exit For
                End If
            Next
            For liIdx = 0 To cmdContact.Count - 1
                If PixelsToTwipsY(cmdContact(liIdx).Top) = 4785 Then
                    lsContact_seq &= Mid(cmdContact(liIdx).Text, 1, 1)
                    Exit For
                End If
            Next
            For liIdx = 0 To cmdContact.Count - 1
                If PixelsToTwipsY(cmdContact(liIdx).Top) = 5145 Then
                    lsContact_seq &= Mid(cmdContact(liIdx).Text, 1, 1)
                    Exit For
                End If
            Next
            ' A row with no button at its exact position adds nothing, so the string can be
            ' shorter than six characters.
            For liIdx = 0 To cmdContact.Count - 1
                If PixelsToTwipsY(cmdContact(liIdx).Top) = 5505 Then
                    lsContact_seq &= Mid(cmdContact(liIdx).Text, 1, 1)
                    Exit For
                End If
            Next
            ' The last row is 345 twips below the one before it, not 360. The position has to
            ' match exactly, so moving a button changes the sequence.
            For liIdx = 0 To cmdContact.Count - 1
                If PixelsToTwipsY(cmdContact(liIdx).Top) = 5850 Then
                    lsContact_seq &= Mid(cmdContact(liIdx).Text, 1, 1)
                    Exit For
                End If
            Next
            ' Sent with no format, as the raw concatenated letters.
            .AddParmVar("pi_contact_seq", lsContact_seq, TransTypeFormat.ngTTNone)
            .AddParmObject("pi_community_code_id", cboCommCode)
            .AddParmObject("pi_mothers_maiden_name", txtMothersMaidenName)
            .AddParmObject("pi_cell_phone", txtContactPhone(4))
            .AddParmObject("pi_cell_phone_comment", txtContactComment(5))
            .AddParmObject("pi_birth_mothers_lname", txtBirthMothersLName)
            .AddParmObject("pi_birth_mothers_fname", txtBirthMothersFName)
            .AddParmObject("pi_birth_mothers_mname", txtBirthMothersMName)
        End With

        'Execute the entire process.
        lErrorCode = ProcessPersonError(gcODBC.DBExecManyTS(maobjTransTS, False, False))
        ' The whole batch in maobjTransTS runs as one DBExecManyTS call. ProcessPersonError maps
        ' its return to a PersonErrorCodes value, and only ngPersonNoErrors goes on.
        If lErrorCode = PersonErrorCodes.ngPersonNoErrors Then
            UpdatePerson = True
            ' Both output parameters are read here because maobjTransTS may be re-dimensioned
            ' further down, which would drop the procedure object.
            liResultCode = maobjTransTS(mainUpdateProcedureObjectCollectionIndex).Procedure.Parm("po_result_code").ParmValue 'stored procedure result code
            lMessage = maobjTransTS(mainUpdateProcedureObjectCollectionIndex).Procedure.Parm("po_result_message").ParmValue  'stored procedure message

            ' A nonzero result code from the procedure skips every follow-up write, but the
            ' function still returns True.
            If liResultCode = 0 Then
                ' The form is marked clean as soon as the procedure reports success, before the
                ' follow-up writes run.
                mbDirty = False

                '********************
                'BEGIN TASK 23969 Update Default Location from Immunizations.
                If mbChartExists And mbCboImmuneHomeLocation Then
                    ' Writes the immunization home location to patient.default_location_id. This
                    ' needs both an existing chart and a changed location combo. moTrans(1)
                    ' supplies the value for column 1.
                    With mcTrans
                        .Init()
                        .Trans = "Update"
                        .Table = "patient"
                        .Columns = "default_location_id"
                        .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & msPersonID & "'"
                        .FormatCol(1) = TransTypeFormat.mmFormatText
                    End With
                    moTrans(1) = cboImmuneHomeLocation
                    liRetVal = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End If
                'END TASK 23969
                '********************
                If mbChartExists And (mbPrivacyDirty Or mbHOHDirty) Then
                    'The person_id is the patient record and options are for the patient record.
                    With mcTrans
                        .Init()
                        .Trans = "Update"
                        .Table = "patient"
                        ' Four bound columns take their values from moTrans(1) to (4).
                        ' head_of_household_id goes through Vars(1). All five are written whenever
                        ' either the privacy or the head-of-household data changed.
                        .Columns = "privacy_notice_notes,privacy_notice_issued,privacy_notice_received,privacy_notice_code_id "
                        .VarColumns = "head_of_household_id"
                        .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & msPersonID & "'"
                        .Signature = SignatureFormat.ngTTSignature
                        .Vars(1) = msHOHID
                        .VarFormat(1) = TransTypeFormat.mmFormatText
                        .FormatCol(2) = TransTypeFormat.mmFormatDate
                        .FormatCol(3) = TransTypeFormat.mmFormatDate
                        .FormatCol(4) = TransTypeFormat.mmFormatText
                    End With

                    'common ts transaction column variables
                    moTrans(1) = txtNoticeNotes
                    moTrans(2) = txtNoticeSent
                    moTrans(3) = txtNoticeReceived
                    moTrans(4) = cboNotice
                    ' The result is stored in lErrorCode but not tested afterwards, so the steps
                    ' below run whatever it is.
                    lErrorCode = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))

                    If mbPrivacyDirty Then 'BEGIN TASK: 43599
                        LogPrivacyData()
                        'Maint log for monitoring privacy notices
                        InitPass(TaskActionObject)
                        ' Passes the value of cboNotice at its current ListIndex, read through
                        ' MMGetCurrentComboValue.
                        TaskActionObject.PrivacyReasonModification(msPersonID, gcMisc.MMGetCurrentComboValue(cboNotice, 0, cboNotice.ListIndex))
                    End If 'END TASK: 43599
                End If

                'If the UDS information has changed on the form then
                If mbUDSDirty Then
                    With mcTrans
                        .Init()
                        .Trans = "Update"
                        .Table = "person"
                        .Columns = "uds_homeless_status_id, uds_migrant_worker_status_id, uds_language_barrier_id, uds_pub_hsng_pri_care_id, uds_school_hlth_ctr_id, self_pay_ind, uds_tribal_affiliation_id, uds_blood_quantum_id, uds_veteran_status, uds_consent_to_treat_ind,  uds_ihs_elig_status_id, uds_tribal_class_id, uds_decendancy_id, uds_consent_to_treat_date  "
                        .VarColumns = "uds_primary_med_coverage_id "
                        ' liColID tracks the number of bound columns. The 14 listed columns match
                        ' moTrans(1) to (14) below, with column 14 formatted as a date.
                        liColID = 14
                        ' When multiple ethnicities are active, ethnicity_id becomes bound column
                        ' 15 from cboUDS(6). The ethnicity text becomes Vars(2), since ibc moves
                        ' from 1 to 2.
                        If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ActivateMultipleEthnicitiesForChart, False)) Then
                            liColID += 1
                            .Columns = .Columns & ", ethnicity_id "
                            .FormatCol(liColID) = TransTypeFormat.mmFormatText
                            moTrans(liColID) = cboUDS(6) 'ethnicity
                            ibc += 1
                            .VarColumns = .VarColumns & ", ethnicity "
                            .VarFormat(ibc) = TransTypeFormat.mmFormatText
                            .Vars(ibc) = cboUDS(6).Text
                        End If

                        .Where = "where person_id = '" & msPersonID & "'"
                        .Signature = SignatureFormat.ngTTSignature
                        .FormatCol(1) = TransTypeFormat.mmFormatText
                        .FormatCol(2) = TransTypeFormat.mmFormatText
                        .FormatCol(3) = TransTypeFormat.mmFormatText
                        .FormatCol(4) = TransTypeFormat.mmFormatText
                        .FormatCol(5) = TransTypeFormat.mmFormatText
                        .FormatCol(6) = TransTypeFormat.mmFormatText
                        .FormatCol(7) = TransTypeFormat.mmFormatText
                        .FormatCol(8) = TransTypeFormat.mmFormatText
                        .FormatCol(9) = TransTypeFormat.mmFormatText
                        .FormatCol(10) = TransTypeFormat.mmFormatText
                        .FormatCol(11) = TransTypeFormat.mmFormatText
                        .FormatCol(12) = TransTypeFormat.mmFormatText
                        .FormatCol(13) = TransTypeFormat.mmFormatText
                        .FormatCol(14) = TransTypeFormat.mmFormatDate
                        .VarFormat(1) = TransTypeFormat.mmFormatText
                        'BT-1239: Updated the value holding Search box of UDS tab of Update Person window to store in Person table.
                        If txtSearchUDS.Text <> Nothing And chkSelfPay.CheckState = CheckState.Unchecked Then
                            ' Coverage is taken from column 0 of the selected row in the search
                            ' grid. This happens only when the search box has text and self-pay is
                            ' unchecked. Otherwise the coverage is cleared.
                            .Vars(1) = mcUDSPrimaryMedCovSearch.TextMatrix(mcUDSPrimaryMedCovSearch.ListIndex, 0)
                        Else
                            .Vars(1) = Nothing
                        End If
                    End With

                    'common ts transaction column variables
                    moTrans(1) = cboUDS(0)
                    ' Each moTrans index matches its column's position in Columns, so reordering
                    ' one without the other writes values into the wrong columns. cboUDS(5) and
                    ' (6) are skipped here because they hold race and the optional ethnicity.
                    moTrans(2) = cboUDS(1)
                    moTrans(3) = cboUDS(2)
                    moTrans(4) = cboUDS(3)
                    moTrans(5) = cboUDS(4)
                    moTrans(6) = chkSelfPay
                    moTrans(7) = cboUDS(7)
                    moTrans(8) = cboUDS(8)
                    moTrans(9) = cboUDS(9)
                    moTrans(10) = chkConsentToTreat
                    moTrans(11) = cboUDS(10)
                    moTrans(12) = cboUDS(11)
                    moTrans(13) = cboUDS(12)
                    moTrans(14) = txtConsentToTreatDate
                    lErrorCode = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                End If


                'If the race have changed or not set the race order when in race table then with the update.  
                If mbCboRaceChanged = True Or mbCboUDS5Changed = True Or mbSetRaceOrder = True Then
                    ' Race rows are rebuilt when any race flag changed and either the multi-race
                    ' or the race display preference is on.
                    If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ActivateMultipleRacesForChart, False) _
                            Or gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayRaceForChartInd, False) Then
                        ' Both counters are reset. ibc becomes the list index and liColID the next
                        ' array slot.
                        ibc = 0
                        liColID = 0
                        ' maoTrans starts with one slot holding the DELETE. That delete runs on
                        ' its own before any INSERT is added.
                        ReDim maoTrans(1)
                        maoTrans(1) = New MITAREXTransTSType()


                        'Delete this persons race from the person race xref.
                        maoTrans(1).Sql = "DELETE person_race_xref WHERE person_id = '" & msPersonID & "'"

                        'Delete the existing records for uds race
                        liRetVal = gcMisc.Process(gcODBC.DBExecManyTS(maoTrans, False, False))

                        'BT-889
                        'UDS Race Mapping changes and delete the race from person_race table when UDS race is selected.
                        If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ActivateMultipleRacesForChart, False)) Then
                            ' The multi-race preference takes priority and reads cboUDS(5).
                            ' cboRace is used only when multi-race is off.
                            For ibc = 0 To cboUDS(5).ListItems.Count - 1
                                If cboUDS(5).ListItems.Item(ibc).Selected = True Then
                                    'Build up the array dynamically based on the number of dropdown items.  
                                    liColID += 1
                                    ' The first selected item sets liColID to 1, so its INSERT
                                    ' overwrites the DELETE left in slot 1. Each later selection
                                    ' grows the array by one, with Preserve keeping the earlier
                                    ' entries.
                                    ReDim Preserve maoTrans(liColID)

                                    'Add the new record to the array.
                                    maoTrans(liColID) = New MITAREXTransTSType()
                                    ' race_order is the item's position in the list, not a count
                                    ' of selections. Selecting items 0 and 3 writes orders 0 and
                                    ' 3. The id and the text are the tab-delimited pieces returned
                                    ' by StringParse, and quotes in the text are doubled.
                                    maoTrans(liColID).Sql = "INSERT INTO person_race_xref (person_id, race_item_id, race, race_order) VALUES ('" & msPersonID & "', '" & gcMisc.StringParse(cboUDS(5).ListItems.Item(ibc).TagVariant, vbTab, 1, 1) & "', '" & Replace(gcMisc.StringParse(cboUDS(5).ListItems.Item(ibc).Text, vbTab, 1, 1), "'", "''") & "'," & ibc & ")"
                                    maoTrans(liColID).Signature = SignatureFormat.ngTTMinorSignature
                                End If
                            Next ibc
                        ElseIf CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.DisplayRaceForChartInd, False)) Then
                            '-----------------------------RACE LOOP--------------------------------------------
                            For ibc = 0 To cboRace.ListItems.Count - 1
                                If cboRace.ListItems.Item(ibc).Selected = True Then
                                    'Build up the array dynamically based on the number of dropdown items.  
                                    liColID += 1
                                    ReDim Preserve maoTrans(liColID)

                                    'Add the new record to the array.
                                    maoTrans(liColID) = New MITAREXTransTSType()
                                    maoTrans(liColID).Sql = "INSERT INTO person_race_xref (person_id, race_item_id, race, race_order) VALUES ('" & msPersonID & "', '" & gcMisc.StringParse(cboRace.ListItems.Item(ibc).TagVariant, vbTab, 1, 1) & "', '" & Replace(gcMisc.StringParse(cboRace.ListItems.Item(ibc).Text, vbTab, 1, 1), "'", "''") & "'," & ibc & ")"
                                    maoTrans(liColID).Signature = SignatureFormat.ngTTMinorSignature
                                End If
                            Next ibc
                        End If
                        ' If no item is selected, slot 1 still holds the DELETE, so this second
                        ' run repeats it and no rows are inserted.
                        liRetVal = gcMisc.Process(gcODBC.DBExecManyTS(maoTrans, False, False))
                    End If
                End If


                ' These steps run in this order and only after the person procedure succeeded.
                ProcessPatientStatus()

                'Process the Client Defined Information
                ProcessClientDefined()

                SetRelationships()

                LogIgnoreDupePersonSigEvent()

                'If AddrFlag = True (i.e. Address changed) and the mcTrans.SQLStmt holds the relation level address
                'SQL statement, then save that SQL statement based on the relation types.
                If mbAddrDirty = True AndAlso msRelationAddressUpdateSQL <> Nothing Then
                    ' ReDim without Preserve throws away the earlier batch, including the main
                    ' procedure, which is why its outputs were read before this point. The array
                    ' now holds only the relationship address SQL.
                    ReDim maobjTransTS(1)
                    maobjTransTS(1) = New MITAREXTransTSType
                    maobjTransTS(1).Sql = msRelationAddressUpdateSQL
                    lErrorCode = gcMisc.Process(gcODBC.DBExecManyTS(maobjTransTS, False, False))
                End If

                ' The medical record number is handled only in patient mode.
                If meMode = ModificationMode.ngUpdatePatient Then
                    'Check if duplicate Med rec nbr
                    If DupeMedRecNbr(txtMedRec.Text) Then
                        'Duplicate med rec nbr
                        gcMisc.ShowMessageBox("A duplicate medical record number was found.  Please enter another medical record number", MsgBoxStyle.Information, "")
                        ' Setting False here does not undo the person, UDS or race writes already
                        ' executed above.
                        UpdatePerson = False
                    Else
                        'update med rec nbr
                        With mcTrans
                            .Init()
                            .Trans = "Update"
                            .Table = "patient"
                            .VarColumns = "med_rec_nbr"
                            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & msPersonID & "'"
                            .Signature = SignatureFormat.ngTTSignature
                        End With
                        If txtMedRec.Text <> Nothing Then
                            ' The raw text is stored only under enterprise MPI mode with both
                            ' UseQrfInd and EPMGenMRNInd set to N. Every other setup passes the
                            ' text through PadString with "0" and 12. An empty box stores Nothing.
                            If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.Enterprise And gcEMPI.UseQrfInd = "N" And gcEMPI.EPMGenMRNInd = "N" Then
                                mcTrans.Vars(1) = txtMedRec.Text
                            Else
                                mcTrans.Vars(1) = gcMisc.PadString(txtMedRec.Text, "0", 12)
                            End If
                        Else
                            mcTrans.Vars(1) = Nothing
                        End If

                        ' This update sets only VarColumns, so the values in moTrans are not bound
                        ' to any column.
                        liRetVal = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    End If

                    'BEGIN TASK 23969 Update Default Location from Immunizations.
                    If mbCboImmuneHomeLocation Then
                        ' This repeats the default location update in patient mode. When a chart
                        ' exists, the same value may already have been written above.
                        With mcTrans
                            .Init()
                            .Trans = "Update"
                            .Table = "patient"
                            .Columns = "default_location_id"
                            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and person_id = '" & msPersonID & "'"
                            .FormatCol(1) = TransTypeFormat.mmFormatText
                        End With
                        moTrans(1) = cboImmuneHomeLocation
                        liRetVal = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    End If
                    'END TASK 23969
                End If
            End If 'result code
        End If 'error code

' Every path ends here, whether success, early exit or error. It releases the batch array and the
' local helper objects.
Exit_Renamed:
        Erase maobjTransTS
        TaskActionObject = Nothing
        taskTrans = Nothing
        lScanner = Nothing
        Exit Function

Err_Renamed:
        ' The error is reported under this form's type name. The return value stays whatever was
        ' set before the error, so an error after the batch succeeded still returns True.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UpdatePerson")
        GoTo Exit_Renamed

    End Function

End Class
