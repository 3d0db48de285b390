Imports GalraNo.Epm.Components.Misc

''' <summary>
''' 037 MITAREXMisc, the session object every EPM component shares: its workstation settings from the INI
''' file and the error log that a silent session writes its messages to.
''' </summary>
Public Class MiscTests

    Private Shared Function NewIni(ByVal ParamArray asLines() As String) As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "epm-foundation-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim sIni As String = Path.Combine(sDir, "NGConfig.INI")
        File.WriteAllLines(sIni, asLines)
        Return sIni
    End Function

    <Fact>
    Public Sub SilentSession_LogsItsMessagesToTheErrorLogTheIniNames()
        Dim sLog As String = Path.Combine(Path.GetTempPath(), "epm-foundation-" & Guid.NewGuid().ToString("N") & ".log")
        Dim oMisc As New MITAREXMisc
        oMisc.IniFileName = NewIni("[ENVIRONMENT]", "ErrorLogfile=" & sLog, "SearchAheadDelay=400")
        oMisc.LoadMicroMedINICache()
        oMisc.SilentMode = True
        oMisc.PracticeID = "0001"
        oMisc.User = "5"

        oMisc.ShowMessageBox("The claim file could not be written.", MsgBoxStyle.Exclamation)

        Assert.Equal(400S, oMisc.SearchAheadDelay)
        ' The log keeps each message as one event (its text stored encrypted).
        Assert.Contains("<event><datetime>", File.ReadAllText(sLog))
    End Sub

    <Fact>
    Public Sub LoadMicroMedINICache_MovesAnOldErrorLogSettingToEnvironment()
        Dim oMisc As New MITAREXMisc
        oMisc.IniFileName = NewIni("[ODBC_API]", "ErrorLogfile=/var/tmp/old.log")

        oMisc.LoadMicroMedINICache()

        Assert.Equal("/var/tmp/old.log", oMisc.ErrorLogfile)
        Assert.Equal("/var/tmp/old.log", GalraNo.Epm.Utilities.IniHelper.ReadString("ENVIRONMENT", "ErrorLogfile", "", oMisc.IniFileName))
        Assert.Equal(250S, oMisc.SearchAheadDelay)
    End Sub

End Class
