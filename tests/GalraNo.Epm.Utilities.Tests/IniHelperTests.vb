Imports GalraNo.Epm.Utilities

Public Class IniHelperTests
    Implements IDisposable

    Private ReadOnly msFile As String = Path.Combine(Path.GetTempPath(), "ini" & Guid.NewGuid().ToString("N"), "NGConfig.INI")

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(Path.GetDirectoryName(msFile)) Then Directory.Delete(Path.GetDirectoryName(msFile), True)
    End Sub

    <Fact>
    Public Sub WrittenValueIsReadBack()
        IniHelper.WriteString("CLAIMS", "Send_File", "claims.txt", msFile)
        Assert.Equal("claims.txt", IniHelper.ReadString("CLAIMS", "Send_File", String.Empty, msFile))
    End Sub

    <Fact>
    Public Sub MissingFileSectionOrKeyGivesTheDefault()
        Assert.Equal("100", IniHelper.ReadString("CLAIMS", "ClaimWriteSize", "100", msFile))
        IniHelper.WriteString("CLAIMS", "Send_File", "claims.txt", msFile)
        Assert.Equal("100", IniHelper.ReadString("CLAIMS", "ClaimWriteSize", "100", msFile))
        Assert.Equal("", IniHelper.ReadString("ENVIRONMENT", "Send_File", String.Empty, msFile))
    End Sub

    <Fact>
    Public Sub RewriteMatchesWithoutCaseAndKeepsTheOtherEntries()
        IniHelper.WriteString("ICS_SETTINGS", "LastScanTemplate", "A", msFile)
        IniHelper.WriteString("ICS_SETTINGS", "ScaleToGray", "True", msFile)
        IniHelper.WriteString("CLAIMS", "Send_File", "claims.txt", msFile)
        IniHelper.WriteString("ics_settings", "lastscantemplate", "B", msFile)

        Assert.Equal("B", IniHelper.ReadString("ICS_SETTINGS", "LastScanTemplate", "", msFile))
        Assert.Equal("True", IniHelper.ReadString("ICS_SETTINGS", "ScaleToGray", "", msFile))
        Assert.Equal("claims.txt", IniHelper.ReadString("CLAIMS", "Send_File", "", msFile))
        Assert.Equal(1, File.ReadAllLines(msFile).Count(Function(s) s.StartsWith("[ICS_SETTINGS]")))
    End Sub

    <Fact>
    Public Sub NothingValueRemovesTheKey()
        IniHelper.WriteString("CLAIMS", "Send_File", "claims.txt", msFile)
        IniHelper.WriteString("CLAIMS", "Send_File", Nothing, msFile)
        Assert.Equal("gone", IniHelper.ReadString("CLAIMS", "Send_File", "gone", msFile))
    End Sub

End Class
