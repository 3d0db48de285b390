Imports GalraNo.[Shared].PersonLookup
Imports GalraNo.Epm.Components.App

' The person lookup (094) and the person editor it opens, as the encounter payer (139) hands the lookup the session's
' objects, with the preferences they read by 267's PreferenceKeyID: the user's people lookup limit and the
' practice's city search, on a patient of the test's own and a user holding every right.
Public Class PersonLookupPreferenceKeyTests
    Implements IDisposable

    Private Const PersonId As String = "00000000-0000-0000-0000-000000946201"
    Private ReadOnly m_Session As New EpmSession("9462")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, sex, date_of_birth, expired_ind, city) VALUES (@p0, @p1, @p2, '000000946201', 'Zzprefs', 'Ada', 'F', '19800102', 'N', 'Lakeview')", PersonId, m_Session.EnterpriseId, m_Session.PracticeId)
        m_Session.Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2::uuid, '946201')", m_Session.EnterpriseId, m_Session.PracticeId, PersonId)
        m_Session.Exec("INSERT INTO epm_user_pref (user_id, people_lookup_limit) VALUES (@p0, 50)", m_Session.UserId)
        m_Session.Exec("INSERT INTO practice_defaults (practice_id, def_city_search_ind) VALUES (@p0, 'Y')", m_Session.PracticeId)
        For seqno As Integer = 1 To 4
            m_Session.Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, @p1, @p2)", m_Session.UserId, seqno, New String("_"c, 250))
        Next
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM gperms WHERE group_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM practice_defaults WHERE practice_id = @p0", m_Session.PracticeId)
        m_Session.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", m_Session.UserId)
        m_Session.Exec("DELETE FROM patient WHERE person_id = @p0::uuid", PersonId)
        m_Session.Exec("DELETE FROM person WHERE person_id = @p0", PersonId)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    ''' <summary>
    ''' The boxes of the database object's preference reads: a key that no cache block holds, and a cache that could not
    ''' be read. The lookup's search also reads the key "1,2,0,54" (12054), which no PreferenceKeyID member names; its box
    ''' is not one of these keys'.
    ''' </summary>
    Private Shared Function PreferenceBoxes(ByVal shown As List(Of String)) As List(Of String)
        Return shown.Where(Function(m) (m.Contains("Invalid practice preference") AndAlso Not m.Contains("[ePref = 12054]")) OrElse
                                       m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error")).ToList()
    End Function

    ' A patient search with the city the practice searches by (its city search preference shows the field) lists the
    ' patient within the user's lookup limit, with no preference box.
    <Fact>
    Public Sub PatientSearchedByCityIsListedWithinTheUsersLimit()
        m_Session.ODBC.GetPracticePref(PreferenceKeyID.mmAssignOfBenefits)
        Dim oLookup = New ZENREROPersonLookup(m_Session.Misc, m_Session.ODBC, m_Session.EventSettings, m_Session.PlayBook, Nothing, Nothing, Nothing) With {.Mode = SearchMode.ngSearchPatients}
        Dim cityShown As Boolean
        Dim sCount As String = Nothing
        Dim asItems As New List(Of String)
        Dim shown = EpmSession.Messages(Sub() oLookup.Go(),
            Sub(form)
                Dim city = UiDriver.Find(Of TextBox)(form, "txtCity")
                cityShown = city.Visible
                UiDriver.Find(Of TextBox)(form, "txtLast").Text = "Zzprefs"
                city.Text = "Lakeview"
                UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                sCount = UiDriver.Find(Of Label)(form, "lblNumRecs").Text
                Dim lstListing = UiDriver.Find(Of GalraNo.Epm.Components.ListBox.MITAREXListBox)(form, "lstListing")
                For i As Integer = 0 To lstListing.ListCount - 1
                    asItems.Add(lstListing.List(i))
                Next
                form.Close()
            End Sub)

        Assert.Empty(PreferenceBoxes(shown))
        Assert.True(cityShown)
        Assert.Equal("1", sCount)
        Assert.Contains(PersonId, Assert.Single(asItems))
    End Sub

    ' The person screens' modules that the first commit names and numbers nowhere (198's PermPosModule) lie inside the
    ' permission set's positions: a user whose group holds every right is granted each, where a position past the set
    ' stopped the screens with "Index was out of range".
    <Fact>
    Public Sub PersonScreensModulesAreRightsOfThePermissionSet()
        ' Signed on again now that the group's rights are written.
        Assert.True(m_Session.Security.LoginByPass(m_Session.UserId, m_Session.PracticeId))
        Dim modules = {GalraNo.Epm.Components.Security.PermPosModule.AccountManagement, GalraNo.Epm.Components.Security.PermPosModule.modPatRegApplicationMaint,
                       GalraNo.Epm.Components.Security.PermPosModule.mpmSearchResultsEmergrent, GalraNo.Epm.Components.Security.PermPosModule.ngePersByGPI,
                       GalraNo.Epm.Components.Security.PermPosModule.ngUDSDemoData, GalraNo.Epm.Components.Security.PermPosModule.PA_PN2_PERSON,
                       GalraNo.Epm.Components.Security.PermPosModule.PA_PN3_PERSON_PRIVACY, GalraNo.Epm.Components.Security.PermPosModule.ngModPatient,
                       GalraNo.Epm.Components.Security.PermPosModule.PatientsProviders, GalraNo.Epm.Components.Security.PermPosModule.PositionEmployer}
        Assert.All(modules, Sub(m)
                                Assert.True(m_Session.Security.CheckModuleViewAccess(m))
                                Assert.True(m_Session.Security.CheckModuleAddAccess(m))
                            End Sub)
    End Sub

End Class
