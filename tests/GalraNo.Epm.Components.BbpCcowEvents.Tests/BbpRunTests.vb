Imports GalraNo.Epm.Components.Bbp.BbpSupport

' 013's support of a background batch run (the BBP) with the session objects of the EPM start: the run's package job,
' its settings and practices are read from the database, a report's export settings come from them (its file e-mailed
' after the run), and the run's exit is written to the package history.
Public Class BbpRunTests
    Implements IDisposable

    Private ReadOnly m_Session As New EpmSession(93509, "9359", "93509")
    Private ReadOnly m_Run As String = Guid.NewGuid().ToString().ToUpper()
    Private ReadOnly m_Job As String = Guid.NewGuid().ToString().ToUpper()
    Private Const JobType As Integer = 93509

    Public Sub New()
        Clean()
        With m_Session
            .Exec("INSERT INTO bbp_run_session (run_session_id, package_id, package_job_id, job_number, user_id, user_practice_id, process_id) VALUES (@p0, 'PKG-T35', @p1, 2, 93509, '9359', 77)", m_Run, m_Job)
            .Exec("INSERT INTO bbp_package_job (package_job_id, job_type_code, practice_id) VALUES (@p0, @p1, '9359')", m_Job, JobType)
            .Exec("INSERT INTO bbp_job_type (job_type_code, perm_pos_operation, practice_option_code) VALUES (@p0, 12, 'M')", JobType)
            .Exec("INSERT INTO bbp_setting_type (setting_type_code, setting_name, setting_data_source_code) VALUES (93510, 'Export file', 0), (93511, 'Export format', 0), (93512, 'E-mail to', 0)")
            .Exec("INSERT INTO bbp_package_job_setting (package_job_setting_id, package_job_id, setting_type_code, setting_value) VALUES ('S1-T35', @p0, 93510, '/tmp/aging'), ('S2-T35', @p0, 93511, 'Excel'), ('S3-T35', @p0, 93512, 'billing@example.test')", m_Job)
            .Exec("INSERT INTO bbp_package_job_practice (package_job_id, practice_id) VALUES (@p0, '9359'), (@p0, '9360')", m_Job)
            .Exec("INSERT INTO bbp_package_history (package_history_id, run_session_id, package_id, job_number) VALUES ('H-T35', @p0, 'PKG-T35', 2)", m_Run)
        End With
    End Sub

    Private Sub Clean()
        With m_Session
            .Exec("DELETE FROM bbp_run_session WHERE package_id = 'PKG-T35'")
            .Exec("DELETE FROM bbp_run_session_email WHERE run_session_id = @p0", m_Run)
            .Exec("DELETE FROM bbp_package_history WHERE package_id = 'PKG-T35'")
            .Exec("DELETE FROM bbp_package_history_detail WHERE package_history_id = 'H-T35'")
            .Exec("DELETE FROM bbp_package_job WHERE job_type_code = @p0", JobType)
            .Exec("DELETE FROM bbp_package_job_setting WHERE package_job_setting_id LIKE '%-T35'")
            .Exec("DELETE FROM bbp_package_job_practice WHERE package_job_id = @p0", m_Job)
            .Exec("DELETE FROM bbp_job_type WHERE job_type_code = @p0", JobType)
            .Exec("DELETE FROM bbp_setting_type WHERE setting_type_code BETWEEN 93510 AND 93512")
        End With
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    Private Function Start() As NGCBBPSupport
        Dim bbp As New NGCBBPSupport(m_Session.Misc, m_Session.Odbc)
        bbp.RunSessionInfo.RunSessionID = m_Run
        Assert.Empty(EpmSession.Shown(Sub() bbp.FillRunSessionInfoObject()))
        Return bbp
    End Function

    <Fact>
    Public Sub RunReadsItsJobAndAReportsExportSettingsAndQueuesTheFileToEmail()
        Dim bbp = Start()
        With bbp.RunSessionInfo
            Assert.Equal(m_Job, .PackageJobID)
            Assert.Equal(2, .JobNumber)
            Assert.True(.IsMultiPractice)
            Assert.Equal(3, .JobSettings.Count)
            Assert.Equal({"9359", "9360"}, .JobPractices.Cast(Of String)().OrderBy(Function(p) p).ToArray())
        End With

        Dim settings As NGCBBPReportSettings = Nothing
        Assert.Empty(EpmSession.Shown(Sub() settings = bbp.GetReportSettings("Aging", SettingType.ngPrinterName, CType(93510, SettingType), CType(93511, SettingType), CType(0, SettingType), CType(93512, SettingType), CType(0, SettingType), CType(0, SettingType))))
        Assert.False(settings.IsOutputToPrinter)
        Assert.True(settings.IsOutputToExportFile)
        Assert.Equal("/tmp/aging.xls", settings.ExportFileName)
        Assert.Equal("billing@example.test", m_Session.Value("SELECT email_address_list FROM bbp_run_session_email WHERE run_session_id = @p0 AND file_to_email = '/tmp/aging.xls'", m_Run).GetString())
    End Sub

    <Fact>
    Public Sub RunsExitIsWrittenToItsPackageHistory()
        Dim bbp = Start()
        Assert.Empty(EpmSession.Shown(Sub()
                                          bbp.UpdatePackageHistoryDetails("12 statements printed")
                                          bbp.UpdatePackageHistoryExitInfo(3, "Finished with warnings")
                                      End Sub))
        Assert.Equal("3 Finished with warnings", m_Session.Value("SELECT exit_code || ' ' || exit_description FROM bbp_package_history WHERE package_history_id = 'H-T35'").GetString())
        Assert.Equal("12 statements printed", m_Session.Value("SELECT details FROM bbp_package_history_detail WHERE package_history_id = 'H-T35'").GetString())
    End Sub

End Class
