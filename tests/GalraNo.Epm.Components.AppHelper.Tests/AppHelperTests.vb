Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Ics.Components.SystemSetup

' The application helper (024), the image system's setup objects (166) and the file copy (147).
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

    ' The image system's file list: every file of a folder and its subfolders that fits the pattern,
    ' found through kernel32's FindFirstFile/FindNextFile (subfolders told by GetFileAttributes),
    ' each with its folder path; folders are searched depth first after the folder's own files.
    <Fact>
    Public Sub FileListFindsTheMatchingFilesInEverySubfolder()
        Dim sRoot = IO.Path.Combine(IO.Path.GetTempPath(), "imagefiles-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(sRoot, "scans"))
        Try
            IO.File.WriteAllText(IO.Path.Combine(sRoot, "card.tif"), "1")
            IO.File.WriteAllText(IO.Path.Combine(sRoot, "notes.txt"), "2")
            IO.File.WriteAllText(IO.Path.Combine(sRoot, "scans", "front.tif"), "3")
            Dim asFiles = New ZENREROUtilities().GetFileList(sRoot, "*.tif")
            Assert.Equal(New String() {sRoot & "\card.tif", sRoot & "\scans\front.tif"}, asFiles)
        Finally
            IO.Directory.Delete(sRoot, True)
        End Try
    End Sub

    ' The database layer copies an image kept on a share (170's DBReadBinaryUNC) with the file copy:
    ' the target is probed, made writable and written through kernel32's CopyFileEx.
    <Fact>
    Public Sub FileCopyWritesTheTarget()
        Dim sSource = IO.Path.GetTempFileName(), sTarget = IO.Path.GetTempFileName()
        Try
            IO.File.WriteAllText(sSource, "scanned card")
            Dim eResult = New GalraNo.Shared.CopyFile.ZENREROCopyFile().CopyFile(sSource, sTarget)
            Assert.Equal(GalraNo.Shared.CopyFile.CopyFileEnum.ngCopyFileSuccess, eResult)
            Assert.Equal("scanned card", IO.File.ReadAllText(sTarget))
        Finally
            IO.File.Delete(sSource)
            IO.File.Delete(sTarget)
        End Try
    End Sub

End Class
