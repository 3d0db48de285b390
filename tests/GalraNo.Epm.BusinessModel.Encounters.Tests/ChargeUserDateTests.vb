Imports GalraNo.Epm.Components.BusinessModel

' A charge's creator and last editor with their dates (113's MITAREXCharge.RefreshUserDateTime), as a delete reads
' them again before it goes on.
Public Class ChargeUserDateTests

    ' A saved charge created and changed by the session's user ("Test User"): the creator and the signature are the
    ' user's name, and the create and modify dates are the charge's timestamps.
    <Fact>
    Public Sub ChargeShowsWhoCreatedAndChangedItAndWhen()
        Using s As New EpmSession("9788")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, amt, status, seq_nbr, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 100, 'U', 1, @p5, @p6, @p5, @p7)", s.EnterpriseId, s.PracticeId, charge, person, encounter, s.UserId, New DateTime(2024, 3, 4, 9, 30, 0), New DateTime(2024, 3, 5, 10, 15, 0))
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim oCharge As New MITAREXCharge()
                oCharge.Id = charge
                oCharge.RefreshUserDateTime()
                Assert.Equal(New Object() {"Test User", "Test User"}, New Object() {oCharge.Creator, oCharge.Signature})
                Assert.Equal(New DateTime(2024, 3, 4, 9, 30, 0), CDate(oCharge.CreateDate))
                Assert.Equal(New DateTime(2024, 3, 5, 10, 15, 0), CDate(oCharge.ModDate))
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
            End Try
        End Using
    End Sub

    ' An encounter's saved charge as the charge screens load it (MITAREXCharges.Load): the charge carries its
    ' practice, and its creator and last editor are the session user's name ("Test User").
    <Fact>
    Public Sub EncounterChargeLoadsWithItsPracticeAndCreator()
        Using s As New EpmSession("9790")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9790001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9790', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), now(), 0, 'U', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO cpt4_code_mstr (cpt4_code_id, description) VALUES ('T9368', 'Office visit') ON CONFLICT DO NOTHING")
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, cpt4_code_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, create_timestamp, create_timestamp_tz, modified_by, modify_timestamp, modify_timestamp_tz) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 'T9368', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'U', 1, @p5, now(), 3, @p5, now(), 3)", s.EnterpriseId, s.PracticeId, charge, person, encounter, s.UserId)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim loaded As Boolean
                Dim encounters As New MITAREXEncounters()
                EpmSession.Messages(Sub()
                                        Dim oAccount As New MITAREXAccount()
                                        oAccount.Id = account
                                        oAccount.LoadProperties()
                                        encounters.Load(s.PracticeId, oAccount)
                                        loaded = encounters.Item(encounter).Charges.Load(encounters.Item(encounter))
                                    End Sub)
                Assert.True(loaded)
                Dim oCharge As MITAREXCharge = encounters.Item(encounter).Charges.Item(charge)
                Assert.Equal(New Object() {s.PracticeId, "Test User", "Test User"}, New Object() {oCharge.PracticeID, oCharge.Creator, oCharge.Signature})
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
