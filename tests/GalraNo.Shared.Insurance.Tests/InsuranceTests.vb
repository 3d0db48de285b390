Imports GalraNo.[Shared].Insurance
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

' The insurance screens (060), started as their callers start them: ZENREROInsurance as the person
' lookup (094) and the encounter payer (139) do, with the session objects of the EPM start handed in, and the
' encounter lookup as the eligibility benefit and financial info screens do (its checks taken with a database object
' that never opened).
Public Class InsuranceTests

    Private ReadOnly moMisc As New MITAREXMisc()
    Private ReadOnly moODBC As New NGEPMCDB()

    Private Function NewEncounterLookup() As ModalEncLookup
        Return New ModalEncLookup(moMisc, moODBC, New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(moMisc, moODBC),
                                  New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                  New GalraNo.Epm.Components.Security.MITAREXSecurity(), Nothing,
                                  New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents())
    End Function

    ' Runs the call, closing each window it opens; returns the windows' type names in order.
    Private Shared Function WindowsOpenedBy(ByVal [call] As Action) As List(Of String)
        Dim shown As New List(Of String)
        UiDriver.Run(Function()
                         [call]()
                         Return True
                     End Function,
                     Sub(form)
                         shown.Add(form.GetType().Name)
                         form.Close()
                     End Sub)
        Return shown
    End Function

    ' The payer lookup as the insurance screens open it (ZENREROInsurance with the session objects of the EPM start):
    ' the name typed finds the payer, which is listed with its id, claim type and city.
    <Fact>
    Public Sub PayerLookupFindsThePayerTyped()
        Using s As New EpmSession("9372")
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type, city) VALUES (@p0, 'Zebra Mutual 9372', 'CI', 'Springfield')", payer)
                ' The user's preferences row, which the lookup's row limit reads (payer_lookup_limit).
                s.Exec("INSERT INTO epm_user_pref (user_id, payer_lookup_limit) VALUES (@p0, 50)", s.UserId)
                Dim oIns As New ZENREROInsurance(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security, s.License, s.SigEvents)
                oIns.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsurancePayerLookup
                oIns.EnterpriseID = s.EnterpriseId
                oIns.PracticeID = s.PracticeId
                oIns.User = s.UserId
                oIns.PersonID = Guid.NewGuid().ToString().ToUpper()
                Dim found As String = Nothing
                EpmSession.Messages(Sub() oIns.Go(),
                    Sub(form)
                        If found Is Nothing Then
                            UiDriver.Find(Of Control)(form, "_txtPayer_1").Text = "Zebra Mutual"
                            UiDriver.Find(Of Button)(form, "cmdFind").PerformClick()
                            found = CObj(UiDriver.Find(Of Control)(form, "lstListing")).List(0)
                        End If
                        form.Close()
                    End Sub)
                Assert.Equal(vbTab & payer & vbTab & "Zebra Mutual 9372" & vbTab & vbTab & vbTab & "CI" & vbTab & vbTab & "Springfield", found.Substring(0, found.IndexOf("Springfield") + 11))
            Finally
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM epm_user_pref WHERE user_id = @p0", s.UserId)
            End Try
        End Using
    End Sub

    ' A patient's insurance list as the person screens open it (insurance list mode, person): the patient's policy is
    ' listed under the patient with its payer and policy number.
    <Fact>
    Public Sub InsuranceListShowsThePatientsPolicy()
        Using s As New EpmSession("9372")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9372001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Zebra Mutual 9372', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Zebra Mutual 9372', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                Dim oIns As New ZENREROInsurance(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security, s.License, s.SigEvents)
                oIns.Mode = ZENREROInsurance.InsuranceMaintenanceMode.ngInsuranceInsList
                oIns.InsListMode = ZENREROInsurance.InsurancePersonEmployer.ngInsurancePersonEmployerModePerson
                oIns.EnterpriseID = s.EnterpriseId
                oIns.PracticeID = s.PracticeId
                oIns.User = s.UserId
                oIns.PersonID = person
                oIns.InsuredName = "Payne, Ann"
                Dim title As String = Nothing
                Dim listed As New List(Of String)
                EpmSession.Messages(Sub() oIns.Go(),
                    Sub(form)
                        title = form.Text
                        Dim relations As Object = UiDriver.Find(Of Control)(form, "lstRelations")
                        For i As Integer = 0 To relations.ListCount - 1
                            listed.Add(relations.List(i))
                        Next
                        form.Close()
                    End Sub)
                Assert.Equal("Insurance Listing - Ann Payne", title)
                Assert.Equal(2, listed.Count)
                Assert.StartsWith("Patient", listed(0))
                Assert.StartsWith("Zebra Mutual 9372" & vbTab & vbTab & vbTab & "POL1", listed(1))
                Assert.Contains(personPayer, listed(1))
            Finally
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' Encounter lookup: an insurance search needs the person, and a mode it does not know is
    ' refused; both show only the incorrect-parameters message and select nothing.
    <Fact>
    Public Sub EncounterLookupRefusesAMissingPersonAndAnUnknownMode()
        Dim oLookup = NewEncounterLookup()
        Dim shown = WindowsOpenedBy(Sub()
                                        oLookup.Mode = oLookup.mmModeInsuranceSearch
                                        oLookup.Go()
                                        oLookup.Mode = "NOT A MODE"
                                        oLookup.PersonID = "P1"
                                        oLookup.Go()
                                    End Sub)
        Assert.Equal(New String() {"MessageBoxForm", "MessageBoxForm"}, shown.ToArray())
        Assert.Null(oLookup.Status)
    End Sub

End Class
