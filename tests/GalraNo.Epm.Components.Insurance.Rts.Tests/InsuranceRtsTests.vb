Imports GalraNo.Epm.Components.Insurance.Rts

' Real-time eligibility (033) with the session objects of the EPM start: the server object stores the request's
' tracking row, then builds the 270 from the patient and payer and hands it to the RT client (104).
Public Class InsuranceRtsTests

    <Fact>
    Public Sub EligibilityRequestIsTrackedAndBuiltForThePayer()
        Using s As New EpmSession("9370")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim payer = Guid.NewGuid().ToString().ToUpper()
            Try
                Dim oServer As New NGEPMCRTTServer(s.Misc, s.ODBC, Nothing)
                Dim oBatchInfo As New MITAREXBatchInfo()
                oBatchInfo.PersonID = person
                oBatchInfo.InsuredPersonID = person
                oBatchInfo.PayerID = payer
                oBatchInfo.Seg2100B_NM1(3) = "SMITH"
                oBatchInfo.Seg2100B_NM1(4) = "JANE"
                Dim oRTCTrans As New GalraNo.RT.Client.Transaction()
                Dim added As Boolean
                EpmSession.Messages(Sub() added = oServer.AddEligibilityTransaction(oRTCTrans, oBatchInfo))
                Assert.True(added)
                Dim request = oRTCTrans.EligibilityRequestBatch.Single().Transaction
                Assert.Equal(payer, request.NgPayerId)
                Assert.Equal("SMITH", request.Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.NM1.Name)
                Assert.Equal("E " & payer, s.Value("SELECT inquiry_type || ' ' || payer_id FROM elig_ref_transactions WHERE person_id = @p0", person))
            Finally
                s.Exec("DELETE FROM elig_ref_transactions WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
