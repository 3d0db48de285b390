Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity

''' <summary>
''' The Rosetta management console's login (190 Program.Login): the sign-on token on the DSN that the console's
''' RosettaMgr.Exe.Config names, the EPM database (NGProd, on the SQL Server stand-in), where 110 opens the EPM
''' database object (170) to log the attempt.
''' </summary>
Public Class RosettaConsoleLoginTests
    Private Const UserId As Integer = 91045
    Private Const Login As String = "console.tester"
    Private Const Password As String = "Console#Pass45"

    Public Sub New()
        EpmDatabase.Ready()
        Using db = Database.Open()
            Database.AddUser(db, UserId, Login, Password, 91045)
            Database.SetPreference(db, 1754, "N")
        End Using
    End Sub

    <Fact>
    Public Sub AWrongPasswordOnTheConsolesDsnIsRefusedWithTheScreensMessage()
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.NGEnterprise
        token.DSN = EpmDatabase.Dsn
        token.DBUser = Database.DbUser
        token.DBPwd = Database.DbPassword
        Dim failure As Exception = Nothing
        AddHandler token.LoginScreenDisplayed,
            Sub(sender As Object, e As EventArgs)
                Dim frm As Form = CType(sender, Form)
                Try
                    Dim cboEnterprise = CType(frm.Controls.Find("cboEnterprise", True)(0), ComboBox)
                    cboEnterprise.SelectedIndex = cboEnterprise.Items.IndexOf(Database.EnterpriseName)
                    Dim cboPractice = CType(frm.Controls.Find("cboPractice", True)(0), ComboBox)
                    cboPractice.SelectedIndex = cboPractice.Items.IndexOf(Database.PracticeName)
                    frm.Controls.Find("txtUserName", True)(0).Text = Login
                    frm.Controls.Find("txtPassword", True)(0).Text = "wrong"
                    CType(frm.Controls.Find("btnLogon", True)(0), Button).PerformClick()
                Catch ex As Exception
                    failure = ex
                End Try
                If frm.Visible Then frm.Close()
            End Sub
        Using closer As New DialogCloser()
            Assert.False(token.GetLoginScreen())
            Assert.Null(failure)
            Assert.Equal(New String() {"Invalid login attempt. Please try again."}, closer.Messages.ToArray())
        End Using
    End Sub
End Class
