Imports GalraNo.Epm.Components.Insurance.EligibilityReferral

' Batch eligibility (100) as the encounter screens start it, with the session objects of the EPM start and out of demo
' mode: the real-time server's database id and batch size come from rts_info, and the batch's submission is recorded
' in elig_ref_submit_xref. No real-time transaction server is reachable here, so the rules request fails and the
' submission records why.
Public Class EligibilityBatchTests

    Private Shared Function Submission(ByVal s As EpmSession) As String
        Return s.Value("SELECT string_agg(submit_status || '|' || error_description || '|' || nbr_sent || '|' || nbr_erred, ';') FROM elig_ref_submit_xref WHERE practice_id = @p0", s.PracticeId)
    End Function

    ' The encounter's patient with an insurance the practice checks eligibility for: OK on the batch dialog gathers the
    ' patient and asks the real-time server for its rules; the submission is recorded with the server's failure.
    <Fact>
    Public Sub BatchEligibilityOfAnEncounterIsSubmittedAndRecorded()
        Using s As New EpmSession("9547")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim database = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO rts_info (database_id, max_trans_per_batch) VALUES (@p0, 25)", database)
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9547001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO patient (person_id, enterprise_id, practice_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '9547')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type, rendering_provider_id) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P', @p4)", encounter, s.EnterpriseId, s.PracticeId, person, Guid.NewGuid().ToString().ToUpper())
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Test Health Plan 9547', 'CI')", payer)
                s.Exec("INSERT INTO practice_payers (practice_id, payer_id, eligibility_ind) VALUES (@p0, @p1, 'Y')", s.PracticeId, payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Test Health Plan 9547', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                Dim oEligRef As New MITAREXEligRef(s.Misc, s.ODBC, s.ODBC, s.PlayBook, s.EventSettings, s.Security, s.SigEvents, s.License)
                oEligRef.EncounterID = encounter
                Dim shown As New List(Of String)
                EpmSession.Messages(Sub() oEligRef.SubmitBatchInquiry(EligRefSearchType.ngEligRefEligibility, EligRefSubmitFrom.ngFromEncounter),
                    Sub(form)
                        ' The submission's DoEvents lets the driver see the dialog again while OK runs.
                        If shown.Contains(form.Name) Then Exit Sub
                        shown.Add(form.Name)
                        UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                    End Sub)
                Assert.Equal(New String() {"frmBatchEligibility"}, shown.ToArray())
                Assert.Equal("E|Unable to determine rules - RTS: Unable to connect to the Realtime Transaction Server|0|0", Submission(s))
            Finally
                s.Exec("DELETE FROM elig_ref_submit_xref WHERE practice_id = @p0", s.PracticeId)
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient WHERE person_id = @p0", person)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
                s.Exec("DELETE FROM rts_info WHERE database_id = @p0", database)
            End Try
        End Using
    End Sub

    ' An encounter whose patient has no insurance the practice checks eligibility for: nothing is sent, and the
    ' submission is recorded as having found nothing to process.
    <Fact>
    Public Sub BatchWithoutAnEligibleInsuranceRecordsNothingToProcess()
        Using s As New EpmSession("9548")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim database = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO rts_info (database_id, max_trans_per_batch) VALUES (@p0, 25)", database)
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9548001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO patient (person_id, enterprise_id, practice_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '9548')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type, rendering_provider_id) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P', @p4)", encounter, s.EnterpriseId, s.PracticeId, person, Guid.NewGuid().ToString().ToUpper())
                Dim oEligRef As New MITAREXEligRef(s.Misc, s.ODBC, s.ODBC, s.PlayBook, s.EventSettings, s.Security, s.SigEvents, s.License)
                oEligRef.EncounterID = encounter
                EpmSession.Messages(Sub() oEligRef.SubmitBatchInquiry(EligRefSearchType.ngEligRefEligibility, EligRefSubmitFrom.ngFromEncounter),
                    Sub(form) UiDriver.Find(Of Button)(form, "cmdOK").PerformClick())
                Assert.Equal("E|No records found to process|0|0", Submission(s))
            Finally
                s.Exec("DELETE FROM elig_ref_submit_xref WHERE practice_id = @p0", s.PracticeId)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient WHERE person_id = @p0", person)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
                s.Exec("DELETE FROM rts_info WHERE database_id = @p0", database)
            End Try
        End Using
    End Sub

    ' Without the real-time server's settings (no rts_info row) the database id can't be determined: the batch stops
    ' with that error before its dialog, and no submission is recorded.
    <Fact>
    Public Sub BatchWithoutTheServersSettingsStopsBeforeItsDialog()
        Using s As New EpmSession("9549")
            Dim oEligRef As New MITAREXEligRef(s.Misc, s.ODBC, s.ODBC, s.PlayBook, s.EventSettings, s.Security, s.SigEvents, s.License)
            oEligRef.EncounterID = Guid.NewGuid().ToString().ToUpper()
            Dim shown As New List(Of String)
            Dim messages = EpmSession.Messages(Sub() oEligRef.SubmitBatchInquiry(EligRefSearchType.ngEligRefEligibility, EligRefSubmitFrom.ngFromEncounter),
                Sub(form)
                    shown.Add(form.Name)
                    form.Close()
                End Sub)
            Assert.Empty(shown)
            Assert.Contains(messages, Function(m) m.Contains("Unable to determine database id"))
            Assert.Null(Submission(s))
        End Using
    End Sub

End Class
