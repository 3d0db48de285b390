Imports GalraNo.Epm.Components.Security
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity
Imports Codes = GalraNo.Shared.UserSecurity.ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES

''' <summary>
''' A login name with capitals (the login screen lower-cases what is typed; the database compares
''' login names without case, as SQL Server does), and the password change the EPM offers its user
''' (198 MITAREXSecurity.ChangePassword over the 110 token), which checks the old password through
''' the licence check.
''' </summary>
Public Class LoginNameCaseAndPasswordChangeTests
    Implements IDisposable

    Private Const UserId As Integer = 91045
    Private Const Login As String = "Capital.Tester"
    Private Const Password As String = "Capital#Pass4"

    Public Sub New()
        EpmDatabase.Ready()
        Using db = Database.Open()
            Database.AddUser(db, UserId, Login, Password, UserId)
            Database.SetPreference(db, 1754, "N")
            Database.Execute(db, "DELETE FROM sig_events WHERE pre_mod = @p0", Login)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using db = Database.Open()
            Database.Execute(db, "DELETE FROM sig_events WHERE pre_mod = @p0", Login)
        End Using
    End Sub

    ''' <summary>The login screen for the EMR: the test's practice, the login name as the user types it, the password; Log On.</summary>
    Private Shared Function SignOn(ByVal sTyped As String) As Boolean
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.ngEMR
        token.NGLicense = SignOnTests.EpmLicense()
        AddHandler token.LoginScreenDisplayed,
            Sub(sender As Object, e As EventArgs)
                Dim frm As Form = CType(sender, Form)
                Dim cboEnterprise = CType(frm.Controls.Find("cboEnterprise", True)(0), ComboBox)
                cboEnterprise.SelectedIndex = cboEnterprise.Items.IndexOf(Database.EnterpriseName)
                Dim cboPractice = CType(frm.Controls.Find("cboPractice", True)(0), ComboBox)
                cboPractice.SelectedIndex = cboPractice.Items.IndexOf(Database.PracticeName)
                frm.Controls.Find("txtUserName", True)(0).Text = sTyped
                frm.Controls.Find("txtPassword", True)(0).Text = Password
                CType(frm.Controls.Find("btnLogon", True)(0), Button).PerformClick()
                If frm.Visible Then frm.Close()
            End Sub
        Return token.GetLoginScreen()
    End Function

    ' The user's login name holds capitals: typed as it is stored, the login finds the user and the right
    ' password reaches the licence check, which refuses (the screen then counts the attempt as invalid).
    <Fact>
    Public Sub ALoginNameWithCapitalsSignsOnToTheLicenceCheck()
        Using closer As New DialogCloser()
            Assert.False(SignOn(Login))
            Assert.Contains(closer.Messages, Function(m) m.Contains("License Validation Failed"))
        End Using
    End Sub

    ' The login name compares without case; the password (hashed with the lower-cased login name) does not.
    <Fact>
    Public Sub TheLoginNameComparesWithoutCaseAndThePasswordWithCase()
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.ngEPM
        Assert.Equal(Codes.VALIDATION_SUCCESSFUL, token.VerifyUser("CAPITAL.TESTER", Password, "0001", True))
        Assert.Equal(CStr(UserId), token.UserID)
        Assert.Equal(Codes.VALIDATION_FAILED, token.VerifyUser(Login, UCase(Password), "0001", True))
    End Sub

    ''' <summary>
    ''' The EPM's session past the login (LoginByPass) asks for the password change; the screen, once shown, is
    ''' handed to fill. Returns the messages shown.
    ''' </summary>
    Private Shared Function ChangePassword(ByVal fill As Action(Of Form)) As List(Of String)
        Dim security As New MITAREXSecurity()
        security.DSN = Database.Dsn
        security.DBUser = Database.DbUser
        security.DBPwd = Database.DbPassword
        Assert.True(security.LoginByPass(UserId, "0001"))
        Dim filled As Boolean = False
        Using closer As New DialogCloser(), screen As New Timer()
            screen.Interval = 200
            AddHandler screen.Tick,
                Sub()
                    Dim frm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name = "frmChangePassword" AndAlso f.Visible)
                    If frm Is Nothing OrElse filled Then Return
                    filled = True
                    fill(frm)
                    frm.Close()
                End Sub
            screen.Start()
            security.ChangePassword()
            Return closer.Messages
        End Using
    End Function

    ' A user allowed to change the password gives the old one and the new one twice: the old password is checked
    ' through the sign-on, whose licence check refuses, so the old password counts as wrong and nothing is saved.
    <Fact>
    Public Sub APasswordChangeChecksTheOldPasswordAtTheLicenceCheck()
        Using db = Database.Open()
            Database.Execute(db, "UPDATE user_mstr SET allow_pswd_change_ind = 'Y', force_new_pwd_ind = 'N' WHERE user_id = @p0", UserId)
        End Using
        Dim before As String = StoredPassword()
        Dim messages = ChangePassword(
            Sub(frm)
                frm.Controls.Find("_txtPwdArray_0", True)(0).Text = Password
                frm.Controls.Find("_txtPwdArray_1", True)(0).Text = "Changed#Pass5"
                frm.Controls.Find("_txtPwdArray_2", True)(0).Text = "Changed#Pass5"
                CType(frm.Controls.Find("cmdOK", True)(0), Button).PerformClick()
            End Sub)
        Assert.Contains(messages, Function(m) m.Contains("License Validation Failed"))
        Assert.Contains("Incorrect Old Password", messages)
        Assert.Equal(before, StoredPassword())
    End Sub

    ' Without the right to change it (neither the user's flag nor operation 160), the screen is not shown.
    <Fact>
    Public Sub AUserWithoutTheRightCannotChangeThePassword()
        Using db = Database.Open()
            Database.Execute(db, "UPDATE user_mstr SET allow_pswd_change_ind = 'N' WHERE user_id = @p0", UserId)
        End Using
        Dim shown As Boolean = False
        Dim messages = ChangePassword(Sub(frm) shown = True)
        Assert.False(shown)
        Assert.Equal(New String() {"Current user does not have permission to change password"}, messages.ToArray())
    End Sub

    Private Shared Function StoredPassword() As String
        Using db = Database.Open()
            Return db.ExecuteSmartValue("SELECT password FROM user_mstr WHERE user_id = @p0", New GalraNo.Data.SmartParam("@p0", UserId)).GetString()
        End Using
    End Function
End Class
