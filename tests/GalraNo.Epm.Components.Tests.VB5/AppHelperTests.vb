Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Ics.Components.SystemSetup

' The application helper (024) and the image system's setup objects (166).
Public Class AppHelperTests

    ' An image folder given without a network credential is checked on this machine: a missing one
    ' is made when asked for, and is reported missing otherwise.
    <Fact>
    Public Sub VerifyPathMakesAMissingFolderOnlyWhenAsked()
        Dim oHelper As New MITAREXAppHelper(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB())
        Dim sPath = IO.Path.Combine(IO.Path.GetTempPath(), "apphelper-" & Guid.NewGuid().ToString("N"))
        Try
            Assert.False(oHelper.VerifyPath(sPath, False, ""))
            Assert.False(IO.Directory.Exists(sPath))
            Assert.True(oHelper.VerifyPath(sPath, True, ""))
            Assert.True(IO.Directory.Exists(sPath))
        Finally
            If IO.Directory.Exists(sPath) Then IO.Directory.Delete(sPath)
        End Try
    End Sub

    ' The credentials are found by their key, or by position when the key given is a number; an
    ' unknown key finds nothing.
    <Fact>
    Public Sub CredentialsAreFoundByKeyOrPosition()
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Dim oCredentials As New ZENREROCredentials(oMisc, oODBC)
        Dim oFirst As New ZENREROCredential(oMisc, oODBC) With {.ColKey = "scan", .UserName = "first"}
        Dim oSecond As New ZENREROCredential(oMisc, oODBC) With {.ColKey = "archive", .UserName = "second"}
        oCredentials.Add(oFirst)
        oCredentials.Add(oSecond)
        Assert.Same(oSecond, oCredentials.Item("archive"))
        Assert.Same(oSecond, oCredentials.Item("2"))
        Assert.Null(oCredentials.Item("other"))
    End Sub

End Class
