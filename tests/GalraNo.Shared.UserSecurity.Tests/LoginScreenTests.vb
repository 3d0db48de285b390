Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity

''' <summary>
''' The login screen as the programs open it (ZENREROUserAccessToken.GetLoginScreen), filled in and
''' submitted by the test once it is shown. After a refused logon the screen logs the attempt as a
''' significant event through the EPM database object (170), which opens from the EPM INI file and the
''' DSN NGProd on the SQL Server stand-in (EpmDatabase); a right password reaches the licence check.
''' </summary>
Public Class LoginScreenTests
    Private Const UserId As Integer = 91002
    Private Const Login As String = "screen.tester"
    Private Const Password As String = "Screen#Pass2"

    Public Sub New()
        EpmDatabase.Ready()
        Using db = Database.Open()
            Database.AddUser(db, UserId, Login, Password, 91002)
            Database.SetPreference(db, 1754, "N")
        End Using
    End Sub

    Private Class Attempt
        Public Shown As Boolean
        Public Result As Boolean
        Public Failure As Exception
    End Class

    ''' <summary>Opens the screen for the EMR, picks the practice, types the credentials and presses Log On.</summary>
    Private Shared Function SignOn(ByVal sPassword As String) As Attempt
        Dim attempt As New Attempt
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.ngEMR
        token.NGLicense = SignOnTests.EpmLicense()
        AddHandler token.LoginScreenDisplayed,
            Sub(sender As Object, e As EventArgs)
                Dim frm As Form = CType(sender, Form)
                attempt.Shown = frm.Visible
                Try
                    Dim cboEnterprise = CType(frm.Controls.Find("cboEnterprise", True)(0), ComboBox)
                    cboEnterprise.SelectedIndex = cboEnterprise.Items.IndexOf(Database.EnterpriseName)
                    Dim cboPractice = CType(frm.Controls.Find("cboPractice", True)(0), ComboBox)
                    cboPractice.SelectedIndex = cboPractice.Items.IndexOf(Database.PracticeName)
                    frm.Controls.Find("txtUserName", True)(0).Text = Login
                    frm.Controls.Find("txtPassword", True)(0).Text = sPassword
                    CType(frm.Controls.Find("btnLogon", True)(0), Button).PerformClick()
                Catch ex As Exception
                    attempt.Failure = ex
                End Try
                If frm.Visible Then frm.Close()
            End Sub
        attempt.Result = token.GetLoginScreen()
        Return attempt
    End Function

    ''' <summary>The significant events logged for the test's login name.</summary>
    Private Shared Function LoggedEvents() As List(Of String)
        Dim events As New List(Of String)
        Using db = Database.Open()
            Using reader As New GalraNo.Data.SmartDataReader("SELECT sig_id, sig_msg FROM sig_events WHERE pre_mod = @p0 ORDER BY row_timestamp", db, New GalraNo.Data.SmartParam("@p0", Login))
                While reader.Read()
                    events.Add(reader.GetString(0) & " " & reader.GetString(1))
                End While
            End Using
        End Using
        Return events
    End Function

    <Fact>
    Public Sub LoginScreen_RefusesAWrongPasswordAndStopsARightOneAtTheLicence()
        Using db = Database.Open()
            Database.Execute(db, "DELETE FROM sig_events WHERE pre_mod = @p0", Login)
        End Using
        Using closer As New DialogCloser()
            Dim wrong As Attempt = SignOn("wrong")
            Assert.True(wrong.Shown)
            Assert.False(wrong.Result)
            Assert.Null(wrong.Failure)
            Assert.Equal(New String() {"Invalid login attempt. Please try again."}, closer.Messages.ToArray())
            Assert.Equal(New String() {"72 Invalid Login Attempt - Username/Password"}, LoggedEvents().ToArray())

            Dim right As Attempt = SignOn(Password)
            Assert.False(right.Result)
            Assert.Null(right.Failure)
            Assert.Contains(closer.Messages, Function(m) m.Contains("License Validation Failed"))
        End Using
        Using db = Database.Open()
            Database.Execute(db, "DELETE FROM sig_events WHERE pre_mod = @p0", Login)
        End Using
    End Sub

    ' With one invalid attempt allowed and deactivation on, a login name with no password reaches the limit
    ' and deactivates the account of that login name.
    <Fact>
    Public Sub LoginScreen_DeactivatesTheLoginNameAtTheLimitWithoutAPassword()
        Using db = Database.Open()
            Database.Execute(db, "UPDATE sys_info SET nbr_invalid_login = 1, deactivate_invalid_login_ind = 'Y'")
        End Using
        Try
            Using closer As New DialogCloser()
                Dim attempt As Attempt = SignOn("")
                Assert.False(attempt.Result)
                Assert.Null(attempt.Failure)
                Assert.Contains(closer.Messages, Function(m) m.Contains("has been deactivated"))
            End Using
            Using db = Database.Open()
                Assert.Equal("Y", db.ExecuteSmartValue("SELECT deact_invalid_login_user_ind FROM user_mstr WHERE user_id = @p0", New GalraNo.Data.SmartParam("@p0", UserId)).GetString())
            End Using
        Finally
            Using db = Database.Open()
                Database.Execute(db, "UPDATE sys_info SET nbr_invalid_login = NULL, deactivate_invalid_login_ind = NULL")
                Database.Execute(db, "DELETE FROM sig_events WHERE pre_mod = @p0", Login)
            End Using
        End Try
    End Sub
End Class
