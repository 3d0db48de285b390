Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.MainApplication.Common

' The eligibility response report (029) run for a job's practice: its step 4 marks the returned responses that the
' report has read as complete, on the EPM database (the SQL Server stand-in).
Public Class EligibilityResponseJobPracticeTests
    Implements IDisposable

    Private Const Practice As String = "9487"
    Private Const OtherPractice As String = "9488"
    Private ReadOnly Trans As String() = {"e1111111-0000-0000-0000-000000009487", "e2222222-0000-0000-0000-000000009487"}

    Public Sub New()
        Clean()
        Exec("INSERT INTO elig_ref_transactions (trans_id, practice_id) VALUES (@p0, @p1), (@p2, @p3)", Trans(0), Practice, Trans(1), OtherPractice)
        Exec("INSERT INTO elig_ref_submit_xref (practice_id, submit_id, submit_status) VALUES (@p0, @p1, 'R'), (@p2, @p3, 'R')", Practice, Trans(0), OtherPractice, Trans(1))
        Session(Practice, "94807")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM elig_ref_submit_xref WHERE submit_id IN (@p0, @p1)", Trans(0), Trans(1))
        Exec("DELETE FROM elig_ref_transactions WHERE trans_id IN (@p0, @p1)", Trans(0), Trans(1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94807")
    End Sub

    ' Run for the job's practice, the report marks that practice's returned response complete; the other practice's
    ' response stays returned, for its own run to report.
    <Fact>
    Public Sub OnlyTheJobsPracticesResponsesAreMarkedComplete()
        Dim oRpts As New MITAREXClaimRpts(modCommon.gcMisc, modCommon.gcODBC, modCommon.gcPlayBook, modCommon.gcEventSettings, modCommon.gcSecurity)
        oRpts.MMRptEligibilityResponse(Practice)
        Dim acTS() As MITAREXTransTSType = Nothing
        oRpts.TransSQL(acTS)
        Dim acStep(1) As MITAREXTransTSType
        acStep(1) = New MITAREXTransTSType With {.Sql = acTS(4).Sql}

        Assert.Equal(-1S, modCommon.gcODBC.DBExecManyTS(acStep))
        Assert.Equal({"C"}, Rows("SELECT submit_status FROM elig_ref_submit_xref WHERE submit_id = @p0", Trans(0)).Select(Function(r) r(0)))
        Assert.Equal({"R"}, Rows("SELECT submit_status FROM elig_ref_submit_xref WHERE submit_id = @p0", Trans(1)).Select(Function(r) r(0)))
    End Sub

End Class
