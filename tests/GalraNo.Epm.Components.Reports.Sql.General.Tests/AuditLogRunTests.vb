Imports GalraNo.Epm.Shared

' The data maintenance audit log (082) as its listing (129) offers it: the designer (010) opens the filter screen (229)
' with this month's create and process dates and the session's practice, and on OK runs the statements on the EPM
' database and shows the practice's fixes of the month under the report's columns and header.
Public Class AuditLogRunTests
    Implements IDisposable

    Private Const Practice As String = "9471"

    Public Sub New()
        Clean()
        Session(Practice, "94701")
        Exec("INSERT INTO dm_auto_fix_mstr (error_nbr, description) VALUES (947101, 'Charge has no rendering provider'), (947102, 'Encounter has no location')")
        Const Fix As String = "INSERT INTO dm_auto_fix_log (practice_id, error_nbr, enc_nbr, source_table, column_name1, pre1, post1, process_date, create_timestamp, via_report_ind) "
        Exec(Fix & "SELECT @p0, 947101, 12, 'charges', 'rendering_id', '', 'R1', to_char(now(), 'YYYYMMDD'), date_trunc('day', now()), 'Y'", Practice)
        Exec(Fix & "SELECT @p0, 947102, 11, 'patient_encounter', 'location_id', '', 'L1', to_char(now(), 'YYYYMMDD'), date_trunc('day', now()), 'N'", Practice)
        Exec(Fix & "SELECT @p0, 947102, 10, 'patient_encounter', 'location_id', '', 'L0', to_char(now() - interval '2 months', 'YYYYMMDD'), date_trunc('day', now()) - interval '2 months', 'N'", Practice)
        Exec(Fix & "SELECT '9472', 947102, 13, 'patient_encounter', 'location_id', '', 'L2', to_char(now(), 'YYYYMMDD'), date_trunc('day', now()), 'N'")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM dm_auto_fix_log WHERE error_nbr IN (947101, 947102)")
        Exec("DELETE FROM dm_auto_fix_mstr WHERE error_nbr IN (947101, 947102)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94701")
    End Sub

    ' Data maintenance audit log: the session's practice's fixes made this month (the filter screen's default create and
    ' process dates), by description, each with its table, column and values before and after.
    <Fact>
    Public Sub AuditLogListsThePracticesFixesOfTheMonth()
        Dim report = RunReport(AddressOf modReportListings.MMRptDataMaintenanceAudit, Sub(filter) Return)
        Assert.Empty(report.Messages)
        Assert.True(report.FilterShown)
        Assert.Contains("Data Maintenance Audit Log", report.Header)
        Assert.Equal({"Charge has no rendering provider|12|charges|rendering_id||R1", "Encounter has no location|11|patient_encounter|location_id||L1"},
                     report.Rows.Select(Function(r) String.Join("|", r.Skip(1).Take(6))).ToArray())
        Assert.Equal({"Report Practice", "Report Practice"}, report.Column("Prac Name"))
    End Sub

End Class
