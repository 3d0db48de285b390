Imports System.Reflection
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Preferences

' The preference screens (200) with the keys of 267's PreferenceKeyID they read, started as the EPM host
' starts them (MITAREXPreferences, then Go with a mode) behind the licence check: a preference a screen saves is read
' back through the database object's preference reads, and no screen shows a preference box.
Public Class PreferenceKeyReadBackTests

    Private Const UserId As Integer = 94431
    Private Const PracticeId As String = "9443"
    Private Const EnterpriseId As String = "94431"
    Private Const DefaultKey As String = "00000000-0000-0000-0000-000000000000"

    Private Shared Function NewPreferences(ByVal s As EpmSession, ByVal eMode As PreferenceMode) As MITAREXPreferences
        Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                             New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                             New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                             s.Security, Nothing)
        oPrefs.Mode = eMode
        Return oPrefs
    End Function

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim p = o.GetType().GetProperty(name, flags)
        Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, flags).GetValue(o))
    End Function

    ''' <summary>Runs Go, hands the screen to onScreen once its load has ended and returns the messages shown.</summary>
    Private Shared Function Open(ByVal oPrefs As MITAREXPreferences, ByVal onScreen As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        Dim handled As Boolean = False
        UiDriver.Run(Function()
                         oPrefs.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf Not handled AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic) IsNot Nothing) Then
                             handled = True
                             onScreen(form)
                         End If
                     End Sub, 60000)
        Return messages
    End Function

    ' The user's new search option (the key UseNewSearch, the user's ics_new_search_ind) starts unchecked as the user's
    ' row holds it; checked and saved, the user preference reads it back set, and the practice's phonetic search
    ' (PhoneticSearchOption) enables the phonetic search box.
    <Fact>
    Public Sub UserNewSearchOptionIsReadSavedAndReadBack()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
            s.Exec("INSERT INTO epm_user_pref (user_id, user_pref_id, ics_new_search_ind, people_lookup_limit) VALUES (@p0, @p1, 'N', 300)", UserId, DefaultKey)
            s.Exec("UPDATE practice_misc SET phonetic_search_ind = 'Y' WHERE practice_id = @p0", PracticeId)
            s.Open()
            Dim before As Boolean = True
            Dim phonetic As Boolean = False
            Try
                Dim messages = Open(NewPreferences(s, PreferenceMode.ngUserPreferences),
                                    Sub(form)
                                        Dim newSearch = CType(Member(form, "chkNewSearchOption"), CheckBox)
                                        before = newSearch.Checked
                                        phonetic = CType(Member(form, "chkPhoneticSearch"), CheckBox).Enabled
                                        newSearch.CheckState = CheckState.Checked
                                        CType(Member(form, "cmdOK"), Button).PerformClick()
                                    End Sub)
                Assert.Empty(messages)
                Assert.False(before)
                Assert.True(phonetic)
                s.Db.ResetCache(PrefCacheID.mmCacheIDUserPrefs)
                Assert.Equal(True, s.Db.GetUserPref(PreferenceKeyID.UseNewSearch))
            Finally
                s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", UserId)
            End Try
        End Using
    End Sub

    ' The appointment preferences build their start times from the practice's appointment increment (the key
    ' PractApptCalCalendarStart, practice_as.as_def_increment): 30 minutes give 48 times. A confirmation setting
    ' changed and saved is read back through the appointment scheduling preference.
    <Fact>
    Public Sub AppointmentStartTimesFollowThePracticeIncrementAndASettingIsReadBack()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("DELETE FROM as_prefs WHERE user_id = @p0", UserId)
            s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            s.Exec("INSERT INTO as_prefs (practice_id, user_id, user_pref_id, as_appointment_conf_ind) VALUES (@p0, @p1, @p2, 'N')", PracticeId, UserId, DefaultKey)
            s.Exec("INSERT INTO practice_as (row_id, practice_id, as_def_increment) VALUES ('f4430000-0000-0000-0000-000000000001', @p0, '30')", PracticeId)
            s.Open()
            Dim times As Integer = 0
            Try
                Dim messages = Open(NewPreferences(s, PreferenceMode.ngAppointmentPreferences),
                                    Sub(form)
                                        times = CInt(CallByName(Member(form, "cboStartTime"), "ListCount", CallType.Get))
                                        CType(Member(form, "chkAppConf"), CheckBox).CheckState = CheckState.Checked
                                        CType(Member(form, "cmdOK"), Button).PerformClick()
                                    End Sub)
                Assert.Empty(messages)
                Assert.Equal(48, times)
                s.Db.ResetCache(PrefCacheID.mmCacheIDASPrefs)
                Assert.Equal(True, s.Db.GetASPref(PreferenceKeyID.mmASApptConfInd))
            Finally
                s.Exec("DELETE FROM as_prefs WHERE user_id = @p0", UserId)
                s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            End Try
        End Using
    End Sub

End Class
