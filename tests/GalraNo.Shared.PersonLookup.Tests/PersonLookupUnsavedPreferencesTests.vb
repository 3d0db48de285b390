Imports GalraNo.[Shared].PersonLookup

' The person lookup (094) as the encounter payer (139) hands it the session's objects, for a user who has
' saved no preferences (no epm_user_pref row), on a patient of the test's own and a user holding every right.
Public Class PersonLookupUnsavedPreferencesTests
    Implements IDisposable

    Private Const PersonId As String = "00000000-0000-0000-0000-000000953801"
    Private ReadOnly m_Session As New EpmSession("9538")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind, ssn) VALUES (@p0, @p1, @p2, '000000953801', 'Zzunsaved', 'Ada', 'F', '19800102', 'N', '123456789')", PersonId, m_Session.EnterpriseId, m_Session.PracticeId)
        m_Session.Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2::uuid, '953801')", m_Session.EnterpriseId, m_Session.PracticeId, PersonId)
        For seqno As Integer = 1 To 4
            m_Session.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", m_Session.UserId, seqno, New String("_"c, 250))
        Next
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM gperms WHERE group_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM practice_misc WHERE practice_id = @p0", m_Session.PracticeId)
        m_Session.Exec("DELETE FROM patient WHERE person_id = @p0::uuid", PersonId)
        m_Session.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    Private Function Find(ByRef asItems As List(Of String)) As List(Of String)
        ' A practice preference read first leaves the session's practice where the lookup reads it, as the host's reads do.
        m_Session.ODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.mmAssignOfBenefits)
        Dim oLookup = New ZENREROPersonLookup(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook, Nothing, Nothing, Nothing) With {.Mode = SearchMode.ngSearchPatients}
        Dim items As New List(Of String)
        Dim shown = EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                UiDriver.Find(Of TextBox)(form, "txtLast").Text = "Zzunsaved"
                UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                Dim lstListing = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstListing")
                For i As Integer = 0 To lstListing.ListCount - 1
                    items.Add(lstListing.List(i))
                Next
                form.Close()
            End Sub)
        asItems = items
        Return shown
    End Function

    ' The user's row limit (people_lookup_limit) that the user has not saved is no limit, so the search lists
    ' the patient.
    <Fact>
    Public Sub AUserWhoSavedNoPreferencesFindsThePatient()
        Dim asItems As List(Of String) = Nothing
        Dim shown = Find(asItems)
        Assert.Contains(PersonId, Assert.Single(asItems))
        Assert.DoesNotContain(shown, Function(m) m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error"))
    End Sub

    ' The search reads the practice's last-four SSN display by the key "1,2,0,54" (12054), the practice misc
    ' cache's column 54 (disp_l4ssn_on_pl_ind), with no preference box.
    <Fact>
    Public Sub TheSearchReadsThePracticesLastFourSsnDisplayWithoutABox()
        m_Session.Exec("INSERT INTO practice_misc (practice_id, disp_l4ssn_on_pl_ind) VALUES (@p0, 'Y')", m_Session.PracticeId)
        Dim asItems As List(Of String) = Nothing
        Dim shown = Find(asItems)
        Assert.Empty(shown)
        Assert.Contains(PersonId, Assert.Single(asItems))
        Assert.Equal(True, m_Session.ODBC.GetPracticePref("1,2,0,54", False))
    End Sub

End Class
