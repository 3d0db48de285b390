Imports GalraNo.Epm.Components.BusinessModel

' The encounter change and the patient responsibility estimate of the business model (113), with the session objects of
' the EPM start.
Public Class BusinessModelModuleTests

    ' A service date moved to the same month of another year is a change of the service month.
    <Fact>
    Public Sub ServiceDateInTheSameMonthOfAnotherYearChangesTheMonth()
        Using s As New EpmSession("9601")
            Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            Dim oChange As New NGEPMEncounterChange()
            Assert.True(oChange.CheckServiceDateMonth(New Date(2023, 1, 15), New Date(2024, 1, 15)))
        End Using
    End Sub

    ' The patient responsibility of an encounter is worked out and the call answers True: its charge is the patient's.
    <Fact>
    Public Sub PatientResponsibilityIsWorkedOutForAnEncounter()
        Using s As New EpmSession("9602")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim encounter = Guid.NewGuid().ToString().ToUpper()
            Dim charge = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_nbr, enc_timestamp, billable_timestamp, billable_timestamp_tz, enc_status, billable_ind, guar_id, guar_type) VALUES (@p0, @p1, @p2, @p3, 7, now(), now(), 0, 'U', 'Y', @p3, 'P')", encounter, s.EnterpriseId, s.PracticeId, person)
                s.Exec("INSERT INTO charges (enterprise_id, practice_id, charge_id, person_id, source_id, source_type, service_item_id, amt, quantity, unit_price, cob1_amt, cob2_amt, cob3_amt, pat_amt, begin_date_of_service, end_date_of_service, status, seq_nbr, created_by, modified_by) VALUES (@p0, @p1, @p2, @p3, @p4, 'V', '99213', 100, 1, 100, 0, 0, 0, 100, '20240304', '20240304', 'U', 1, 1, 1)", s.EnterpriseId, s.PracticeId, charge, person, encounter)
                Call New MITAREXBizModel().InitCom(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim oResponsibility As New NGEPMPatResponsibility()
                oResponsibility.EncounterID = "('" & encounter & "')"
                Assert.True(oResponsibility.CalcPatResponsibility())
                Assert.Equal(100D, oResponsibility.ChargeAmt)
            Finally
                s.Exec("DELETE FROM charges WHERE charge_id = @p0", charge)
                s.Exec("DELETE FROM patient_encounter WHERE enc_id = @p0", encounter)
            End Try
        End Using
    End Sub

End Class
