Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components.App

' The person lookup (094) in its contact mode: opening it for a patient lists the patient's relations, the
' site ID box that the relations check empties raising no change of its text (as on Windows), so no search runs into
' a stack overflow; on a patient and two related persons of the test's own.
Public Class PersonLookupContactModeTests
    Implements IDisposable

    Private Const PatientId As String = "00000000-0000-0000-0000-000000953101"
    Private Shared ReadOnly RelatedIds As String() = {"00000000-0000-0000-0000-000000953102", "00000000-0000-0000-0000-000000953103"}
    Private ReadOnly m_Session As New EpmSession("9531")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind) VALUES (@p0, @p1, @p2, '000000953101', 'Zzconpat', 'Ada', 'F', '20100102', 'N')", PatientId, m_Session.EnterpriseId, m_Session.PracticeId)
        m_Session.Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2::uuid, '953101')", m_Session.EnterpriseId, m_Session.PracticeId, PatientId)
        For i As Integer = 0 To 1
            m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind) VALUES (@p0, @p1, @p2, @p3, 'Zzconrel', @p4, 'F', '19750304', 'N')", RelatedIds(i), m_Session.EnterpriseId, m_Session.PracticeId, "00000095310" & (i + 2), If(i = 0, "Bea", "Cal"))
            m_Session.Exec("INSERT INTO person_relationship (person_id, related_person_id, relation_code) VALUES (@p0, @p1, @p2)", RelatedIds(i), PatientId, If(i = 0, "MO", "FA"))
        Next
        m_Session.Exec("INSERT INTO epm_user_pref (user_id, people_lookup_limit) VALUES (@p0, 50)", m_Session.UserId)
        For seqno As Integer = 1 To 4
            m_Session.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", m_Session.UserId, seqno, New String("_"c, 250))
        Next
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM gperms WHERE group_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM person_relationship WHERE related_person_id = @p0", PatientId)
        m_Session.Exec("DELETE FROM patient WHERE person_id = @p0::uuid", PatientId)
        m_Session.Exec("DELETE FROM person WHERE person_id IN (@p0, @p1, @p2)", PatientId, RelatedIds(0), RelatedIds(1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ' The contact lookup opened for the patient lists both related persons and shows no message.
    <Fact>
    Public Sub ContactLookupListsThePatientsRelations()
        m_Session.ODBC.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits)
        Dim oLookup = New ZENREROPersonLookup(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook, Nothing, Nothing, Nothing) With {.Mode = SearchMode.ngSearchContact, .PatientPersonID = PatientId}
        Dim sCount As String = Nothing
        Dim listed As New List(Of String)
        Dim messages = EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                sCount = UiDriver.Find(Of Label)(form, "lblNumRecs").Text
                Dim lstListing = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstListing")
                For i As Integer = 0 To lstListing.ListCount - 1
                    listed.Add(lstListing.CellText(i, 1))
                Next
                form.Close()
            End Sub)
        Assert.Empty(messages)
        Assert.Equal("2", sCount)
        Assert.Equal(RelatedIds, listed.OrderBy(Function(s) s).ToArray())
    End Sub

    ' Unchecking the relations and typing the relations' last name: Find lists both persons, the site ID box that the
    ' name empties again raising no search of its own.
    <Fact>
    Public Sub ContactSearchByNameListsBothPersons()
        m_Session.ODBC.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits)
        Dim oLookup = New ZENREROPersonLookup(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook, Nothing, Nothing, Nothing) With {.Mode = SearchMode.ngSearchContact, .PatientPersonID = PatientId}
        Dim sCount As String = Nothing
        Dim listed As New List(Of String)
        Dim messages = EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                UiDriver.Find(Of CheckBox)(form, "chkRelations").CheckState = CheckState.Unchecked
                UiDriver.Find(Of TextBox)(form, "txtLast").Text = "Zzconrel"
                UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                sCount = UiDriver.Find(Of Label)(form, "lblNumRecs").Text
                Dim lstListing = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstListing")
                For i As Integer = 0 To lstListing.ListCount - 1
                    listed.Add(lstListing.CellText(i, 1))
                Next
                form.Close()
            End Sub)
        Assert.DoesNotContain(messages, Function(m) m.Contains("stack overflow"))
        Assert.Equal("2", sCount)
        Assert.Equal(RelatedIds, listed.OrderBy(Function(s) s).ToArray())
    End Sub

End Class
