Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.UserSecurity
Imports Codes = GalraNo.Shared.UserSecurity.ZENREROUserAccessToken.USER_VALIDATION_ERROR_CODES

Public Class SignOnTests
    Private Const UserId As Integer = 91001
    Private Const Login As String = "signon.tester"
    Private Const Password As String = "Right#Pass1"

    Public Sub New()
        Using db = Database.Open()
            Database.AddUser(db, UserId, Login, Password, 91001)
        End Using
    End Sub

    ''' <summary>The licence object the EPM hands the token: its own misc and ODBC objects, no connection of its own.</summary>
    Friend Shared Function EpmLicense() As ZENREROLicense
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc
        oMisc.SilentMode = True
        oMisc.ErrorLogfile = Path.Combine(Path.GetTempPath(), "usersecurity-tests-license.log")
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB
        oODBC.MMMisc = oMisc
        Return New ZENREROLicense(oMisc, oODBC)
    End Function

    ''' <summary>Both licence checks: the product's own, and the core check (any of EPM, EMR, EAS).</summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub VerifyUser_RefusesAWrongPasswordAndStopsARightOneAtTheLicence(ByVal bCoreCheck As Boolean)
        Using closer As New DialogCloser()
            Dim token As New ZENREROUserAccessToken()
            token.ProductType = Product.ngEPM
            token.CoreLicenseCheck = bCoreCheck
            token.NGLicense = EpmLicense()
            Assert.Equal(Codes.VALIDATION_FAILED, token.VerifyUser(Login, "wrong", "0001", False))
            Assert.Empty(closer.Messages)

            Assert.Equal(Codes.LICENSE_ERROR, token.VerifyUser(Login, Password, "0001", False))
            Assert.Contains(closer.Messages, Function(m) m.Contains("License Validation Failed"))
            Assert.True(String.IsNullOrEmpty(token.UserID))
        End Using
    End Sub

    <Fact>
    Public Sub VerifyUser_AuthOnlyChecksTheCredentialsWithoutTheLicence()
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.ngEPM
        Assert.Equal(Codes.VALIDATION_SUCCESSFUL, token.VerifyUser(Login, Password, "0001", True))
        Assert.Equal(CStr(UserId), token.UserID)
        Assert.Equal("00001", token.EnterpriseID)
        Assert.Equal(Codes.VALIDATION_FAILED, token.VerifyUser(Login, Password, "0999", True))
    End Sub

    ' A PIN that the user table holds signs on (credentials only); another is refused.
    <Fact>
    Public Sub VerifyUserPIN_AuthOnlyAcceptsTheUsersPin()
        Using db = Database.Open()
            Database.Execute(db, "UPDATE user_mstr SET pin_id = @p0 WHERE user_id = @p1",
                             New GalraNo.Shared.Crypto.SHA1().GetHash("nghash" & "9100", GalraNo.Shared.Crypto.HashType.SHA1), UserId)
        End Using
        Dim token As New ZENREROUserAccessToken()
        token.ProductType = Product.ngEPM
        Assert.Equal(Codes.VALIDATION_SUCCESSFUL, token.VerifyUserPIN("9100", "0001", True))
        Assert.Equal(CStr(UserId), token.UserID)
        Assert.Equal("00001", token.EnterpriseID)
        Assert.Equal(Codes.VALIDATION_FAILED, New ZENREROUserAccessToken().VerifyUserPIN("9199", "0001", True))
    End Sub
End Class
