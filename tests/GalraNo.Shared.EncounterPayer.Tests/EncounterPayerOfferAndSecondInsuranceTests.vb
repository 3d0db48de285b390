Imports GalraNo.[Shared].EncounterPayer

' The encounter payer (139): the self-pay offer for one other encounter (113's MITAREXEncounters.Load with
' one quoted id) and a second insurance added to the encounter (the relations list's item data, 003).
Public Class EncounterPayerOfferAndSecondInsuranceTests

    ' The charges screen's payer screen on a self-pay encounter of a patient with one more self-pay billable encounter:
    ' OK offers that one encounter, and it gets the insurance too.
    <Fact>
    Public Sub OneOtherSelfPayEncounterIsOfferedAndGetsThePayer()
        Using s As New EpmSession("9659")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Dim personPayer = Guid.NewGuid().ToString().ToUpper()
            Dim encounters = Enumerable.Range(0, 2).Select(Function(i) Guid.NewGuid().ToString().ToUpper()).ToArray()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9659001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, 'Plan A 9659', 'CI')", payer)
                s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Plan A 9659', '1', @p3, 'Y', 'POL1')", personPayer, person, payer, s.PracticeId)
                For i As Integer = 0 To 1
                    s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, @p4, now(), now(), 'U', 'Y', @p3, 'P')", encounters(i), s.EnterpriseId, s.PracticeId, person, 9659 + i)
                Next
                Dim oPayer As New ZENREROEncounterPayer(s.Misc, s.ODBC, s.EventSettings, s.PlayBook, s.Security)
                oPayer.Mode = ZENREROEncounterPayer.EncounterPayerMode.ngEncounterPayerModeNew
                oPayer.SourceApp = GalraNo.Epm.Components.Misc.SourceApplication.Charges
                oPayer.PersonID = person
                oPayer.EncounterID = encounters(0)
                oPayer.EnterpriseID = s.EnterpriseId
                oPayer.PracticeID = s.PracticeId
                oPayer.User = s.UserId
                Dim offered As Integer = -1
                Dim done As Boolean = False
                Dim messages = EpmSession.Messages(Sub() oPayer.Go(),
                    Sub(form)
                        If form.GetType().Name = "MultiEncAddInsurance" Then
                            Dim list As Object = UiDriver.Find(Of Control)(form, "lstEncounters")
                            offered = list.ListCount
                            If offered > 0 Then list.Checked(0) = True
                            UiDriver.Find(Of Button)(form, "cmdAddIns").PerformClick()
                            Return
                        End If
                        If done Then Return
                        done = True
                        CObj(UiDriver.Find(Of Control)(form, "lstRelations")).ListIndex = 1
                        UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub, Function(text) "OK")
                Assert.DoesNotContain(messages, Function(m) m.Contains("uuid") OrElse m.Contains("uniqueidentifier"))
                Assert.Equal(1, offered)
                Assert.Equal(LCase(payer) & " 1", s.Value("SELECT payer_id || ' ' || cob FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounters(1), personPayer))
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

    ' A patient with two insurances: both are moved to the new encounter and OK saves both as its payers, in order.
    <Fact>
    Public Sub SecondInsuranceIsSavedWithTheFirst()
        Using s As New EpmSession("9660")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payers = Enumerable.Range(0, 2).Select(Function(i) Guid.NewGuid().ToString().ToUpper()).ToArray()
            Dim personPayers = Enumerable.Range(0, 2).Select(Function(i) Guid.NewGuid().ToString().ToUpper()).ToArray()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9660001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                For i As Integer = 0 To 1
                    s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, @p1, 'CI')", payers(i), "Plan " & i & " 9660")
                    s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 'Y', 'POL1')", personPayers(i), person, payers(i), "Plan " & i & " 9660", CStr(i + 1), s.PracticeId)
                Next
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 1, now(), 'U', 'N', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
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
                        If done Then Return
                        done = True
                        Dim relations As Object = UiDriver.Find(Of Control)(form, "lstRelations")
                        For row As Integer = 1 To 2
                            relations.ListIndex = row
                            UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                        Next
                        UiDriver.Find(Of Button)(form, "cmdOk").PerformClick()
                    End Sub, Function(text) "OK")
                Assert.DoesNotContain(messages, Function(m) m.Contains("override policy number"))
                Assert.Equal("3011", oPayer.Status)
                For i As Integer = 0 To 1
                    Assert.Equal(LCase(payers(i)) & " " & (i + 1), s.Value("SELECT payer_id || ' ' || cob FROM encounter_payer WHERE enc_id = @p0 AND person_payer_id = @p1", encounter, personPayers(i)))
                Next
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                For i As Integer = 0 To 1
                    s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayers(i))
                    s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payers(i))
                Next
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
