Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The numbered preference keys of 267's PreferenceKeyID (each its cache's base plus its column's place in
' that cache's column list, InitApp), read through 170's GetPracticePref, GetUserPref and GetASPref with the session
' objects of the EPM start, and the user caches read for the user that the login signs in after the database opened.
Public Class NumberedPreferenceKeysTests
    Implements IDisposable

    Private Const UserId As Integer = 94331
    Private Const Practice As String = "9433"
    Private ReadOnly m_Session As New EpmSession(UserId, Practice, "94331")

    Public Sub New()
        Clean()
    End Sub

    Private Sub Clean()
        For Each table In {"practice_misc", "practice_defaults", "practice_ud", "practice_alerts", "practice_forms", "practice_as", "practice_tax", "as_prefs"}
            m_Session.Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        m_Session.Exec("DELETE FROM practice WHERE practice_id = @p0", Practice)
        m_Session.Exec("DELETE FROM user_wl_mgr_display_prefs WHERE user_id = @p0", UserId)
        m_Session.Exec("DELETE FROM user_location_preferences WHERE user_id = @p0", UserId)
        m_Session.Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        m_Session.Exec("DELETE FROM location_mstr WHERE location_id = 'a9433000-0000-0000-0000-000000000001'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    Private Shared Function PreferenceBoxes(ByVal shown As List(Of String)) As List(Of String)
        Return shown.Where(Function(m) m.Contains("Invalid practice preference") OrElse m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error")).ToList()
    End Function

    ' A key in each practice cache's block reads the column that its place names: practice_misc (2100), practice
    ' (1200), practice_defaults (1600), practice_ud (1400), practice_alerts (1500), practice_forms (1300),
    ' practice_as (3500) and practice_tax (8000); a flag reads as a Boolean, a text as its text.
    <Fact>
    Public Sub EachNumberedKeyReadsItsCachesColumn()
        m_Session.Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, global_copays_ind, web_services_user_name) VALUES ('94331', @p0, 'Keys Practice', 'Y', 'qsuser')", Practice)
        m_Session.Exec("INSERT INTO practice_misc (practice_id, et_card_show_on_file_ind, void_emr_claim_data_ind) VALUES (@p0, 'Y', 'Y')", Practice)
        m_Session.Exec("INSERT INTO practice_defaults (practice_id, et_trx_msg_visa, def_pat_bal_admit_date_filter) VALUES (@p0, 'V1', 'A')", Practice)
        m_Session.Exec("INSERT INTO practice_ud (practice_id, ud_person_race) VALUES (@p0, 'Race')", Practice)
        m_Session.Exec("INSERT INTO practice_alerts (practice_id, pcid_ssn_dup_chk) VALUES (@p0, 'Y')", Practice)
        m_Session.Exec("INSERT INTO practice_forms (practice_id, primary_claim_form) VALUES (@p0, '1500')", Practice)
        m_Session.Exec("INSERT INTO practice_as (row_id, practice_id, as_multi_contact_nbrs_ind) VALUES ('f9433000-0000-0000-0000-000000000001', @p0, 'Y')", Practice)
        m_Session.Exec("INSERT INTO practice_tax (practice_id, tx_pat_transfer_ind) VALUES (@p0, 'Y')", Practice)
        Dim values As New List(Of Object)
        Dim shown = EpmSession.Shown(Sub()
                                         For Each key In {PreferenceKeyID.PREF_ETRAN_CARD_SHOWONFILE, PreferenceKeyID.VoidEMRClaimData,
                                                          PreferenceKeyID.PracticeGlobalMedicalPaymentCopays, PreferenceKeyID.NGQSUserName_PrefKeyID,
                                                          PreferenceKeyID.ETTransfirstTrxMsgVisa, PreferenceKeyID.PracPref_PatBal_AdmnDtFltr,
                                                          PreferenceKeyID.PN_PERSON_LABEL_RACE, PreferenceKeyID.ngPcIDCheckForDuplicates,
                                                          PreferenceKeyID.PrimaryClaimFormPref, PreferenceKeyID.PracticeSupportsMultipleContactNumbers,
                                                          PreferenceKeyID.PatientTaxTransfer}
                                             values.Add(m_Session.Odbc.GetPracticePref(key))
                                         Next
                                     End Sub)
        Assert.Empty(PreferenceBoxes(shown))
        Assert.Equal(New Object() {True, True, True, "qsuser", "V1", "A", "Race", "Y", "1500", True, True}, values.ToArray())
    End Sub

    ' The host's session object holds its practice when the database opens (InitApp builds the caches' where clauses
    ' then), and the login sets the user afterwards: the user's caches read that user's rows, first the user's
    ' preferred locations through LoadFromCache, then the 7000 keys through GetUserPref (user_wl_mgr_display_prefs) and
    ' the appointment key through GetASPref (as_prefs), with no preference box.
    <Fact>
    Public Sub UserCachesReadTheUserSignedInAfterTheDatabaseOpened()
        m_Session.Exec("INSERT INTO user_wl_mgr_display_prefs (user_id, sort_encounters_by, default_current_doc_type_ind) VALUES (@p0, 'D', 'Y')", UserId)
        m_Session.Exec("INSERT INTO as_prefs (practice_id, user_id, as_job_detail_tos_ind) VALUES (@p0, @p1, 'Y')", Practice, UserId)
        m_Session.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES ('a9433000-0000-0000-0000-000000000001', 'North Clinic', 'N')")
        m_Session.Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, 'a9433000-0000-0000-0000-000000000001')", Practice)
        m_Session.Exec("INSERT INTO user_location_preferences (user_id, practice_id, location_id, seq_nbr) VALUES (@p0, @p1, 'a9433000-0000-0000-0000-000000000001', 1)", UserId, Practice)
        Dim misc As New MITAREXMisc With {.PracticeID = Practice, .EnterpriseID = "94331"}
        Dim odbc As New NGEPMCDB With {.MMMisc = misc}
        Assert.Equal(-1S, odbc.DBInitEnvironment())
        misc.User = CStr(UserId)
        Dim sortBy, currentDocType, timeOfService As Object
        Dim locations As String(,) = Nothing
        Dim shown = EpmSession.Shown(Sub()
                                         odbc.LoadFromCache(locations, CacheMode.ngLoadPreferredLocations)
                                         sortBy = odbc.GetUserPref(PreferenceKeyID.SortEncountersBy)
                                         currentDocType = odbc.GetUserPref(PreferenceKeyID.ngSetDefaultToCurrentDocType)
                                         timeOfService = odbc.GetASPref(PreferenceKeyID.ngpJobDetailGenerateTimeOfService)
                                     End Sub)
        odbc.DBDisconnect()
        Assert.Empty(PreferenceBoxes(shown))
        Assert.Equal("D", sortBy)
        Assert.Equal(True, currentDocType)
        Assert.Equal(True, timeOfService)
        Assert.Equal("North Clinic", locations(1, 1))
    End Sub

End Class
