Imports GalraNo.Epm.Components.BusinessModel

' An encounter's payers and a transaction's detail lines (113) as the business model walks, balances and saves them.
Public Class PayersTransactionsTests

    ' An encounter with a primary and a secondary payer, loaded twice as the charge and prorate steps both do: the
    ' payers are listed once, and stepping on from the primary reaches the secondary.
    <Fact>
    Public Sub PayersLoadedTwiceAreListedOnceAndStepFromPrimaryToSecondary()
        Using s As New EpmSession("9547")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim account = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim payers = {Guid.NewGuid().ToString().ToUpper(), Guid.NewGuid().ToString().ToUpper()}
            Dim personPayers = {Guid.NewGuid().ToString().ToUpper(), Guid.NewGuid().ToString().ToUpper()}
            Try
                s.Exec("INSERT INTO person (person_id, person_nbr, enterprise_id, practice_id, last_name, first_name, date_of_birth, sex) VALUES (@p0, '9547001', @p1, @p2, 'Payne', 'Ann', '19700101', 'F')", person, s.EnterpriseId, s.PracticeId)
                s.Exec("INSERT INTO accounts (acct_id, acct_nbr, guar_id, guar_type, practice_id) VALUES (@p0, '9547', @p1, 'P', @p2)", account, person, s.PracticeId)
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), now(), 0, 'U', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                For i = 0 To 1
                    s.Exec("INSERT INTO payer_mstr (payer_id, payer_name, claim_type) VALUES (@p0, @p1, 'CI')", payers(i), "Test Plan 9547 " & i)
                    s.Exec("INSERT INTO practice_payers (practice_id, payer_id) VALUES (@p0, @p1)", s.PracticeId, payers(i))
                    s.Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, 'Y', 'POL9547')", personPayers(i), person, payers(i), "Test Plan 9547 " & i, CStr(i + 1), s.PracticeId)
                    s.Exec("INSERT INTO encounter_payer (enc_id, person_payer_id, payer_id, cob, practice_id, person_id, insured_person_id) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p5)", encounter, personPayers(i), payers(i), i + 1, s.PracticeId, person)
                Next
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim loaded As Boolean, reloaded As Boolean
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
                        reloaded = oEncounter.Payers.Load(oEncounter)
                    End Sub)
                Assert.True(loaded)
                Assert.True(reloaded)
                Assert.Equal(2, CInt(oEncounter.Payers.Count))
                Assert.Equal(payers(0), oEncounter.Payers.First.Id)
                oEncounter.Payers.Current = oEncounter.Payers.First
                Assert.Equal(payers(1), oEncounter.Payers.Next_.Id)
            Finally
                s.Exec("DELETE FROM encounter_payer WHERE enc_id = @p0", encounter)
                For i = 0 To 1
                    s.Exec("DELETE FROM person_payer WHERE person_payer_id = @p0", personPayers(i))
                    s.Exec("DELETE FROM practice_payers WHERE payer_id = @p0", payers(i))
                    s.Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", payers(i))
                Next
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
                s.Exec("DELETE FROM accounts WHERE acct_id = @p0", account)
                s.Exec("DELETE FROM person WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    ' A payment's three detail lines: stepping on from the first line reaches the second, and from the last line
    ' back reaches the one before it.
    <Fact>
    Public Sub DetailLinesStepToTheirNeighbours()
        Using s As New EpmSession("9548")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim details As New MITAREXTransDetails()
            details.Add("A")
            details.Add("B")
            details.Add("C")
            details.Current = details.First
            Assert.Equal("B", details.Next_.Id)
            details.Current = details.Last
            Assert.Equal("B", details.Previous.Id)
        End Using
    End Sub

    ' A saved payment line of -30.00 on a charge whose balance is 100.00 changed to -40.00: the line's balance is
    ' the charge's balance without the old payment and with the new one, 90.00.
    <Fact>
    Public Sub ChangedPaymentLineBalancesAgainstItsOldAmount()
        Using s As New EpmSession("9549")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim oTrans As New MITAREXTransaction()
            oTrans.SignType = -1
            Dim oCharge As New MITAREXCharge()
            oCharge.ExpressLineItemBalance = 100D
            Dim oDetail As New MITAREXTransDetail()
            oDetail.ParentTransaction = oTrans
            oDetail.ParentCharge = oCharge
            oDetail.NewDetail = False
            oDetail.DBAmount = "-30.00"
            oDetail.SetCheckPoint()
            oDetail.DBAmount = "-40.00"
            Assert.Equal(90D, oDetail.LineItemBalance)
        End Using
    End Sub

    ' A saved payment changed and then saved with Save's defaults in silent mode, as a run without a screen does: the
    ' save goes on to check the payment (refused here, as the payment is incomplete) instead of stopping as if nothing
    ' changed.
    <Fact>
    Public Sub ChangedTransactionSavedInSilentModeIsCheckedForSaving()
        Using s As New EpmSession("9858")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            s.Misc.SilentMode = True
            Dim oTrans As New MITAREXTransaction()
            oTrans.Parent = New MITAREXAccount()
            oTrans.PracticeID = s.PracticeId
            oTrans.Id = Guid.NewGuid().ToString().ToUpper()
            oTrans.SetCheckPoint()
            oTrans.Amount = "-25.50"
            Dim rc As MITAREXBusinessEnums.ReturnCodeConstants
            EpmSession.Messages(Sub() rc = oTrans.Save())
            Assert.Equal(MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure, rc)
        End Using
    End Sub

End Class
