Imports GalraNo.Epm.Components.BusinessModel

' The business model (113) with the session objects of the EPM start, handed over once through InitCom as the program
' does, on the SQL Server stand-in.
Public Class BusinessModelTests

    ' An account's encounters and their charges as the account screens read them (113 with the session objects of the
    ' EPM start handed over through InitCom): the account loads, its encounter is listed with its number, patient and
    ' date, and the encounter's charge with its amount.
    <Fact>
    Public Sub AccountListsItsEncountersAndTheirCharges()
        Using s As New EpmSession("9368")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9368001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9368', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), @p4, 0, 'U', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person, New DateTime(2024, 3, 4, 9, 30, 0))
                s.Exec("INSERT INTO cpt4_code_mstr (cpt4_code_id, description) VALUES ('T9368', 'Office visit') ON CONFLICT DO NOTHING")
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, cpt4_code_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 'T9368', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'U', 1, 1, 1)", s.EnterpriseId, s.PracticeId, charge, person, encounter)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim loaded As Boolean, listed As Boolean, charged As Boolean
                Dim encounters As New MITAREXEncounters()
                EpmSession.Messages(Sub()
                                        Dim oAccount As New MITAREXAccount()
                                        oAccount.Id = account
                                        loaded = oAccount.LoadProperties()
                                        listed = encounters.Load(s.PracticeId, oAccount)
                                        charged = encounters.Item(encounter).Charges.Load(encounters.Item(encounter))
                                    End Sub)
                Assert.True(loaded)
                Assert.True(listed)
                Assert.Equal(1, encounters.Count)
                Dim oEncounter As MITAREXEncounter = encounters.Item(encounter)
                Assert.Equal("7", oEncounter.EncounterNbr)
                Assert.Equal(person, oEncounter.PersonID)
                Assert.Equal(New DateTime(2024, 3, 4, 9, 30, 0), oEncounter.DateTime)
                Assert.True(charged)
                Assert.Equal(1, oEncounter.Charges.Count)
                Dim oCharge As MITAREXCharge = oEncounter.Charges.Item(charge)
                Assert.Equal(100D, CDec(oCharge.Amount))
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' One charge loaded on its own for an account (LoadSingleChargeGrande) brings its encounter with the encounter's
    ' status, here in progress, and the charge as it is stored: its invoice descriptions are part of what it was
    ' loaded with, so it is not taken for changed.
    <Fact>
    Public Sub SingleChargeOfAnEncounterInProgressLoadsUnchanged()
        Using s As New EpmSession("9692")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9692001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9692', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 8, now(), now(), 0, 'I', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by, invoice_desc_1, invoice_desc_2) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'U', 1, 1, 1, 'Left knee', 'Follow-up')", s.EnterpriseId, s.PracticeId, charge, person, encounter)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, New GalraNo.Epm.Components.AppHelper.MITAREXAppHelper(s.Misc, s.ODBC))
                Dim loaded As Boolean, oEncounter As MITAREXEncounter = Nothing
                EpmSession.Messages(Sub()
                                        Dim oAccount As New MITAREXAccount()
                                        oAccount.Id = account
                                        loaded = oAccount.LoadSingleChargeGrande(charge)
                                        oEncounter = oAccount.Encounters(encounter)
                                    End Sub)
                Assert.True(loaded)
                Assert.Equal(MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress, oEncounter.Status)
                Dim oCharge As MITAREXCharge = oEncounter.Charges.Item(charge)
                Assert.Equal("Left knee", oCharge.Description1)
                Assert.False(oCharge.Dirty())
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' One charge loaded on its own for an account (LoadSingleChargeGrande) brings its encounter with the encounter's
    ' patient responsibility date as stored, not the charge's second invoice description.
    <Fact>
    Public Sub SingleChargeBringsItsEncounterPatientResponsibilityDate()
        Using s As New EpmSession("9693")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9693001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9693', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type, pat_resp_date) VALUES (@p0, @p1, @p2, @p3, 9, now(), now(), 0, 'B', 'Y', @p3, 'P', '20240310')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by, invoice_desc_1, invoice_desc_2) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'B', 1, 1, 1, 'Left knee', 'Follow-up')", s.EnterpriseId, s.PracticeId, charge, person, encounter)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, New GalraNo.Epm.Components.AppHelper.MITAREXAppHelper(s.Misc, s.ODBC))
                Dim loaded As Boolean, oEncounter As MITAREXEncounter = Nothing
                EpmSession.Messages(Sub()
                                        Dim oAccount As New MITAREXAccount()
                                        oAccount.Id = account
                                        loaded = oAccount.LoadSingleChargeGrande(charge)
                                        oEncounter = oAccount.Encounters(encounter)
                                    End Sub)
                Assert.True(loaded)
                Assert.Equal("20240310", oEncounter.PatientResponsibilityDate)
                Assert.Equal("Follow-up", oEncounter.Charges.Item(charge).Description2)
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' An account's employers keyed by their numeric IDs "1" and "2": removing "1" removes that employer and keeps "2".
    <Fact>
    Public Sub EmployerWithNumericIdIsRemovedByItsId()
        Using s As New EpmSession("9856")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim employers As New MITAREXEmployers()
            employers.Items = New GalraNo.Epm.Collections.ValueKeyCollection()
            For Each id In {"1", "2"}
                Dim oEmployer As New MITAREXEmployer()
                oEmployer.Id = id
                employers.Items.Add(oEmployer, id)
            Next
            Dim removed As Boolean
            EpmSession.Messages(Sub() removed = employers.Remove("1"))
            Assert.True(removed)
            Assert.Equal(1, CInt(employers.Count))
            Assert.True(employers.Item("1") Is Nothing)
            Assert.True(employers.Item("2") IsNot Nothing)
        End Using
    End Sub

    ' An account with one employer: that employer is its first.
    <Fact>
    Public Sub OnlyEmployerIsTheFirst()
        Using s As New EpmSession("9857")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim employers As New MITAREXEmployers()
            employers.Items = New GalraNo.Epm.Collections.ValueKeyCollection()
            Dim oEmployer As New MITAREXEmployer()
            oEmployer.Id = "1045"
            employers.Items.Add(oEmployer, oEmployer.Id)
            Assert.True(employers.First Is oEmployer)
        End Using
    End Sub

    ' Reapplying an encounter's discounts takes each one back before writing it again: when the discount can't be
    ' taken back (its encounter is not in the database) it is not written again, and the call answers False.
    <Fact>
    Public Sub DiscountThatCannotBeTakenBackIsNotReapplied()
        Using s As New EpmSession("9369")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            s.Misc.SilentMode = True
            Dim rows(19, 1) As String
            rows(1, 1) = Guid.NewGuid().ToString()
            rows(2, 1) = Guid.NewGuid().ToString()
            rows(3, 1) = "-10.00"
            rows(7, 1) = "-10.00"
            rows(10, 1) = "100.00"
            rows(11, 1) = "E"
            Dim oDiscount As New MITAREXChargeDiscount()
            Assert.False(oDiscount.ReapplyDiscounts(rows, 1, Guid.NewGuid().ToString(), True))
        End Using
    End Sub

End Class
