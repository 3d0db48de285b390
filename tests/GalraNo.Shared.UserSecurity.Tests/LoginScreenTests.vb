Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity

''' <summary>
''' The login screen as the programs open it (ZENREROUserAccessToken.GetLoginScreen), filled in and
''' submitted by the test once it is shown. After a refused logon the screen logs the attempt as a
''' significant event, whose statement joins strings with T-SQL's + (not taken by PostgreSQL until the
''' shared T-SQL translation reaches GalraNo.Data): that is as far as the screen runs here.
''' </summary>
Public Class LoginScreenTests
    Private Const UserId As Integer = 91002
    Private Const Login As String = "screen.tester"
    Private Const Password As String = "Screen#Pass2"

    Public Sub New()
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

    <Fact>
    Public Sub LoginScreen_RefusesAWrongPasswordAndStopsARightOneAtTheLicence()
        Using closer As New DialogCloser()
            Dim wrong As Attempt = SignOn("wrong")
            Assert.True(wrong.Shown)
            Assert.False(wrong.Result)
            Assert.DoesNotContain(closer.Messages, Function(m) m.Contains("License Validation Failed"))
            Assert.IsType(Of GalraNo.Data.SmartDBException)(wrong.Failure)
            Assert.Contains("character varying +", wrong.Failure.Message)

            Dim right As Attempt = SignOn(Password)
            Assert.False(right.Result)
            Assert.Contains(closer.Messages, Function(m) m.Contains("License Validation Failed"))
            Assert.IsType(Of GalraNo.Data.SmartDBException)(right.Failure)
        End Using
    End Sub
End Class
