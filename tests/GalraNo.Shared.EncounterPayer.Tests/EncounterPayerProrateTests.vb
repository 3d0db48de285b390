Imports GalraNo.[Shared].EncounterPayer

' The encounter payer (139) on an encounter with charges: a change of the primary payer re-prorates the encounter
' through 113's managed care, which loads the encounter's payers (MITAREXPayers.Load).
Public Class EncounterPayerProrateTests

    ' The patient's insurance chosen as the primary payer of an encounter that has a charge, as the EPM screens open
    ' the payer screen: OK saves the encounter's payer and re-prorates the encounter, whose payers load (with their
    ' practice's bill-with-primary setting) without the prorate's "Unexpected condition" or a refused COB.
    <Fact>
    Public Sub NewPrimaryPayerOfAChargedEncounterIsSavedAndProrated()
        Using s As New EpmSession("9545")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9545001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan 9545', 'CI')", payer)
                s.Exec("INSERT INTO practice_payers (practice_id, payer_id) VALUES (@p0, @p1)", s.PracticeId, payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan 9545', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, cpt4_code_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', '99213', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'U', 1, 1, 1)", s.EnterpriseId, s.PracticeId, charge, person, encounter)
                Dim oPayer As New ZENREROEncounterPayer(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security)
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
                oPayer.PersonID = person
                oPayer.EncounterID = encounter
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                Dim done As Boolean = False
                Dim messages = EpmSession.Messages(Sub() oPayer.Go(),
                    Sub(form)
                        If done Then
                            form.Close()
                            Return
                        End If
                        done = True
                        Dim relations As Object = UiDriver.Find(Of Control)(form, "lstRelations")
                        relations.ListIndex = 1
                        UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub, Function(text) "OK")
                Assert.DoesNotContain(messages, Function(m) m.Contains("ProrateEncounter Routine") OrElse m.Contains("invalid COB"))
                Assert.Equal("3011", oPayer.Status)
                Assert.Equal(LCase(payer) & " 1", s.Value("SELECT payer_id || ' ' || cob FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounter, personPayer))
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
