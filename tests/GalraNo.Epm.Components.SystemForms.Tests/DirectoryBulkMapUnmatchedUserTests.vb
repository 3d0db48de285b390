Imports System.IO
Imports GalraNo.Epm.Components.SystemForms

' 235's directory bulk map with a practice user that has no directory account: its row is listed in its own columns,
' and OK with it and a matched user ticked saves both. Uses the directory and helpers of DirectoryLinkTests.vb.
Partial Public Class DirectoryLinkTests

    ' The session's user (epm96105) has no account and an old mapping; ann61 has an account. Both ticked, OK saves
    ' ann61's account and the unmatched user's empty directory columns (its old mapping goes).
    <Fact>
    Public Sub BulkMapListsAnUnmatchedUserInItsOwnColumnsAndSavesIt()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            WriteDirectory()
            s.Exec("DELETE FROM user_mstr WHERE user_id = @p0", UserId + 1)
            s.Exec("INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, 'ann61', '', '', 0, 'N', 'Staff', 'ann61')", UserId + 1)
            s.Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", UserId + 1, UserId)
            s.Exec("UPDATE user_mstr SET ldap_domain = 'old', ldap_username = 'old' WHERE user_id = @p0", UserId)
            s.Open()
            Try
                Dim oForms As New MITAREXSystemForms(s.Misc, s.Db, s.Security, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db), Nothing)
                oForms.DisplayForm = oForms.ModeLDAPSetup
                oForms.Mode = 1
                Dim listed As String() = Nothing
                Dim messages = Run(oForms, New Dictionary(Of String, Action(Of Form)) From {
                    {"frmLDAPSetup", Sub(form)
                                         UiDriver.Find(Of ComboBox)(form, "cmbDomain").Text = Domain
                                         UiDriver.Find(Of ComboBox)(form, "cboEnterprise").SelectedItem = "Enterprise " & EnterpriseId
                                         UiDriver.Find(Of ComboBox)(form, "cboPractice").SelectedItem = "Practice " & PracticeId
                                         UiDriver.Find(Of ComboBox)(form, "cboCriteria").SelectedIndex = 0
                                         UiDriver.Find(Of Button)(form, "cmdUserMapping").PerformClick()
                                         form.Close()
                                     End Sub},
                    {"frmLDAPBulkMap", Sub(form)
                                           Dim lst As Object = UiDriver.Find(Of Control)(form, "lstLDAPObjects")
                                           listed = Rows(lst, 1, 14)
                                           For i As Integer = 0 To CInt(lst.Items.Count) - 1
                                               lst.Checked(i) = True
                                           Next
                                           UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                                       End Sub}})
                Assert.Empty(messages)
                Assert.Contains("96105|epm96105|Epm|Tester||old|old|||||||", listed)
                Dim annGuid = listed.Single(Function(r) r.StartsWith("96106|")).Split("|"c)(7)
                Assert.Equal("corp61.example.com|ann61|" & annGuid & "|CN=ann61,CN=Users,DC=corp61,DC=example,DC=com|ann61@corp61.example.com", Saved(s, UserId + 1))
                Assert.Equal("||||", CStr(s.Value("SELECT concat_ws('|', ldap_domain, ldap_username, coalesce(ldap_guid, ''), coalesce(ldap_distinguished_name, ''), coalesce(ldap_upn, '')) FROM user_mstr WHERE user_id = @p0", UserId)))
            Finally
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"))
                s.Exec("DELETE FROM user_group_xref WHERE user_id = @p0", UserId + 1)
                s.Exec("DELETE FROM user_mstr WHERE user_id = @p0", UserId + 1)
            End Try
        End Using
    End Sub

    ' The only account whose name starts with the session user's login (epm96105) is epm96105a, another person's: the
    ' user is listed without an account.
    <Fact>
    Public Sub BulkMapDoesNotPairAUserWithAnAccountThatOnlyStartsWithItsLogin()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"), {Domain & vbTab & "user" & vbTab & "epm96105a" & vbTab & "Pass-61"})
            s.Open()
            Try
                Dim oForms As New MITAREXSystemForms(s.Misc, s.Db, s.Security, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db), Nothing)
                oForms.DisplayForm = oForms.ModeLDAPSetup
                oForms.Mode = 1
                Dim listed As String() = Nothing
                Dim messages = Run(oForms, New Dictionary(Of String, Action(Of Form)) From {
                    {"frmLDAPSetup", Sub(form)
                                         UiDriver.Find(Of ComboBox)(form, "cmbDomain").Text = Domain
                                         UiDriver.Find(Of ComboBox)(form, "cboEnterprise").SelectedItem = "Enterprise " & EnterpriseId
                                         UiDriver.Find(Of ComboBox)(form, "cboPractice").SelectedItem = "Practice " & PracticeId
                                         UiDriver.Find(Of ComboBox)(form, "cboCriteria").SelectedIndex = 0
                                         UiDriver.Find(Of Button)(form, "cmdUserMapping").PerformClick()
                                         form.Close()
                                     End Sub},
                    {"frmLDAPBulkMap", Sub(form)
                                           listed = Rows(UiDriver.Find(Of Control)(form, "lstLDAPObjects"), 1, 14)
                                           form.Close()
                                       End Sub}})
                Assert.Empty(messages)
                Assert.Equal("96105|epm96105|Epm|Tester" & New String("|"c, 10), listed.Single(Function(r) r.StartsWith("96105|")))
            Finally
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"))
            End Try
        End Using
    End Sub

End Class
