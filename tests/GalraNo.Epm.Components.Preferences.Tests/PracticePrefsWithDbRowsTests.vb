Imports System.Reflection

' The practice preferences (200) of practices that have no preference rows but what db/591 gives them
' (no part's files create a practice), opened and saved with PracticePrefsTests' helpers (Open, Member).
Public Class PracticePrefsWithDbRowsTests

    Private Shared Function Helper(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(PracticePrefsTests).GetMethod(name, BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, args)
    End Function

    ' The job: on each of two practices, a check box of the general page checked and saved by OK is in practice_misc.
    <Fact>
    Public Sub AGeneralPageChangeIsSavedForPracticesWithTheRowsOfDb()
        Dim rowsFile = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "db", "591_practice_pref_rows.sql")
        Dim tables = {"practice_misc", "practice_defaults", "practice_forms", "practice_ud", "practice_tasks", "practice_alerts", "practice_budget", "practice_as"}
        For Each practiceId In {"9597", "9598"}
            Using s As New EpmSession(CInt("9" & practiceId), practiceId, "9" & practiceId)
                s.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 5, @p1)", s.UserId, New String("_"c, 250))
                For Each t In tables
                    s.Exec("DELETE FROM " & t & " WHERE practice_id = @p0", practiceId)
                Next
                ' db/591 for this practice alone (a temporary practice table stands before the practices of others).
                s.Exec("CREATE TEMP TABLE practice AS SELECT * FROM public.practice WHERE practice_id = @p0", practiceId)
                s.Exec(IO.File.ReadAllText(rowsFile))
                s.Exec("DROP TABLE pg_temp.practice")
                s.Open()
                Try
                    Dim args = New Object() {s, New Action(Of Form)(Sub(form)
                                                                         CType(Helper("Member", form, "chkSSNDup"), CheckBox).CheckState = CheckState.Checked
                                                                         CType(Helper("Member", form, "cmdOK"), Button).PerformClick()
                                                                     End Sub), Nothing}
                    Dim messages = CType(Helper("Open", args), List(Of String))
                    Assert.Null(args(2))
                    Assert.Equal("", String.Join(" / ", messages))
                    Assert.Equal("Y", s.Value("SELECT ss_dup_chk_ind FROM practice_misc WHERE practice_id = @p0", practiceId))
                Finally
                    For Each t In tables
                        s.Exec("DELETE FROM " & t & " WHERE practice_id = @p0", practiceId)
                    Next
                End Try
            End Using
        Next
    End Sub

End Class
