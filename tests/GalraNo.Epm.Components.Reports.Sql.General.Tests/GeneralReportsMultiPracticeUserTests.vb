Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' General reports (082) from 129's listings through the filter screen (229) to the designer (010), for a user whose
' security groups are in four practices: the patient status listing lists the session practice's statuses; the
' downtime listing opens with its header; the provider filter table that the referral, authorization and downtime
' filters fill is made before the filter writes to it.
Public Class GeneralReportsMultiPracticeUserTests
    Implements IDisposable

    Private Const Practice As String = "9466"
    Private Const Enterprise As String = "94606"
    Private ReadOnly Others As String() = {"9463", "9464", "9465"}

    Public Sub New()
        Clean()
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind, note) VALUES (@p0, 'd1111111-0000-0000-0000-000000009466', 'Deceased', 'C', 'Y', 'N', 'No appointments')", Practice)
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind, note) VALUES (@p0, 'd2222222-0000-0000-0000-000000009466', 'Collections', 'B', 'N', 'N', 'Warn')", Practice)
        Session(Practice, Enterprise)
        ' The user's groups in three more practices; each group may run the reports (all permissions of the first row).
        For Each p In Others
            Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@p0, @p1, 'Other Practice', 'N')", Enterprise, p)
            Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, @p1, @p2, 'Reports')", CInt(p), Enterprise, p)
            Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", CInt(Practice), CInt(p))
        Next
        For Each g In {Practice}.Concat(Others)
            Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(g), New String("_"c, 250))
        Next
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM patient_status_mstr WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM gperms WHERE group_id IN (9466, 9463, 9464, 9465)")
        For Each p In Others
            Exec("DELETE FROM user_group_xref WHERE group_id = @p0", CInt(p))
            Exec("DELETE FROM security_groups WHERE group_id = @p0", CInt(p))
            Exec("DELETE FROM practice WHERE practice_id = @p0", p)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Patient status: the filter screen offers the user's practices (its practice list holds the session's practice)
    ' and the report lists that practice's statuses.
    <Fact>
    Public Sub PatientStatusForAUserOfFourPractices()
        Dim tabs As New List(Of String)
        Dim report = RunReport(AddressOf modReportListings.MMRptPatientStatus,
                               Sub(filter)
                                   Dim tab As Object = UiDriver.Find(Of Control)(filter, "tabFilter")
                                   For i As Integer = 0 To CInt(tab.TabPages.Count) - 1
                                       tabs.Add(CStr(tab.TabPages(i).Text))
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Practices", tabs)
        Assert.Equal({"Collections", "Deceased"}, report.Column("Description"))
    End Sub

    ' Patient status with all the user's practices taken on the Practices tab: the practice filter table
    ' holds four rows, which the designer joins into the statement that reads patient_status_mstr; the current
    ' practice's two statuses are listed.
    <Fact>
    Public Sub PatientStatusForAllTheUsersPractices()
        Dim report = RunReport(AddressOf modReportListings.MMRptPatientStatus,
                               Sub(filter)
                                   Dim f As Object = filter
                                   f.chkTempTable(0).CheckState = CheckState.Checked
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Collections", "Deceased"}, report.Column("Description"))
    End Sub

    ' Downtime listing: the designer opens with the listing's header (its practice title line is the practice's
    ' title preference, as the other listings give it).
    <Fact>
    Public Sub DowntimeListingOpensWithItsHeader()
        Dim report = RunReport(AddressOf modReportListings.MMRptDowntime, Sub(filter)
                                                                           End Sub)
        Assert.NotNull(report.Designer)
        Assert.DoesNotContain(report.Messages, Function(m) m.Contains("to type 'Boolean'"))
        Assert.Contains("Downtime Patient Listing By Provider", report.Header)
    End Sub

    ' Referral listing: its payer, provider and practice name columns are text columns of the filter screen's custom
    ' filter tab (no "invalid custom filter type" box).
    <Fact>
    Public Sub ReferralNameColumnsAreTextFilters()
        Dim fields As New List(Of String)
        Dim report = RunReport(AddressOf modReportListings.MMRptReferrals,
                               Sub(filter)
                                   Dim f As Object = filter
                                   Dim custom = CType(filter.GetType().GetField("masCustomFilter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), String(,))
                                   For i As Integer = 0 To CInt(f.lblCustomField.Count) - 1
                                       fields.Add(CStr(f.lblCustomField(i).Text) & ":" & custom(2, i))
                                   Next
                               End Sub)
        Assert.DoesNotContain(report.Messages, Function(m) m.Contains("invalid custom filter type"))
        Assert.Contains("Payer Name:CHAR", fields)
        Assert.Contains("Prov Name:CHAR", fields)
        Assert.Contains("Prac Name:CHAR", fields)
    End Sub

    ' The attending provider filter table (type 2) is made with its provider and other-tab columns, so the filter's
    ' delete and its (provider, 'N') rows find it.
    <Fact>
    Public Sub ProviderFilterTableIsMadeBeforeItIsFilled()
        Dim oMisc As New MITAREXReportMisc(modCommon.gcMisc, modCommon.gcODBC, modCommon.gcODBC, modCommon.gcPlayBook, modCommon.gcEventSettings, modCommon.gcSecurity)
        Dim sTable = oMisc.GetRptTempTableName("AP")
        oMisc.CreateRptTempTable(ReportTempTbls.mmAttendPhysTempTbl, sTable)
        Dim ts(2) As MITAREXTransTSType
        ts(1) = New MITAREXTransTSType With {.Sql = "Delete from " & sTable}
        ts(2) = New MITAREXTransTSType With {.Sql = "Insert into " & sTable & " values ('a1111111-0000-0000-0000-000000009466', 'N')"}
        Dim shown As New List(Of String)
        Dim iResult = UiDriver.Run(Function() modCommon.gcODBC.DBExecManyTS(ts, False, False),
                                   Sub(form)
                                       shown.Add(form.Text)
                                       form.Close()
                                   End Sub)
        Assert.Empty(shown)
        Assert.Equal(-1S, iResult)
        Assert.Equal(1, oMisc.ReportTempTableCount(sTable))
    End Sub

End Class
