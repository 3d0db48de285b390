Imports GalraNo.Epm.Components.BusinessModel

' An encounter's payers as 113's prorate loads them (MITAREXPayers.Load), with the session objects of the EPM start.
Public Class EncounterPayersLoadTests

    ' The encounter's payer is read with its COB order, claim type, policy, insured's name and its practice's
    ' bill-with-primary setting (the insured's first and last name are one column of the load).
    <Fact>
    Public Sub EncounterPayerIsLoadedWithItsOrderClaimTypeAndPractice()
        Using s As New EpmSession("9546")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9546001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9546', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), now(), 0, 'U', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan 9546', 'CI')", payer)
                s.Exec("INSERT INTO practice_payers (practice_id, payer_id, bill_with_primary_ind) VALUES (@p0, @p1, 'Y')", s.PracticeId, payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan 9546', '1', @p3, 'Y', 'POL9546')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO encounter_payer (enc_id, person_payer_id, payer_id, cob, practice_id, person_id, insured_person_id) VALUES (@p0, @p1, @p2, 2, @p3, @p4, @p4)", encounter, personPayer, payer, s.PracticeId, person)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim loaded As Boolean
                Dim oEncounter As MITAREXEncounter = Nothing
                EpmSession.Messages(
                    Sub()
                        Dim oAccount As New MITAREXAccount()
                        oAccount.Id = account
                        oAccount.LoadProperties()
                        Dim encounters As New MITAREXEncounters()
                        encounters.Load(s.PracticeId, oAccount)
                        oEncounter = encounters.Item(encounter)
                        loaded = oEncounter.Payers.Load(oEncounter)
                    End Sub)
                Assert.True(loaded)
                Dim oPayer As MITAREXPayer = oEncounter.Payers.Item(personPayer)
                Assert.Equal(New Object() {CShort(2), "CI", "POL9546", "Test Health Plan 9546", "Ann Payne", payer, s.PracticeId, True},
                             New Object() {oPayer.COB, oPayer.ClaimType, oPayer.PolicyNumber, oPayer.PayerName, oPayer.InsuredName, oPayer.Id, oPayer.PracticeID, oPayer.BillWithPriorInd})
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A charge of an encounter whose payers are not loaded yet: asking whether its primary claim may change loads the
    ' encounter's payers, and with one payer on file the answer is yes.
    <Fact>
    Public Sub ClaimChangeCheckLoadsTheEncounterPayers()
        Using s As New EpmSession("9854")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9854001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9854', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), now(), 0, 'B', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan 9854', 'CI')", payer)
                s.Exec("INSERT INTO practice_payers (practice_id, payer_id) VALUES (@p0, @p1)", s.PracticeId, payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan 9854', '1', @p3, 'Y', 'POL9854')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO encounter_payer (enc_id, person_payer_id, payer_id, cob, practice_id, person_id, insured_person_id) VALUES (@p0, @p1, @p2, 1, @p3, @p4, @p4)", encounter, personPayer, payer, s.PracticeId, person)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim allowed As Boolean
                EpmSession.Messages(
                    Sub()
                        Dim oAccount As New MITAREXAccount()
                        oAccount.Id = account
                        oAccount.LoadProperties()
                        Dim encounters As New MITAREXEncounters()
                        encounters.Load(s.PracticeId, oAccount)
                        Dim oCharge As New MITAREXCharge()
                        oCharge.Parent = encounters.Item(encounter)
                        allowed = oCharge.AllowProcClaimChange(1)
                    End Sub)
                Assert.True(allowed)
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' The encounter's payer added again as the payer screen writes the encounter's payers (insert mode over its stored
    ' row): the stored row's pro date is written back with the row's other values, not cleared.
    <Fact>
    Public Sub PayerAddedAgainKeepsItsStoredProDate()
        Using s As New EpmSession("9787")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9787001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), 'U', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan 9787', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan 9787', '2', @p3, 'Y', 'POL9787')", personPayer, person, payer, s.PracticeId)
                s.Exec("INSERT INTO encounter_payer (enc_id, person_payer_id, payer_id, cob, practice_id, person_id, insured_person_id, pro_date) VALUES (@p0, @p1, @p2, 2, @p3, @p4, @p4, '20240304')", encounter, personPayer, payer, s.PracticeId, person)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim saved As Boolean
                EpmSession.Messages(
                    Sub()
                        Dim oPayers As New MITAREXEncounterPayers()
                        oPayers.Mode = oPayers.mmModeInsert
                        oPayers.PersonID = person
                        oPayers.EncounterID = encounter
                        oPayers.PayerID = payer
                        oPayers.InsuredPersonID = person
                        oPayers.PersonPayerID = personPayer
                        oPayers.COB = "2"
                        saved = oPayers.AddEncounterPayer() AndAlso oPayers.Go()
                    End Sub)
                Assert.True(saved)
                Assert.Equal("20240304", s.Value("SELECT pro_date FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounter, personPayer))
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
