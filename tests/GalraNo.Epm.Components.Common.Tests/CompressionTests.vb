Imports GalraNo.Shared.Compression

Public Class CompressionTests
    Implements IDisposable

    Private ReadOnly msDir As String = Path.Combine(Path.GetTempPath(), "zip" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(msDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(msDir, True)
    End Sub

    Private Function MakeZip(ByVal sPassword As String) As String
        Dim sFile As String = Path.Combine(msDir, "claim.txt")
        File.WriteAllText(sFile, "ISA*00*payload")
        File.SetLastWriteTime(sFile, New DateTime(2020, 1, 2, 13, 4, 6))
        Dim sZip As String = Path.Combine(msDir, "claim.zip")
        Assert.Equal(CShort(ZipFilesStatus.ngZipFilesOK), New ZENREROCompression().ZipFile(sZip, sFile, sPassword))
        Return sZip
    End Function

    <Fact>
    Public Sub ZipThenUnzipToFolderAndStreamGivesTheFileBack()
        Dim oZip As New ZENREROCompression
        Dim sZip As String = MakeZip("")
        Dim sOut As String = Path.Combine(msDir, "out")

        Assert.Equal(CShort(UnZipFilesStatus.ngUnZipFilesOK), oZip.UnZipFile(sZip, sOut))
        Dim asFiles() As String = Directory.GetFiles(sOut, "claim.txt", SearchOption.AllDirectories)
        Assert.Single(asFiles)
        Assert.Equal("ISA*00*payload", File.ReadAllText(asFiles(0)))

        Dim oStream As New MemoryStream
        Assert.Equal(CShort(UnZipFilesStatus.ngUnZipFilesOK), oZip.UnZipFile(sZip, oStream, "*.txt"))
        Assert.Equal("ISA*00*payload", System.Text.Encoding.ASCII.GetString(oStream.ToArray()))

        Dim sDate As String = String.Empty
        Assert.True(oZip.GetZipFileInfo(sZip, "*.txt", sDate))
        Assert.Equal("2020-01-02 13:04:06", sDate)
    End Sub

    ' With no password the archive is left plain, so any unzip tool opens it.
    <Fact>
    Public Sub ZipWithoutPasswordIsNotEncrypted()
        Using zip = Ionic.Zip.ZipFile.Read(MakeZip(""))
            Assert.False(zip.Entries.Single().UsesEncryption)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordProtectedZipOpensOnlyWithItsPassword()
        Dim oZip As New ZENREROCompression
        Dim sZip As String = MakeZip("s3cret")

        Assert.Equal(CShort(UnZipFilesStatus.ngUnZipFilesGeneralError), oZip.UnZipFile(sZip, New MemoryStream, "*.txt", "wrong"))
        Dim oStream As New MemoryStream
        Assert.Equal(CShort(UnZipFilesStatus.ngUnZipFilesOK), oZip.UnZipFile(sZip, oStream, "*.txt", "s3cret"))
        Assert.Equal("ISA*00*payload", System.Text.Encoding.ASCII.GetString(oStream.ToArray()))
    End Sub

    <Fact>
    Public Sub EntryPointingOutsideTheTargetFolderIsRefused()
        Dim sZip As String = Path.Combine(msDir, "slip.zip")
        Using zip As New Ionic.Zip.ZipFile
            zip.AddEntry("../evil.txt", "x")
            zip.Save(sZip)
        End Using
        Dim sOut As String = Path.Combine(msDir, "out")

        Assert.Equal(CShort(UnZipFilesStatus.ngUnZipFilesGeneralError), New ZENREROCompression().UnZipFile(sZip, sOut))
        Assert.False(File.Exists(Path.Combine(msDir, "evil.txt")))
    End Sub

    <Fact>
    Public Sub MissingArchiveIsReportedAsErrorNotThrown()
        Dim oZip As New ZENREROCompression
        Dim sMissing As String = Path.Combine(msDir, "none.zip")
        Dim sDate As String = "unchanged"
        Assert.Equal(CShort(UnZipFilesStatus.ngUnZipFilesGeneralError), oZip.UnZipFile(sMissing, msDir))
        Assert.Equal(CShort(ZipFilesStatus.ngZipFilesGeneralError), oZip.ZipFile(Path.Combine(msDir, "a.zip"), Path.Combine(msDir, "nofile.txt")))
        Assert.False(oZip.GetZipFileInfo(sMissing, "*.*", sDate))
    End Sub

    <Fact>
    Public Sub ZipFileCountListsMatchingEntriesNumberedFromTheCallersCount()
        Dim sZip As String = Path.Combine(msDir, "two.zip")
        Using zip As New Ionic.Zip.ZipFile
            zip.AddEntry("a.txt", "1")
            zip.AddEntry("b.txt", "2")
            zip.AddEntry("c.dat", "3")
            zip.Save(sZip)
        End Using
        Dim iCount As Short = 0
        Dim colDir As New Collection

        Assert.True(New ZENREROCompression().GetZipFileCount(sZip, "*.txt", iCount, colDir))
        Assert.Equal(2S, iCount)
        Assert.Equal("a.txt;1", colDir("1"))
        Assert.Equal("b.txt;2", colDir("2"))
        Assert.Equal("c.dat", New ZENREROCompression().GetFileNameFromIndex(sZip, 2S))
    End Sub
End Class
