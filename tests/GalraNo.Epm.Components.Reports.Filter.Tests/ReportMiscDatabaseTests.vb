Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.MainApplication.Common

' The report run-time object (134) on the EPM database, as the report filter fills its work tables.
' Message boxes are closed.
Public Class ReportMiscDatabaseTests

    Private Const Practice As String = "9384"
    Private Const Enterprise As String = "93804"

    ' The patient status work table for the practices listed in a practice table holds those
    ' practices' statuses.
    <Fact>
    Public Sub PatientStatusesComeFromThePracticesListed()
        Dim sStatus As String = Guid.NewGuid().ToString()
        ReportRun.Session(Practice, Enterprise)
        Try
            ReportRun.Exec("CREATE TABLE rpt_wt_status_9384 (patient_status_id uuid)")
            ReportRun.Exec("CREATE TABLE rpt_wt_practice_9384 (practice_id varchar(4))")
            ReportRun.Exec("INSERT INTO rpt_wt_practice_9384 (practice_id) VALUES (@p0)", Practice)
            ReportRun.Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description) VALUES (@p0, @p1, 'Active')", Practice, sStatus)
            Dim oMisc As New MITAREXReportMisc(modCommon.gcMisc, modCommon.gcODBC, modCommon.gcODBCRS, modCommon.gcPlayBook,
                                               modCommon.gcEventSettings, modCommon.gcSecurity)
            UiDriver.Run(Function()
                             oMisc.InsertRptTempTable(48, "rpt_wt_status_9384", 0, "rpt_wt_practice_9384")
                             Return True
                         End Function, Sub(form) form.Close())
            Dim rows = ReportRun.Rows("SELECT patient_status_id FROM rpt_wt_status_9384")
            Assert.Equal(sStatus, Assert.Single(rows)(0), ignoreCase:=True)
        Finally
            ReportRun.Exec("DELETE FROM patient_status_mstr WHERE practice_id = @p0", Practice)
            ReportRun.Exec("DROP TABLE IF EXISTS rpt_wt_status_9384")
            ReportRun.Exec("DROP TABLE IF EXISTS rpt_wt_practice_9384")
            ReportRun.EndSession(Practice, Enterprise)
        End Try
    End Sub

End Class
