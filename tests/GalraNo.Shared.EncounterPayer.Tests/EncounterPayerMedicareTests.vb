Imports GalraNo.[Shared].EncounterPayer

' The encounter payer (139) of a patient of 65 or more: on OK the screen looks for a Medicare payer among the encounter's
' payers (SQLMedicare, by 154's code for the Medicare claim type) and alerts when there is none, then saves the payers.
Public Class EncounterPayerMedicareTests

    ' A Medicare payer chosen as the primary payer of a patient born in 1950: OK finds it Medicare's (no error out of
    ' SQLMedicare, no alert) and saves the encounter's payer.
    <Fact>
    Public Sub MedicarePayerOfAPatientOver65IsSaved()
        Dim windows As New List(Of String)
        Dim messages As List(Of String) = Nothing
        Assert.Equal(" 1", SavePrimaryPayer("9581", "MB", windows, messages))
        Assert.DoesNotContain(messages, Function(m) m.Contains("SQLMedicare"))
        Assert.Empty(windows)
    End Sub

    ' A commercial payer alone for the same patient: the screen alerts (its alert window) that Medicare was not chosen.
    <Fact>
    Public Sub OtherPayerOfAPatientOver65IsAlerted()
        Dim windows As New List(Of String)
        Dim messages As List(Of String) = Nothing
        SavePrimaryPayer("9582", "CI", windows, messages)
        Assert.DoesNotContain(messages, Function(m) m.Contains("SQLMedicare"))
        Assert.Equal(New String() {"frmAlert"}, windows)
    End Sub

    ''' <summary>
    ''' Opens the payer screen on a new encounter of a patient born in 1950 with one insurance (a payer of the claim type
    ''' given), chooses it and presses OK. Gives the saved payer's COB after the payer id (" 1" when it is the payer),
    ''' the windows the screen opened after the first and the messages shown.
    ''' </summary>
    Private Shared Function SavePrimaryPayer(ByVal practice As String, ByVal claimType As String, ByVal windows As List(Of String), ByRef messages As List(Of String)) As String
        Using s As New EpmSession(practice)
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, @p1, @p2, @p3, 'Elder', 'Ed', '19500101', 'M')", person, practice & "001", s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Plan', @p1)", payer, claimType)
                s.Exec("INSERT INTO practice_payers (practice_id, payer_id) VALUES (@p0, @p1)", s.PracticeId, payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Plan', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                Dim oPayer As New ZENREROEncounterPayer(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security)
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
                oPayer.PersonID = person
                oPayer.EncounterID = encounter
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                Dim done As Boolean = False
                messages = EpmSession.Messages(Sub() oPayer.Go(),
                    Sub(form)
                        If done Then
                            windows.Add(form.Name)
                            form.Close()
                            Return
                        End If
                        done = True
                        Dim relations As Object = UiDriver.Find(Of Control)(form, "lstRelations")
                        relations.ListIndex = 1
                        UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub, Function(text) "OK")
                Assert.Equal("3011", oPayer.Status)
                Dim saved = s.Value("SELECT payer_id || ' ' || cob FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounter, personPayer)
                Return If(saved Is Nothing, Nothing, saved.Replace(LCase(payer), ""))
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Function

End Class
