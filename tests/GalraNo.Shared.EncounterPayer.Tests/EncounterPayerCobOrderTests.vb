Imports GalraNo.[Shared].EncounterPayer

' The encounter payer (139), OK: after the payers are saved the OK path runs to its end, the COB order
' of the encounter's payers being compared with the order the screen opened with, and a change kept as the
' encounter's significant event.
Public Class EncounterPayerCobOrderTests

    ' The charges screen's payer screen on a self-pay encounter of a patient who has two more self-pay billable
    ' encounters: the insurance moved to the encounter is saved, OK offers it for the other two, which get it too,
    ' and each encounter keeps the new COB order ("<none>" before) as its "Encounter Insurance Re-Ordered"
    ' significant event.
    <Fact>
    Public Sub NewCobOrderIsKeptForTheEncounterAndTheSelfPayEncounterOffered()
        Using s As New EpmSession("9553")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounters = Enumerable.Range(0, 3).Select(Function(i) Guid.NewGuid().ToString().ToUpper()).ToArray()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9553001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Plan A 9553', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Plan A 9553', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                For i As Integer = 0 To 2
                    s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, @p4, now(), now(), 'U', 'Y', @p3, 'P')", encounters(i), s.EnterpriseId, s.PracticeId, person, 9553 + i)
                Next
                Dim oPayer As New ZENREROEncounterPayer(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security)
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
                oPayer.SourceApp = GalraNo.Epm.Components.Misc.SourceApplication.Charges
                oPayer.PersonID = person
                oPayer.EncounterID = encounters(0)
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                Dim offered As New List(Of String)
                Dim done As Boolean = False
                Dim messages = EpmSession.Messages(Sub() oPayer.Go(),
                    Sub(form)
                        If form.GetType().Name = "MultiEncAddInsurance" Then
                            Dim list As Object = UiDriver.Find(Of Control)(form, "lstEncounters")
                            For i As Integer = 0 To list.ListCount - 1
                                offered.Add(CStr(list.List(i)))
                                list.Checked(i) = True
                            Next
                            UiDriver.Find(Of Button)(form, "cmdAddIns").PerformClick()
                            Return
                        End If
                        If done Then Return
                        done = True
                        CObj(UiDriver.Find(Of Control)(form, "lstRelations")).ListIndex = 1
                        UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub, Function(text) "OK")
                Assert.DoesNotContain(messages, Function(m) m.Contains("Object reference"))
                Assert.Equal("3011", oPayer.Status)
                Assert.Equal(2, offered.Count)
                For i As Integer = 0 To 2
                    Assert.Equal(LCase(payer) & " 1", s.Value("SELECT payer_id || ' ' || cob FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounters(i), personPayer))
                    Assert.Equal("Encounter Insurance Re-Ordered - " & (9553 + i), s.Value("SELECT sig_msg FROM sig_events WHERE source2_id = @p0", encounters(i)))
                Next
                ' The offered encounters are re-ordered before the screen compares its order, so only the screen's own
                ' encounter has it.
                Assert.Equal("<none>|Plan A 9553 - COB: 1", s.Value("SELECT pre_mod || '|' || post_mod FROM sig_events WHERE source2_id = @p0", encounters(0)))
            Finally
                For Each encounter In encounters
                    s.Exec("DELETE FROM sig_events WHERE source2_id = @p0", encounter)
                    s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                    s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                Next
                s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayer)
                s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payer)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
