Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components.App

' The person lookup (094) in its contact mode lists the patient's relations (frmPersonLookup's GetRelationships), whose
' address is the full address with country format (63: two lines, city, state, zip, country selected as six columns),
' on a patient and a related person of the test's own and a user holding every right.
Public Class RelationListingAddressTests
    Implements IDisposable

    Private Const PatientId As String = "00000000-0000-0000-0000-000000963101"
    Private Const RelatedId As String = "00000000-0000-0000-0000-000000963102"
    Private ReadOnly m_Session As New EpmSession("9631")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind) VALUES (@p0, @p1, @p2, '000000963101', 'Zzrelpat', 'Ada', 'F', '20100102', 'N')", PatientId, m_Session.EnterpriseId, m_Session.PracticeId)
        m_Session.Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2::uuid, '963101')", m_Session.EnterpriseId, m_Session.PracticeId, PatientId)
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind, address_line_1, address_line_2, city, state, zip, country, ssn) VALUES (@p0, @p1, @p2, '000000963102', 'Zzrelmom', 'Bea', 'F', '19750304', 'N', '12 Elm St', 'Apt 4', 'Lakeview', 'MN', '55401', 'USA', '123456789')", RelatedId, m_Session.EnterpriseId, m_Session.PracticeId)
        m_Session.Exec("INSERT INTO person_relationship (person_id, related_person_id, relation_code) VALUES (@p0, @p1, 'MO')", RelatedId, PatientId)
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
        m_Session.Exec("DELETE FROM person WHERE person_id IN (@p0, @p1)", PatientId, RelatedId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ' The contact lookup opened for the patient lists the related person: the address in one cell, then the sex, the
    ' birth date and the SSN in the columns that the listing's formats number.
    <Fact>
    Public Sub ContactLookupListsTheRelationsAddressInOneCell()
        m_Session.ODBC.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits)
        Dim oLookup = New ZENREROPersonLookup(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook, Nothing, Nothing, Nothing) With {.Mode = SearchMode.ngSearchContact, .PatientPersonID = PatientId}
        Dim sCount As String = Nothing
        Dim asCells(12) As String
        EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                sCount = UiDriver.Find(Of Label)(form, "lblNumRecs").Text
                Dim lstListing = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstListing")
                For iCol As Integer = 1 To 12
                    If lstListing.ListCount > 0 Then asCells(iCol) = lstListing.CellText(0, iCol)
                Next
                form.Close()
            End Sub)

        Assert.Equal("1", sCount)
        Assert.Equal(RelatedId, asCells(1))
        Assert.Equal("12 Elm St, Apt 4, Lakeview, MN 55401", asCells(8))
        Assert.StartsWith("F", asCells(9))
        Assert.Equal("03/04/1975", asCells(10))
        Assert.Equal("123456789", asCells(12).Replace("-", ""))
    End Sub

End Class
