Imports System.Reflection

' The practice preferences' prescription module page (31), loaded by step 34 and saved by
' step 33 to the practice_misc flags that the medication manager reads. The screen is opened and driven with
' PracticePrefsTests' own helpers (Open, ShowPage, Member), on the test's own practice.
Public Class PracticePrefsPrescriptionPageTests

    Private Const UserId As Integer = 95941
    Private Const PracticeId As String = "9594"
    Private Const EnterpriseId As String = "95941"

    Private Shared ReadOnly PrefTables As String() = {"practice_defaults", "practice_forms", "practice_ud", "practice_tasks", "practice_alerts", "practice_budget"}

    Private Shared Function Helper(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(PracticePrefsTests).GetMethod(name, BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, args)
    End Function

    ' The job: a flag of the page checked and saved by OK is in the practice's row and shown on reopen.
    <Fact>
    Public Sub PrescriptionModuleFlagIsSavedAndShownAgain()
        Using s As New EpmSession(UserId, PracticeId, EnterpriseId)
            s.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 5, @p1)", UserId, New String("_"c, 250))
            ' The practice's preference rows beside practice_misc (which EpmSession makes), as a practice has them.
            For Each t In PrefTables
                s.Exec("DELETE FROM " & t & " WHERE practice_id = @p0", PracticeId)
                s.Exec("INSERT INTO " & t & " (practice_id) VALUES (@p0)", PracticeId)
            Next
            s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            s.Exec("INSERT INTO practice_as (row_id, practice_id) VALUES ('f5940000-0000-0000-0000-000000000001', @p0)", PracticeId)
            s.Open()
            Try
                Dim args = New Object() {s, New Action(Of Form)(Sub(form)
                                                                     Helper("ShowPage", form, 31)
                                                                     CType(Helper("Member", form, "cboUseSigOverride"), CheckBox).CheckState = CheckState.Checked
                                                                     CType(Helper("Member", form, "cmdOK"), Button).PerformClick()
                                                                 End Sub), Nothing}
                Dim messages = CType(Helper("Open", args), List(Of String))
                Assert.Null(args(2))
                Assert.Equal("", String.Join(" / ", messages))
                Assert.Equal("Y", s.Value("SELECT sig_override_ind FROM practice_misc WHERE practice_id = @p0", PracticeId))

                Dim shown As CheckState = CheckState.Indeterminate
                args = New Object() {s, New Action(Of Form)(Sub(form)
                                                                 Helper("ShowPage", form, 31)
                                                                 shown = CType(Helper("Member", form, "cboUseSigOverride"), CheckBox).CheckState
                                                                 CType(Helper("Member", form, "cmdCancel"), Button).PerformClick()
                                                             End Sub), Nothing}
                Helper("Open", args)
                Assert.Null(args(2))
                Assert.Equal(CheckState.Checked, shown)
            Finally
                For Each t In PrefTables
                    s.Exec("DELETE FROM " & t & " WHERE practice_id = @p0", PracticeId)
                Next
                s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            End Try
        End Using
    End Sub

End Class
