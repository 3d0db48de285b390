Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components.App

' The person lookup (094) as the encounter payer (139) hands it the session's objects (misc, database, playbook, event
' settings) behind the licence check, on a person and patient of the test's own and a user holding every right.
Public Class PersonLookupTests
    Implements IDisposable

    Private Const PersonId As String = "00000000-0000-0000-0000-000000946101"
    Private ReadOnly m_Session As New EpmSession("9461")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind) VALUES (@p0, @p1, @p2, '000000946101', 'Zzlookup', 'Ada', 'F', '19800102', 'N')", PersonId, m_Session.EnterpriseId, m_Session.PracticeId)
        m_Session.Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2::uuid, '946101')", m_Session.EnterpriseId, m_Session.PracticeId, PersonId)
        ' The user's preferences row, which the lookup's row limit reads (people_lookup_limit).
        m_Session.Exec("INSERT INTO epm_user_pref (user_id, people_lookup_limit) VALUES (@p0, 50)", m_Session.UserId)
        For seqno As Integer = 1 To 4
            m_Session.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", m_Session.UserId, seqno, New String("_"c, 250))
        Next
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM gperms WHERE group_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM patient WHERE person_id = @p0::uuid", PersonId)
        m_Session.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ''' <summary>
    ''' The lookup on the session's objects. The host has read its practice preferences by then, which keys the database
    ''' object's preference caches to the session's practice (the lookup first checks that practice's row).
    ''' </summary>
    Private Function Lookup(ByVal eMode As SearchMode) As ZENREROPersonLookup
        m_Session.ODBC.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits)
        Return New ZENREROPersonLookup(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook, Nothing, Nothing, Nothing) With {.Mode = eMode}
    End Function

    ' A patient search: Find with no criteria gives the lookup's own message; the last name typed lists the patient.
    <Fact>
    Public Sub PatientSearchRefusesNoCriteriaAndListsThePersonTyped()
        Dim oLookup = Lookup(SearchMode.ngSearchPatients)
        Dim iStep As Integer = 0
        Dim sCount As String = Nothing
        Dim asItems As New List(Of String)
        Dim shown = EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                iStep += 1
                If iStep = 1 Then
                    UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                    Return
                End If
                UiDriver.Find(Of TextBox)(form, "txtLast").Text = "Zzlookup"
                UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                sCount = UiDriver.Find(Of Label)(form, "lblNumRecs").Text
                Dim lstListing = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstListing")
                For i As Integer = 0 To lstListing.ListCount - 1
                    asItems.Add(lstListing.List(i))
                Next
                form.Close()
            End Sub)

        Assert.Contains("A minimum of one search criteria value must be specified before conducting a search.", shown)
        Assert.Equal("1", sCount)
        Assert.Contains(PersonId, Assert.Single(asItems))
        Assert.Contains("Zzlookup", asItems(0))
    End Sub

    ' A medical record number typed locks the address and zip code; cleared, the search fields open again, and tabbing
    ' reaches the address and zip code as before.
    <Fact>
    Public Sub AClearedMedicalRecordNumberLetsTabbingReachTheAddressAndZipCodeAgain()
        Dim oLookup = Lookup(SearchMode.ngSearchPatients)
        Dim abLocked(1) As Boolean
        Dim abReset(1) As Boolean
        EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                Dim txtMedRec = UiDriver.Find(Of TextBox)(form, "txtMedRec")
                Dim txtAddress1 = UiDriver.Find(Of TextBox)(form, "txtAddress1")
                Dim txtZipCode = UiDriver.Find(Of TextBox)(form, "txtZipCode")
                txtMedRec.Text = "9"
                abLocked = {txtAddress1.TabStop, txtZipCode.TabStop}
                txtMedRec.Text = ""
                abReset = {txtAddress1.TabStop, txtZipCode.TabStop}
                form.Close()
            End Sub)

        Assert.Equal({False, False}, abLocked)
        Assert.Equal({True, True}, abReset)
    End Sub

    ' The lookup on a second monitor, right of the first beyond 2184 px (32767 twips): picking a view (Referred By) sets
    ' up the view's provider search as on the first monitor, with no error.
    <Fact>
    Public Sub PickingAViewOnASecondMonitorSetsUpTheProviderSearch()
        Dim oLookup = Lookup(SearchMode.ngSearchPatients)
        Dim oError As Exception = Nothing
        Dim shown = EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                form.Left = 3000
                Dim cboViewBy = UiDriver.Find(Of GalraNo.Epm.Components.UI.MITAREXComboEx)(form, "cboViewBy")
                For j As Integer = 0 To cboViewBy.ListCount - 1
                    If CStr(cboViewBy.List(j).Text) = "Referred By" Then cboViewBy.ListIndex = j
                Next
                Try
                    cboViewBy.DoClick()
                Catch ex As Exception
                    oError = ex
                End Try
                form.Close()
            End Sub)

        Assert.Null(oError)
        Assert.Empty(shown)
    End Sub

End Class
