Imports System.Net.NetworkInformation
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity

''' <summary>
''' The directory's group check of the login screen (110): Windows Integrated sign-on is offered
''' only on a workstation that the domain's directory holds in the group that preference 1722 names. The
''' directory is the stand-in's file, ActiveDirectory.txt in the Windows folder (WINDIR), written here for
''' this machine's own domain and name, as the screen looks them up; the Windows user is mapped to a user
''' of the test's own who may sign on that way (preference 1721). The same screen's Active Directory sign-on
''' asks the directory for the user's password.
''' </summary>
Public Class DirectoryGroupSignOnTests
    Implements IDisposable

    Private Const UserId As Integer = 91055
    Private Const ProxyId As Integer = -91055
    Private Const GroupPreference As Integer = 1722
    Private Const RequiredGroup As String = "EPM Workstations 55"
    Private Const WindowsIntegrated As String = "Windows Integrated"

    Private ReadOnly m_Domain As String = IPGlobalProperties.GetIPGlobalProperties().DomainName

    Public Sub New()
        EpmDatabase.Ready()
        Using db = Database.Open()
            Database.AddUser(db, UserId, "group55.tester", "Group#Pass55", UserId)
            Database.Execute(db, "UPDATE user_mstr SET ldap_domain = @p0, ldap_username = @p1 WHERE user_id = @p2", m_Domain, Environment.UserName.ToLower(), UserId)
            Database.Execute(db, "DELETE FROM preference_list WHERE user_id = @p0 AND preference_id = 1721", UserId)
            Database.Execute(db, "INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (@p0, 1721, '1')", UserId)
            Database.SetPreference(db, 1754, "N")
        End Using
    End Sub

    ''' <summary>The rows that would let another test's screen offer directory sign-on go again.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Using db = Database.Open()
            Database.Execute(db, "DELETE FROM preference_list WHERE (user_id = @p0 AND preference_id = 1721) OR (user_id = -1 AND preference_id IN (1719, @p1))", UserId, GroupPreference)
            Database.Execute(db, "UPDATE user_mstr SET ldap_domain = '', ldap_username = '' WHERE user_id = @p0", UserId)
            Database.Execute(db, "DELETE FROM user_mstr WHERE user_id = @p0", ProxyId)
        End Using
    End Sub

    ''' <summary>The directory: this machine as a computer of the given domain in the given groups (none: not in it).</summary>
    Private Shared Sub WriteDirectory(ByVal domain As String, ByVal groups As String)
        Dim lines As New List(Of String) From {"# domain" & vbTab & "kind" & vbTab & "name" & vbTab & "password" & vbTab & "groups"}
        lines.Add(domain & vbTab & "user" & vbTab & "svc55" & vbTab & "Proxy-Pass-55" & vbTab & "Service Accounts")
        lines.Add(domain & vbTab & "computer" & vbTab & "OTHER-WS55" & vbTab & "-" & vbTab & RequiredGroup)
        If groups IsNot Nothing Then
            lines.Add(domain & vbTab & "computer" & vbTab & Environment.MachineName & vbTab & "-" & vbTab & groups)
        End If
        File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"), lines)
    End Sub

    Private Class Screen
        Public AuthModes As New List(Of String)
        Public SelectedMode As String
        Public Result As Boolean
        Public Failure As Exception
    End Class

    ''' <summary>
    ''' Opens the login screen for the EMR and notes the sign-on modes it offers; where the mode asked for is one,
    ''' picks it, the practice and (Active Directory) the domain, user and password, and presses Log On (Windows
    ''' Integrated signs on the Windows session's user).
    ''' </summary>
    Private Shared Function OpenLoginScreen(Optional ByVal mode As String = WindowsIntegrated, Optional ByVal domain As String = Nothing,
                                            Optional ByVal login As String = Nothing, Optional ByVal password As String = Nothing) As Screen
        Dim screen As New Screen
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.ngEMR
        token.NGLicense = SignOnTests.EpmLicense()
        AddHandler token.LoginScreenDisplayed,
            Sub(sender As Object, e As EventArgs)
                Dim frm As Form = CType(sender, Form)
                Try
                    Dim cboAuthMode = CType(frm.Controls.Find("cboAuthMode", True)(0), ComboBox)
                    If cboAuthMode.Visible Then screen.AuthModes.AddRange(cboAuthMode.Items.Cast(Of String)())
                    If screen.AuthModes.Contains(mode) Then
                        cboAuthMode.SelectedItem = mode
                        screen.SelectedMode = CStr(cboAuthMode.SelectedItem)
                        If domain IsNot Nothing Then
                            Dim cboDomain = CType(frm.Controls.Find("cboDomain", True)(0), ComboBox)
                            cboDomain.SelectedIndex = cboDomain.Items.IndexOf(domain)
                            frm.Controls.Find("txtUserName", True)(0).Text = login
                            frm.Controls.Find("txtPassword", True)(0).Text = password
                        End If
                        Dim cboEnterprise = CType(frm.Controls.Find("cboEnterprise", True)(0), ComboBox)
                        cboEnterprise.SelectedIndex = cboEnterprise.Items.IndexOf(Database.EnterpriseName)
                        Dim cboPractice = CType(frm.Controls.Find("cboPractice", True)(0), ComboBox)
                        cboPractice.SelectedIndex = cboPractice.Items.IndexOf(Database.PracticeName)
                        CType(frm.Controls.Find("btnLogon", True)(0), Button).PerformClick()
                    End If
                Catch ex As Exception
                    screen.Failure = ex
                End Try
                If frm.Visible Then frm.Close()
            End Sub
        screen.Result = token.GetLoginScreen()
        Return screen
    End Function

    <Fact>
    Public Sub AWorkstationInTheGroupOffersWindowsIntegratedSignOn_TheWindowsUserGetsAsFarAsTheLicence()
        Using db = Database.Open()
            Database.SetPreference(db, GroupPreference, RequiredGroup)
        End Using
        WriteDirectory(m_Domain, "Clinic PCs;" & RequiredGroup)

        Using closer As New DialogCloser()
            Dim screen As Screen = OpenLoginScreen()

            Assert.Null(screen.Failure)
            Assert.Equal(New String() {WindowsIntegrated, "GalraNo Database"}, screen.AuthModes.ToArray())
            Assert.Equal(WindowsIntegrated, screen.SelectedMode)
            ' The directory and the user's practice let the Windows user through; the licence check stops him here.
            Assert.False(screen.Result)
            Assert.Contains(closer.Messages, Function(m) m.Contains("License Validation Failed"))
        End Using
    End Sub

    ''' <summary>
    ''' Not offered where the workstation is only in other groups, where the directory does not hold it, and
    ''' where the domain's directory cannot be reached.
    ''' </summary>
    <Theory>
    <InlineData("Clinic PCs", True)>
    <InlineData(Nothing, True)>
    <InlineData("Clinic PCs;" & RequiredGroup, False)>
    Public Sub AWorkstationOutsideTheGroupIsOfferedNoWindowsIntegratedSignOn(ByVal groups As String, ByVal bReachable As Boolean)
        Using db = Database.Open()
            Database.SetPreference(db, GroupPreference, RequiredGroup)
        End Using
        WriteDirectory(If(bReachable, m_Domain, "elsewhere55.local"), groups)

        Using closer As New DialogCloser()
            Dim screen As Screen = OpenLoginScreen()

            Assert.Null(screen.Failure)
            Assert.Empty(screen.AuthModes)
            Assert.False(screen.Result)
            Assert.Empty(closer.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' The domain's proxy account (stored as 235's LDAP setup stores it: the password salted with the account name
    ''' and encrypted) is the account the directory is asked with; a password the directory refuses turns the option off.
    ''' </summary>
    <Theory>
    <InlineData("Proxy-Pass-55", True)>
    <InlineData("Stale-Pass-55", False)>
    Public Sub WithAProxyAccountTheDirectoryIsAskedWithItsPassword(ByVal proxyPassword As String, ByVal bOffered As Boolean)
        Dim salted As String = String.Format("{0:ss}-AES128--svc55-{1}", DateTime.Now, proxyPassword)
        Dim stored As String = GalraNo.Core.Cryptography.NGEncrypt.EncryptAES(salted, GalraNo.Core.Cryptography.NGEncrypt.sNG_USER_KEY)
        Using db = Database.Open()
            Database.SetPreference(db, GroupPreference, RequiredGroup)
            Database.Execute(db, "DELETE FROM user_mstr WHERE user_id = @p0", ProxyId)
            Database.Execute(db, "INSERT INTO user_mstr (user_id, login_id, delete_ind, ldap_domain, ldap_username, ldap_distinguished_name, first_name, last_name) VALUES (@p0, @p1, 'N', @p2, 'svc55', @p3, 'LDAP', @p4)",
                             ProxyId, "LDAP_Proxy_" & ProxyId, m_Domain, stored, "Proxy_" & ProxyId)
        End Using
        WriteDirectory(m_Domain, RequiredGroup)

        Using New DialogCloser()
            Dim screen As Screen = OpenLoginScreen()

            Assert.Null(screen.Failure)
            Assert.Equal(bOffered, screen.AuthModes.Contains(WindowsIntegrated))
        End Using
    End Sub

    ''' <summary>
    ''' Active Directory sign-on (preference 1719) of a directory user mapped to the test's user: a right password
    ''' gets as far as the licence, a wrong one is refused by the directory's bind. Both run through the proxy
    ''' account look-up first (none for this domain).
    ''' </summary>
    <Theory>
    <InlineData("Right-Pass-55", True)>
    <InlineData("Wrong-Pass-55", False)>
    Public Sub ActiveDirectorySignOnAsksTheDirectoryForTheUsersPassword(ByVal password As String, ByVal bRight As Boolean)
        Using db = Database.Open()
            Database.SetPreference(db, 1719, "1")
            Database.Execute(db, "UPDATE user_mstr SET ldap_domain = 'clinic55.local', ldap_username = 'nurse55' WHERE user_id = @p0", UserId)
        End Using
        File.WriteAllLines(Path.Combine(Environment.GetEnvironmentVariable("WINDIR"), "ActiveDirectory.txt"),
                           New String() {"clinic55.local" & vbTab & "user" & vbTab & "nurse55" & vbTab & "Right-Pass-55" & vbTab & "Clinicians"})

        Using closer As New DialogCloser()
            Dim screen As Screen = OpenLoginScreen("Active Directory", "clinic55.local", "nurse55", password)

            Assert.Null(screen.Failure)
            Assert.Equal("Active Directory", screen.SelectedMode)
            Assert.False(screen.Result)
            If bRight Then
                Assert.Contains(closer.Messages, Function(m) m.Contains("License Validation Failed"))
            Else
                Assert.Equal(New String() {"Error authenticating user. The user name or password is incorrect." & Environment.NewLine}, closer.Messages.ToArray())
            End If
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAGroupPreferenceTheWorkstationIsNotChecked()
        Using db = Database.Open()
            Database.Execute(db, "DELETE FROM preference_list WHERE user_id = -1 AND preference_id = @p0", GroupPreference)
        End Using
        WriteDirectory("elsewhere55.local", Nothing)

        Using New DialogCloser()
            Dim screen As Screen = OpenLoginScreen()

            Assert.Null(screen.Failure)
            Assert.Contains(WindowsIntegrated, screen.AuthModes)
        End Using
    End Sub
End Class
