Imports GalraNo.[Shared].EncounterPayer

' The encounter payer (139) with the practice preferences it reads by 267's PreferenceKeyID, started as the
' EPM screens start it (ZENREROEncounterPayer with the session's objects) on the SQL Server stand-in.
Public Class EncounterPayerPracticePreferenceTests

    ' The patient's insurance chosen for a new encounter is saved as its payer with the practice's default
    ' assignment of benefits (its ARProcessPref_AlwaysDefaultToProviderPlanId setting, practice_defaults), and the
    ' screen shows no preference box.
    <Fact>
    Public Sub PayerIsSavedWithThePracticesDefaultAssignmentOfBenefits()
        Using s As New EpmSession("9367")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO practice_defaults (practice_id, def_contract_assign_benefits) VALUES (@p0, 'Y')", s.PracticeId)
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9367001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                Dim oPayer As New ZENREROEncounterPayer(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security)
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
                oPayer.PersonID = person
                oPayer.EncounterID = encounter
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                Dim chosen As Boolean = False
                Dim messages = EpmSession.Messages(Sub() oPayer.Go(),
                    Sub(form)
                        If chosen Then Return
                        chosen = True
                        CObj(UiDriver.Find(Of Control)(form, "lstRelations")).ListIndex = 1
                        UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub)
                Assert.DoesNotContain(messages, Function(m) m.Contains("Invalid practice preference") OrElse m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error"))
                Assert.Equal("Y", s.Value("SELECT assign_benefits_code FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounter, personPayer))
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
                s.Exec("DELETE FROM practice_defaults WHERE practice_id = @p0", s.PracticeId)
            End Try
        End Using
    End Sub

End Class
