Imports System.IO
Imports System.Net.NetworkInformation
Imports GalraNo.Epm.Components.SystemForms

' 235's directory link screens as their callers open them, searching the domain's directory (the
' directory stand-in's file, ActiveDirectory.txt in the Windows folder, written here with two accounts of the test's
' own) and saving the link on the user rows of the local database (EpmSession: a signed-on user of the test's practice).
Public Class DirectoryLinkTests

    Private Const UserId As Integer = 96105
    Private Const PracticeId As String = "6105"
    Private Const EnterpriseId As String = "96105"
    Private Const Domain As String = "corp61.example.com"

    ''' <summary>This workstation in the machine's own domain (the forest the link screen offers) and two users of the domain.</summary>
    Private Shared Sub WriteDirectory()
        File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"), New String() {
            IPGlobalProperties.GetIPGlobalProperties().DomainName & vbTab & "computer" & vbTab & Environment.MachineName & vbTab & "-" & vbTab & "Clinic PCs",
            Domain & vbTab & "user" & vbTab & "ann61" & vbTab & "Pass-61" & vbTab & "Staff" & vbTab & "givenName=Ann;sn=Lee",
            Domain & vbTab & "user" & vbTab & "andy61" & vbTab & "Pass-61" & vbTab & "Staff" & vbTab & "givenName=Andy;sn=Moss"})
    End Sub

    ''' <summary>
    ''' Runs Go; each screen, once open, is handed to the step of its type name once; a message box is noted and closed.
    ''' Returns the messages.
    ''' </summary>
    Private Shared Function Run(ByVal oForms As MITAREXSystemForms, ByVal steps As Dictionary(Of String, Action(Of Form))) As List(Of String)
        Dim messages As New List(Of String)
        Dim handled As New HashSet(Of Form)
        UiDriver.Run(Function()
                         oForms.Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf steps.ContainsKey(form.GetType().Name) AndAlso handled.Add(form) Then
                             steps(form.GetType().Name)(form)
                         End If
                     End Sub)
        Return messages
    End Function

    ''' <summary>The list's rows in order, their cells from..to parted by '|'.</summary>
    Private Shared Function Rows(ByVal lst As Object, ByVal first As Integer, ByVal last As Integer) As String()
        Return Enumerable.Range(0, CInt(lst.Items.Count)).Select(Function(i) String.Join("|", Enumerable.Range(first, last - first + 1).Select(Function(c) CStr(lst.CellText(i, c))))).OrderBy(Function(r) r).ToArray()
    End Function

    Private Shared Function Saved(ByVal s As EpmSession, ByVal id As Integer) As String
        Return CStr(s.Value("SELECT ldap_domain || '|' || ldap_username || '|' || ldap_guid || '|' || ldap_distinguished_name || '|' || ldap_upn FROM user_mstr WHERE user_id = @p0", id))
    End Function

    ' The link screen offers the forest's domains; a search by the start of the account name lists both users with their
    ' names, domain, distinguished and principal names, one by last name only Andy; OK saves the chosen account on the user.
    <Fact>
    Public Sub LinkScreenListsTheDirectorysUsersAndSavesTheChosenOne()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            WriteDirectory()
            s.Open()
            Try
                Dim oForms As New MITAREXSystemForms(s.Misc, s.Db, s.Security, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db), Nothing)
                oForms.DisplayForm = oForms.ModeLDAPLink
                oForms.Mode = 1
                oForms.KeyID = CStr(UserId)
                Dim domains As New List(Of String)
                Dim byName, byLastName As String()
                Dim guid As String = Nothing
                Dim messages = Run(oForms, New Dictionary(Of String, Action(Of Form)) From {{"frmLDAPLink", Sub(form)
                    Dim cbo As Object = UiDriver.Find(Of Control)(form, "cboDomainSearch")
                    For i As Integer = 0 To CInt(cbo.ListItems.Count) - 1
                        domains.Add(CStr(cbo.ListItems.Item(i).Text))
                        If domains(i) = Domain Then cbo.ListIndex = i
                    Next
                    Dim lst As Object = UiDriver.Find(Of Control)(form, "lstLDAPObjects")
                    UiDriver.Find(Of TextBox)(form, "txtUsernameSearch").Text = "an"
                    UiDriver.Find(Of TextBox)(form, "txtFirstnameSearch").Text = ""
                    UiDriver.Find(Of TextBox)(form, "txtLastnameSearch").Text = ""
                    UiDriver.Find(Of Button)(form, "cmdSearch").PerformClick()
                    byName = Rows(lst, 1, 6)
                    UiDriver.Find(Of TextBox)(form, "txtUsernameSearch").Text = ""
                    UiDriver.Find(Of TextBox)(form, "txtLastnameSearch").Text = "Moss"
                    UiDriver.Find(Of Button)(form, "cmdSearch").PerformClick()
                    byLastName = Rows(lst, 1, 6)
                    guid = CStr(lst.CellText(0, 0))
                    lst.Selected(0) = True
                    UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                End Sub}})
                Assert.Empty(messages)
                Assert.Contains(Domain, domains)
                Assert.Equal({"andy61|Andy|Moss|corp61.example.com|CN=andy61,CN=Users,DC=corp61,DC=example,DC=com|andy61@corp61.example.com",
                              "ann61|Ann|Lee|corp61.example.com|CN=ann61,CN=Users,DC=corp61,DC=example,DC=com|ann61@corp61.example.com"}, byName)
                Assert.Equal({byName(0)}, byLastName)
                Assert.Matches("^[0-9a-f]{32}$", guid)
                Assert.Equal("corp61.example.com|andy61|" & guid & "|CN=andy61,CN=Users,DC=corp61,DC=example,DC=com|andy61@corp61.example.com", Saved(s, UserId))
            Finally
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"))
            End Try
        End Using
    End Sub

    ' The bulk map, opened from the directory setup for the practice and domain chosen there, pairs each user of the
    ' practice with the account whose name starts with the user's login (ann61 and andy61; the session's user has none);
    ' OK saves the account on each checked user.
    <Fact>
    Public Sub BulkMapPairsThePracticesUsersWithTheirAccountsAndSavesTheChecked()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            WriteDirectory()
            For Each account In {New With {.Id = UserId + 1, .Login = "ann61"}, New With {.Id = UserId + 2, .Login = "andy61"}}
                s.Exec("DELETE FROM user_mstr WHERE user_id = @p0", account.Id)
                s.Exec("INSERT INTO user_mstr (user_id, login_id, password, pin_id, privacy_level, delete_ind, last_name, first_name) VALUES (@p0, @p1, '', '', 0, 'N', 'Staff', @p1)", account.Id, account.Login)
                s.Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", account.Id, UserId)
            Next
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
                                               If CStr(lst.CellText(i, 2)).EndsWith("61") Then lst.Checked(i) = True
                                           Next
                                           UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                                       End Sub}})
                Assert.Empty(messages)
                Assert.Equal(3, listed.Length)
                Dim guid = Function(login As String) listed.Single(Function(r) r.Split("|"c)(1) = login).Split("|"c)(7)
                Dim annGuid As String = guid("ann61"), andyGuid As String = guid("andy61")
                Assert.Contains("96106|ann61|ann61|Staff||||" & annGuid & "|ann61|Ann|Lee|corp61.example.com|CN=ann61,CN=Users,DC=corp61,DC=example,DC=com|ann61@corp61.example.com", listed)
                Assert.Contains("96107|andy61|andy61|Staff||||" & andyGuid & "|andy61|Andy|Moss|corp61.example.com|CN=andy61,CN=Users,DC=corp61,DC=example,DC=com|andy61@corp61.example.com", listed)
                Assert.Matches("^[0-9a-f]{32}$", annGuid)
                Assert.NotEqual(annGuid, andyGuid)
                Assert.Equal("corp61.example.com|ann61|" & annGuid & "|CN=ann61,CN=Users,DC=corp61,DC=example,DC=com|ann61@corp61.example.com", Saved(s, UserId + 1))
                Assert.Equal("corp61.example.com|andy61|" & andyGuid & "|CN=andy61,CN=Users,DC=corp61,DC=example,DC=com|andy61@corp61.example.com", Saved(s, UserId + 2))
                Assert.Null(Saved(s, UserId))
            Finally
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"))
                s.Exec("DELETE FROM user_group_xref WHERE user_id IN (@p0, @p1)", UserId + 1, UserId + 2)
                s.Exec("DELETE FROM user_mstr WHERE user_id IN (@p0, @p1)", UserId + 1, UserId + 2)
            End Try
        End Using
    End Sub

    ' A proxy account that has expired (its password never expires) is refused on save, and no proxy row is stored.
    <Fact>
    Public Sub SetupRefusesAnExpiredProxyAccount()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"), {Domain & vbTab & "user" & vbTab & "proxy61" & vbTab & "Pass-61" & vbTab & "" & vbTab & "passwordneverexpires;expires=2020-01-01"})
            s.Open()
            Try
                Dim oForms As New MITAREXSystemForms(s.Misc, s.Db, s.Security, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(), New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db), Nothing)
                oForms.DisplayForm = oForms.ModeLDAPSetup
                oForms.Mode = 1
                Dim messages = Run(oForms, New Dictionary(Of String, Action(Of Form)) From {{"frmLDAPSetup", Sub(form)
                    UiDriver.Find(Of ComboBox)(form, "cmbDomain").Text = Domain
                    UiDriver.Find(Of Button)(form, "cmdEdit").PerformClick()
                    UiDriver.Find(Of TextBox)(form, "txtUsername").Text = "proxy61"
                    UiDriver.Find(Of TextBox)(form, "txtPassword").Text = "Pass-61"
                    UiDriver.Find(Of Button)(form, "cmdSave").PerformClick()
                    form.Close()
                End Sub}})
                Assert.Equal({"The account has expired." & Environment.NewLine}, messages)
                Assert.Equal(0L, CLng(s.Value("SELECT count(*) FROM user_mstr WHERE ldap_domain = @p0 AND user_id < -999", Domain)))
            Finally
                File.Delete(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"))
                s.Exec("DELETE FROM user_mstr WHERE ldap_domain = @p0 AND user_id < -999", Domain)
            End Try
        End Using
    End Sub

End Class
