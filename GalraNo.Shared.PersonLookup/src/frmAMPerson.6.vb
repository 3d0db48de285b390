' Creates a new person row from the values on frmAMPerson and then runs the follow-up saves that
' need the new person id. InsertPerson fills one slot of the form-level maobjTransTS array with
' the parameters for the ng_add_person procedure, taken from text boxes, combos and check boxes.
' Where a list value was typed rather than picked, it first resolves the text to an id through a
' mstr_lists lookup. It runs the call through gcODBC.DBExecManyTS and, on success, stores the new
' id in msPersonID. The later steps (patient picture, relationship transactions, patient status,
' client-defined fields, relationships, significant event, external MPI id) read that field, so
' they must run after the insert.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Data
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.[Shared].Insurance
Imports GalraNo.[Shared].ExternalMpi
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.System.Forms
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Scanner
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Search.Model
Imports GalraNo.Epm.Components.Insurance
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.NextMD.UI.Licensing
Imports GalraNo.Data.ServerDateTime
Imports GalraNo.Core.Extensions
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Partial Friend Class frmAMPerson
  Inherits NGEPMBaseForm

#Region "Insert Code"
  ''' <summary>
  ''' Returns True once ng_add_person reports no error, even if a later step such as the picture
  ''' write stops the method early. Returns False on a duplicate key, on any other classified error,
  ''' or when a runtime error reaches the handler before bSuccess is set.
  ''' </summary>
  Private Function InsertPerson() As Boolean
    'PURPOSE: To add the new PERSON data to the database
    'Used within Routine:
    '               cmdSave_Click()

    'DESCRIPTION:
    'Loop through the arrays to add the person.

    Dim lErrorCounter As Short
    ' Passed by reference to every DBLoadArray lookup below and tested for being above zero before
    ' a result cell is read. It is declared once for the whole method and is not reset between the
    ' lookups.
    Dim lTimeOut As Integer
    Dim sMessage As String = String.Empty
    Dim vResultArray(,) As String
    Dim iResult As Short
    Dim i As Short
    Dim sContactSeq As String
    Dim intMPIMode As Integer
    '' Variable to store Sec Note Log events
    Dim vAryNoteEvents As List(Of ZENRERONextMDAtEventClass)
    Dim objSecEvt As ZENREROBaseEventClass
    Dim cBio As ZENREROPerson
    Dim objImageScan As MITAREXScanner
    Dim lngProcessCode As PersonErrorCodes
    Dim iResultCode As Short
    Dim bSuccess As Boolean
    ' Used only to read the server time zone reference id, then released straight away.
    Dim dboServerDateTime As GalraNo.Data.ServerDateTime
    Dim lngSrvrTzReferenceID As Integer
    Dim sPrefernceDateFormat As String

    ' Starts empty; the contact button loops below append one character per matching button.
    sContactSeq = String.Empty
    dboServerDateTime = New GalraNo.Data.ServerDateTime()

    ' Stays 0 unless time zones are enabled, and that value is what is sent as
    ' pi_create_timestamp_tz.
    lngSrvrTzReferenceID = 0
    ' Any runtime error from here on jumps to ErrnInsertPerson. That handler reports the error and
    ' resumes at the common exit, which returns whatever bSuccess holds at that moment.
    On Error GoTo ErrnInsertPerson

    ' Added condition for Timezone preference
    If (TimeZoneDbHelper.TimeZonesEnabled) Then
      lngSrvrTzReferenceID = dboServerDateTime.ReferenceId
    End If
    dboServerDateTime = Nothing


    ' Only set to True after the insert procedure is classified as error-free, so every earlier
    ' failure returns False.
    bSuccess = False

    ' Only the exact upper-case text "NULL" is rewritten, and the box itself is changed so the
    ' form shows "Null" afterwards; other casings pass through untouched.
    If txtLast.Text = "NULL" Then
      txtLast.Text = "Null"
    End If
    If txtFirst.Text = "NULL" Then
      txtFirst.Text = "Null"
    End If
    If txtMiddle.Text = "NULL" Then
      txtMiddle.Text = "Null"
    End If

    'Create proc to add record

    'Begin with proc to add a person
    ReDim maobjTransTS(1)
    ' ReDim maobjTransTS(1) gives slots 0 and 1, and only slot 1 is filled, so the insert is a
    ' single procedure call. The whole array is passed to DBExecManyTS.
    maobjTransTS(1) = New MITAREXTransTSType

    With maobjTransTS(1).Procedure
      .ProcedureName = "ng_add_person"

      .AddParmVar("pi_enterprise_id", gcMisc.EnterpriseID)
      .AddParmVar("pi_practice_id", gcMisc.PracticeID)
      ' The person id is not supplied; the parameter is made an output so the id created by the
      ' procedure can be read back after execution as msPersonID.
      .AddParmVar("pio_person_id", Nothing)
      .Parm(.ParmCount - 1).ParmDirection = ParmDirection.Output

      .AddParmObject("pi_last_name", txtLast, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_first_name", txtFirst, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_middle_name", txtMiddle, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_site_id", gcMisc.SiteID, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_prior_last_name", txtPrev, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_address_line_1", txtAddress1(0), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_address_line_2", txtAddress2(0), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_city", txtCity(0), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_state", cboState(0), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_zip", txtZip(0), TransTypeFormat.mmFormatText)

      ' A country that was typed rather than picked leaves ListIndex at -1, so its id is looked up
      ' by description instead of being taken from the combo. For example, typed text "Canada" not
      ' in the list queries mstr_lists for type 'country' and sends the id found, or an empty
      ' string when nothing comes back.
      If Not String.IsNullOrEmpty(cboCountry(0).Text) AndAlso cboCountry(0).ListIndex = -1 Then

        Dim lcCountry As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcCountry = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          ' Single quotes in the typed text are doubled before being placed in the literal, so
          ' "St. John's" becomes 'St. John''s'. Rows whose delete_ind is 'Y' are excluded; null or
          ' any other value is kept.
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCountry(0).Text, "'", "''") & "' and mstr_list_type = 'country' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        ' gcMisc.Process turns the DBLoadArray return into a code; -1 is treated as a successful
        ' load in the test below.
        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        ' Cell (1,1) is read only when the load succeeded and lTimeOut came back above zero.
        ' Otherwise lcCountry keeps its empty default, and that empty string is what gets sent.
        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcCountry = lvResult(1, 1)
        End If

        .AddParmVar("pi_country_id", lcCountry, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_country_id", cboCountry(0), TransTypeFormat.mmFormatText)
      End If
      ' Same typed-value lookup as the country above, using list type 'county' for the primary
      ' address county.
      If Not String.IsNullOrEmpty(cboCounty(0).Text) AndAlso cboCounty(0).ListIndex = -1 Then

        Dim lcCounty As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcCounty = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCounty(0).Text, "'", "''") & "' and mstr_list_type = 'county' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcCounty = lvResult(1, 1)
        End If

        .AddParmVar("pi_county_id", lcCounty, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_county_id", cboCounty(0), TransTypeFormat.mmFormatText)
      End If
      ' The plain country and county texts are sent in addition to the ids, whichever branch
      ' produced the id.
      .AddParmVar("pi_country", cboCountry(0).Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_county", cboCounty(0).Text, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_address_line_1", txtAddress1(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_address_line_2", txtAddress2(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_city", txtCity(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_state", cboState(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_zip", txtZip(1), TransTypeFormat.mmFormatText)

      ' Repeats the country lookup for the second address, using combo index 1 and the pi_sec_
      ' parameters.
      If Not String.IsNullOrEmpty(cboCountry(1).Text) AndAlso cboCountry(1).ListIndex = -1 Then

        Dim lcCountry As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcCountry = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCountry(1).Text, "'", "''") & "' and mstr_list_type = 'country' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcCountry = lvResult(1, 1)
        End If

        .AddParmVar("pi_sec_country_id", lcCountry, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_sec_country_id", cboCountry(1), TransTypeFormat.mmFormatText)
      End If
      ' Repeats the county lookup for the second address, using combo index 1.
      If Not String.IsNullOrEmpty(cboCounty(1).Text) AndAlso cboCounty(1).ListIndex = -1 Then

        Dim lcCounty As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcCounty = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboCounty(1).Text, "'", "''") & "' and mstr_list_type = 'county' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcCounty = lvResult(1, 1)
        End If

        .AddParmVar("pi_sec_county_id", lcCounty, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_sec_county_id", cboCounty(1), TransTypeFormat.mmFormatText)
      End If
      .AddParmVar("pi_sec_country", cboCountry(1).Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_sec_county", cboCounty(1).Text, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_int_home_phone", txtIntHomePhone, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_int_work_phone", txtIntWorkPhone, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_int_zip", txtIntZip, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_date_of_birth", txtBirthDate, TransTypeFormat.mmFormatDate)
      .AddParmObject("pi_sex", cboSex, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_ssn", txtSSN, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_marital_status", cboMrtlStat, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_expired_ind", chkExpired, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_expired_date", txtExpDate, TransTypeFormat.mmFormatDate)
      .AddParmObject("pi_smoker_ind", chkSmoker, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_veteran_ind", chkVet, TransTypeFormat.mmFormatText)

      ' The six contact-channel check boxes are only sent when this practice preference is on;
      ' when it is off, those parameters are left out of the call entirely.
      If gcODBC.GetPracticePref(PreferenceKeyID.MPI_ENABLE_EMAIL_PREFERENCE, False) Then
        .AddParmObject("pi_email_ind", chkEmail, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_phone_ind", chkPhoneCall, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_portal_ind", chkPortal, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_sms_ind", chkSMS, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_voice_ind", chkVoice, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_optout_ind", chkOptOut, TransTypeFormat.mmFormatText)
        ' pi_notific_pref_ind is added as "Y" only when at least one notification preference is
        ' counted as checked; otherwise the parameter is not added at all.
        If msNumOfNoticPrefchecked > 0 Then
          .AddParmVar("pi_notific_pref_ind", "Y", TransTypeFormat.mmFormatText)
        End If
      End If

      ' Walks the multi-select race list (cboUDS(5) when MULTI_RACE is on, cboRace otherwise) and
      ' assigns SelectedIndex for each item found selected. The combo's SelectedIndex is then set
      ' from those selections before the combo is bound as pi_race_id below.
      If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTI_RACE, False) Then
        Dim iItem As Integer
        For iItem = 0 To cboUDS(5).ListCount - 1
          If cboUDS(5).Items(iItem).Selected Then
            cboUDS(5).SelectedIndex = iItem
          End If
        Next
      Else
        Dim iItem As Integer
        For iItem = 0 To cboRace.ListCount - 1
          If cboRace.Items(iItem).Selected Then
            cboRace.SelectedIndex = iItem
          End If
        Next
      End If


      ' Verification takes precedence over MULTI_RACE. When it is on, cboRace supplies both the
      ' joined text and the id, even if MULTI_RACE is also on; only when it is off does MULTI_RACE
      ' switch to cboUDS(5).
      If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.REQUIRE_MULTI_RACE_VERIFICATION, False) Then
        Dim sRace As String = String.Empty
        Dim iItem As Integer
        For iItem = 0 To cboRace.Items.Count - 1
          If cboRace.Items.Item(iItem).Selected Then
            ' Joins selected item texts with ";" in list order, with no leading separator. For
            ' example, items "A" and "C" selected gives "A;C", and no selection leaves an empty
            ' string.
            sRace = IIf(sRace = String.Empty, cboRace.Items.Item(iItem).Text, sRace & ";" & cboRace.Items.Item(iItem).Text)
          End If
        Next
        .AddParmVar("pi_race", sRace, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_race_id", cboRace, TransTypeFormat.mmFormatText)
      ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTI_RACE, False) Then
        Dim sRace As String = String.Empty
        Dim iItem As Integer
        For iItem = 0 To cboUDS(5).Items.Count - 1
          If cboUDS(5).Items(iItem).Selected Then
            sRace = IIf(sRace = String.Empty, cboUDS(5).Items(iItem).Text, sRace & ";" & cboUDS(5).Items(iItem).Text)
          End If
        Next
        .AddParmVar("pi_race", sRace, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_race_id", cboUDS(5), TransTypeFormat.mmFormatText)
      Else
        ' With neither race preference on, only the id is sent and pi_race is not added.
        .AddParmObject("pi_race_id", cboRace, TransTypeFormat.mmFormatText)
      End If

      ' Same precedence as race: the verification preference uses cboEthnicity, MULTI_ETHNICITY
      ' switches to cboUDS(6), and the default sends only the id.
      If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.REQUIRE_ETHNICITY_VERIFICATION, False) Then
        .AddParmVar("pi_ethnicity", cboEthnicity.Text, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_ethnicity_id", cboEthnicity, TransTypeFormat.mmFormatText)
      ElseIf gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MULTI_ETHNICITY, False) Then
        .AddParmVar("pi_ethnicity", cboUDS(6).Text, TransTypeFormat.mmFormatText)
        .AddParmObject("pi_ethnicity_id", cboUDS(6), TransTypeFormat.mmFormatText)
      Else
        .AddParmObject("pi_ethnicity_id", cboEthnicity, TransTypeFormat.mmFormatText)
      End If


      ' Language, religion and church texts are always sent; their ids are added separately just
      ' below.
      .AddParmVar("pi_language", cboLang.Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_religion", cboReligion.Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_church", cboChurch.Text, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_language_id", cboLang, TransTypeFormat.mmFormatText)

      ' A typed religion not in the list is resolved to an id through mstr_lists with type
      ' 'religion', falling back to an empty id when the lookup returns nothing.
      If Not String.IsNullOrEmpty(cboReligion.Text) AndAlso cboReligion.ListIndex = -1 Then

        Dim lcReligion As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcReligion = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboReligion.Text, "'", "''") & "' and mstr_list_type = 'religion' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcReligion = lvResult(1, 1)
        End If

        .AddParmVar("pi_religion_id", lcReligion, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_religion_id", cboReligion, TransTypeFormat.mmFormatText)
      End If

      ' Same lookup for church, using list type 'church'.
      If Not String.IsNullOrEmpty(cboChurch.Text) AndAlso cboChurch.ListIndex = -1 Then

        Dim lcChurch As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcChurch = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboChurch.Text, "'", "''") & "' and mstr_list_type = 'church' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcChurch = lvResult(1, 1)
        End If

        .AddParmVar("pi_church_id", lcChurch, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_church_id", cboChurch, TransTypeFormat.mmFormatText)
      End If

      ' Same lookup for prefix, using type 'name_prefix'. Unlike the picked case, this branch
      ' sends only the id and does not add pi_prefix.
      If Not String.IsNullOrEmpty(cboPrefix.Text) AndAlso cboPrefix.ListIndex = -1 Then

        Dim lcPrefix As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcPrefix = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboPrefix.Text, "'", "''") & "' and mstr_list_type = 'name_prefix' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcPrefix = lvResult(1, 1)
        End If

        .AddParmVar("pi_prefix_id", lcPrefix, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        ' A picked prefix sends both the id from the combo and its trimmed text.
        .AddParmObject("pi_prefix_id", cboPrefix, TransTypeFormat.mmFormatText)
        .AddParmVar("pi_prefix", cboPrefix.Text.Trim(), TransTypeFormat.mmFormatText)
      End If


      ' Same pattern for suffix with type 'name_suffix': a typed value sends only the looked-up
      ' id, while a picked value also sends the trimmed text.
      If Not String.IsNullOrEmpty(cboSuffix.Text) AndAlso cboSuffix.ListIndex = -1 Then

        Dim lcSuffix As String
        Dim lsErrorMsg As String
        Dim lvQuery As MITAREXTransType
        Dim iErrorCode2 As Short
        Dim lvResult(,) As String

        lcSuffix = String.Empty

        lvQuery = New MITAREXTransType
        ReDim lvResult(0, 0)

        With lvQuery
          .Init()
          .Trans = "SELECT"
          .Table = "mstr_lists"
          .Columns = "mstr_list_item_id"
          .Where = "WHERE mstr_list_item_desc = '" & Replace(cboSuffix.Text, "'", "''") & "' and mstr_list_type = 'name_suffix' " & " AND (delete_ind is null or delete_ind <> 'Y') "
        End With

        iErrorCode2 = gcMisc.Process(gcODBC.DBLoadArray(lvQuery, lvResult, lErrorCounter, lTimeOut, Nothing))

        If iErrorCode2 = -1 And lTimeOut > 0 Then
          lcSuffix = lvResult(1, 1)
        End If

        .AddParmVar("pi_suffix_id", lcSuffix, TransTypeFormat.mmFormatText)
        lvQuery = Nothing

      Else
        .AddParmObject("pi_suffix_id", cboSuffix, TransTypeFormat.mmFormatText)
        .AddParmVar("pi_suffix", cboSuffix.Text.Trim(), TransTypeFormat.mmFormatText)
      End If

      .AddParmVar("pi_address_type", cboAddressType.Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_sec_address_type", cboSecAddressType.Text, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_address_type_id", cboAddressType, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_address_type_id", cboSecAddressType, TransTypeFormat.mmFormatText)
      ' The current user id is sent as an integer so the procedure can stamp the creating user.
      .AddParmVar("pi_user_id", (gcMisc.User), TransTypeFormat.mmFormatInt)
      ' Either the server time zone reference id read above, or 0 when time zones are disabled.
      .AddParmVar("pi_create_timestamp_tz", lngSrvrTzReferenceID, TransTypeFormat.mmFormatInt)
      .AddParmVar("pi_primarycare_prov_id", msPrimaryCare, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_primarycare_prov_name", txtPCP.Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_primary_dental_prov_id", msPrimaryDental, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_primary_dental_prov_name", txtPDP.Text, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_other_id_number", txtOtherIDNbr, TransTypeFormat.mmFormatText)
      ' No external id is supplied at insert time; external MPI ids are written afterwards by
      ' CreateEMPIExternalID when the MPI conditions hold.
      .AddParmVar("pi_external_id", Nothing, TransTypeFormat.mmFormatText)
      ' Sends msImageID as it stands before the insert; a picture saved further down updates
      ' msImageID only after this call has run.
      .AddParmVar("pi_image_id", msImageID, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_student_status", cboStudStat, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_nickname", txtNickname, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_homeless_status_id", cboUDS(0), TransTypeFormat.mmFormatText)
      ' The Oracle branch binds the same combo under a different, shorter parameter name, so both
      ' names must be kept in step when the procedure signature changes.
      If gcODBC.DBMS = DBMSList.Oracle Then
        .AddParmObject("pi_UDS_MIG_WORKER_STATUS_ID", cboUDS(1), TransTypeFormat.mmFormatText)
      Else
        .AddParmObject("pi_uds_migrant_wkr_status_id", cboUDS(1), TransTypeFormat.mmFormatText)
      End If
      .AddParmObject("pi_uds_language_barrier_id", cboUDS(2), TransTypeFormat.mmFormatText)
      ' When a primary medical coverage has been searched, its id is column 0 of the selected row
      ' of mcUDSPrimaryMedCovSearch. An empty search text sends Nothing under the DBMS-specific
      ' parameter name.
      If Len(txtSearchUDS.Text) > 0 Then
        If gcODBC.DBMS = DBMSList.Oracle Then
          .AddParmVar("pi_UDS_PRIM_MED_COVERAGE_ID", mcUDSPrimaryMedCovSearch.TextMatrix(mcUDSPrimaryMedCovSearch.ListIndex, 0), TransTypeFormat.mmFormatText)
        Else
          .AddParmVar("pi_uds_primary_med_coverage_id", mcUDSPrimaryMedCovSearch.TextMatrix(mcUDSPrimaryMedCovSearch.ListIndex, 0), TransTypeFormat.mmFormatText)
        End If
      Else
        If gcODBC.DBMS = DBMSList.Oracle Then
          .AddParmVar("pi_UDS_PRIM_MED_COVERAGE_ID", Nothing, TransTypeFormat.mmFormatText)
        Else
          .AddParmVar("pi_uds_primary_med_coverage_id", Nothing, TransTypeFormat.mmFormatText)
        End If
      End If

      ' Phone boxes map by index: 0 home, 1 day, 2 alternate, 3 second home, 4 cell. Comments use
      ' 0 to 3 for those same phones, 4 for email and 5 for cell, so the cell comment is one index
      ' ahead of the cell number.
      .AddParmObject("pi_home_phone", txtContactPhone(0), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_home_phone_comment", txtContactComment(0), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_day_phone", txtContactPhone(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_day_phone_ext", txtContactExt(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_day_phone_comment", txtContactComment(1), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_alt_phone", txtContactPhone(2), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_alt_phone_ext", txtContactExt(2), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_alt_phone_comment", txtContactComment(2), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_home_phone", txtContactPhone(3), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_sec_home_phone_comment", txtContactComment(3), TransTypeFormat.mmFormatText)

      .AddParmObject("pi_email_address", txtContactEmail, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_email_address_comment", txtContactComment(4), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_cell_phone", txtContactPhone(4), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_cell_phone_comment", txtContactComment(5), TransTypeFormat.mmFormatText)

      .AddParmObject("pi_contact_alert_ind", chkContactSysAlert, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_contact_pref_id", cboContactPref, TransTypeFormat.mmFormatText)
      .AddParmVar("pi_contact_pref_desc", cboContactPref.Text)

      ' The alternate phone description is always sent as Nothing.
      .AddParmVar("pi_alt_phone_desc", Nothing, TransTypeFormat.mmFormatText)
      ' IDENTIFIES THE ORDER OF THE PHONE NUMBERS IN CONTACT PREFERENCE RADIO BUTTONS.
      For i = 0 To CType(cmdContact.Count - 1, Short)
        ' Buttons are matched by vertical position, converting Top to twips and comparing it with
        ' one fixed value per loop. Because the six loops test ascending values, sContactSeq lists
        ' the first letters of the button texts from top to bottom; for example, buttons "Alpha"
        ' above "Beta" give "AB". A button whose converted Top matches none of the six values
        ' contributes nothing.
        If (CDbl(VB6.PixelsToTwipsY(CDbl(cmdContact.Item(i).Top))) = 4065) Then
          sContactSeq = sContactSeq & Mid(cmdContact.Item(i).Text, 1, 1)
        End If
      Next

      For i = 0 To CType(cmdContact.Count - 1, Short)
        If (CDbl(VB6.PixelsToTwipsY(CDbl(cmdContact.Item(i).Top))) = 4425) Then
          sContactSeq = sContactSeq & Mid(cmdContact.Item(i).Text, 1, 1)
        End If
      Next

      For i = 0 To CType(cmdContact.Count - 1, Short)
        If (CDbl(VB6.PixelsToTwipsY(CDbl(cmdContact.Item(i).Top))) = 4785) Then
          sContactSeq = sContactSeq & Mid(cmdContact.Item(i).Text, 1, 1)
        End If
      Next


      For i = 0 To CType(cmdContact.Count - 1, Short)
        If (CDbl(VB6.PixelsToTwipsY(CDbl(cmdContact.Item(i).Top))) = 5145) Then
          sContactSeq = sContactSeq & Mid(cmdContact.Item(i).Text, 1, 1)
        End If
      Next

      For i = 0 To CType(cmdContact.Count - 1, Short)
        If (CDbl(VB6.PixelsToTwipsY(CDbl(cmdContact.Item(i).Top))) = 5505) Then
          sContactSeq = sContactSeq & Mid(cmdContact.Item(i).Text, 1, 1)
        End If
      Next

      For i = 0 To CType(cmdContact.Count - 1, Short)
        If (CDbl(VB6.PixelsToTwipsY(CDbl(cmdContact.Item(i).Top))) = 5850) Then
          sContactSeq = sContactSeq & Mid(cmdContact.Item(i).Text, 1, 1)
        End If
      Next

      ' The top-to-bottom letter sequence built above, sent as the contact order.
      .AddParmVar("pi_contact_seq", sContactSeq, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_pub_hsng_pri_care_id", cboUDS(3), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_school_hlth_ctr_id", cboUDS(4), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_self_pay", chkSelfPay, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_enterprise_chart_ind", chkEnterpriseChart, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_tribal_affiliation_id", cboUDS(7), TransTypeFormat.mmFormatText)

      .AddParmObject("pi_uds_blood_quantum_id", cboUDS(8), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_veteran_status", cboUDS(9), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_consent_to_treat", chkConsentToTreat, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_community_code_id", cboCommCode, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_ihs_elig_status_id", cboUDS(10), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_tribal_class_id", cboUDS(11), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_decendancy_id", cboUDS(12), TransTypeFormat.mmFormatText)
      .AddParmObject("pi_uds_consent_to_treat_date", txtConsentToTreatDate, TransTypeFormat.mmFormatDate)
      .AddParmObject("pi_mothers_maiden_name", txtMothersMaidenName, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_birth_mothers_lname", txtBirthMothersLName, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_birth_mothers_fname", txtBirthMothersFName, TransTypeFormat.mmFormatText)
      .AddParmObject("pi_birth_mothers_mname", txtBirthMothersMName, TransTypeFormat.mmFormatText)
    End With

    ' ProcessPersonError classifies the DBExecManyTS return into a PersonErrorCodes value. Only
    ' ngPersonNoErrors and ngPersonDupeKey are handled below; any other code skips all follow-up
    ' work and returns False.
    lngProcessCode = ProcessPersonError(gcODBC.DBExecManyTS(maobjTransTS, False, False))

    If lngProcessCode = PersonErrorCodes.ngPersonNoErrors Then

      bSuccess = True


      ' Reads back the output parameter declared above. Every later step that uses msPersonID
      ' depends on this assignment.
      msPersonID = maobjTransTS(1).Procedure.Parm("pio_person_id").ParmValue

      ' When UseQrfInd is "Y", the new person is reloaded through ZENREROPerson so msPersonNbr
      ' holds the person number assigned by the database.
      If gcEMPI.UseQrfInd = "Y" Then
        cBio = New ZENREROPerson
        cBio.PersonID = msPersonID
        cBio.PopulateProperties()

        msPersonNbr = cBio.PersonNbr

      End If


      '*** SAVE PATIENT IMAGE and KEEP PATIENT IMAGE ID
      If mbPatPictureFlag = True Then

        ' The scanner is built with the shared gcMisc and gcODBC objects and passed to InitPass
        ' before its properties are set.
        objImageScan = New MITAREXScanner(gcMisc, gcODBC)
        InitPass(objImageScan)

        With objImageScan
          .PersonID = msPersonID
          .ImageFile1 = msImage
          .ScanningMode = ScanningModes.ngModePatientPicture
          ' An empty image file path skips the write, leaving msImageID unchanged.
          If .ImageFile1 <> vbNullString Then
            ' A failed write jumps straight to the exit. This skips the result code handling and
            ' every follow-up save, yet the method returns True because bSuccess is already set.
            If .WriteImageToDB = False Then
              GoTo ExitnInsertPerson
            End If
            ' msImageID is updated only after the person row exists, so the id sent with the
            ' insert is the earlier value.
            msImageID = .ImageID1
          End If
        End With
      End If

      ' Result code and message are read from the procedure's parameters after execution; only a
      ' code of 0 lets the follow-up saves run.
      iResultCode = maobjTransTS(1).Procedure.Parm("po_result_code").ParmValue
      sMessage = maobjTransTS(1).Procedure.Parm("po_result_message").ParmValue

      ' Relationship transactions are only built for the listed update modes and only when the new
      ' person is not the patient being edited.
      If iResultCode = 0 Then
        ' DO NOT INSERT CLIENT DEFINED FIELDS IF THIS IS A 
        ' NEW CONTACT (OR ANY OTHER MODIFY MODE OTHER 
        ' THEN NEW HOH)
        ' TO AVOID THIS ERROR: parent key violation 20673: Primary key value(s)
        ' not present in referenced table (MSTR_LIST_ITEMS, ML_ST_INDEX1)
        If (meMode = ModificationMode.ngUpdateContact Or meMode = ModificationMode.ngUpdateHOH Or meMode = ModificationMode.ngUpdateGuarantor Or meMode = ModificationMode.ngUpdateRelationship Or meMode = ModificationMode.ngUpdateEncounterGuarantor) _
        AndAlso msPersonID <> msPatientPersonID Then

          ' ABase - 22306908 -
          ReDim maobjTransTS(2)
          ' The array is reallocated with two fresh slots, discarding the insert transaction
          ' already executed. ProcessPersonRelationship is then called before the array is
          ' executed again.
          maobjTransTS(1) = New MITAREXTransTSType
          maobjTransTS(2) = New MITAREXTransTSType


          '***PROCESS THE RELATIONSHIP TRANSACTIONS
          ProcessPersonRelationship()

          lngProcessCode = gcMisc.Process(gcODBC.DBExecManyTS(maobjTransTS, False, False))

        End If
        ' Cleared once the insert succeeded and any relationship transactions have run, before the
        ' remaining saves.
        mbDirty = False

        '*** PROCESS INACTIVATE PATIENT STATUS
        '***************************************
        ProcessPatientStatus()


        ' Called after the patient status step and for every mode, not only the update modes
        ' checked above.
        ProcessClientDefined()


        'Call routine to set the relationships.

        'The code block below is used to fix ABASE - 13333085
        'replacing the ProcessRelationship code
        'with the call to SetRelationships that process's adding relationships
        'on the save (see comments in sub for details)

        SetRelationships()

        ' The significant event is logged before any external MPI id is written.
        LogIgnoreDupePersonSigEvent()
        ' An external id is only written in patient-file MPI mode with external MPI on, and then
        ' only if patient-only sync is "N" or this record came from the EMPI.
        If gcEMPI.MPIMode = NGCEMPI.ngMPIMode.PatientFile And mbExternalMPIMode = True Then
          If gcEMPI.PatientOnlySynchInd = "N" Or mbEMPIRecord = True Then
            'Call routine to add data to the EXTERNAL_IDS table.
            CreateEMPIExternalID()
          End If
        End If

      End If

    ElseIf lngProcessCode = PersonErrorCodes.ngPersonDupeKey Then    '** ABase - 11965 Handles the Duplicate Key from Java. 

      ' On a duplicate key, the user sees the last SQL error text and the method returns False,
      ' since bSuccess was never set.
      gcMisc.ShowMessageBox("A duplicate key error has occurred resulting in the person record not being created." & vbCrLf & vbCrLf & "Error message = " & gcODBC.LastSQLError, MsgBoxStyle.Critical, "")

    End If
' Common exit for success, failure, the picture-write jump and the error handler; it releases the
' scanner and person objects before returning.
ExitnInsertPerson:
    objImageScan = Nothing
    cBio = Nothing

    InsertPerson = bSuccess

    Exit Function

ErrnInsertPerson:
    ' Reports the trapped error with the form's type name, then resumes at the common exit so
    ' cleanup always runs.
    gcMisc.MMErrorMsg(Err, TypeName(Me), "InsertPeron")

    Resume ExitnInsertPerson

  End Function
#End Region

End Class
