Imports GalraNo.Epm.Components.Insurance.Rts

' The requests that the real-time server object (033) builds for the RT client (104): the header time of an
' eligibility request, a dependent's diagnosis codes and procedure inquiries, the view referral's illness date,
' and a new referral whose build fails before the batch add.
Public Class RttServerRequestTests

    Private Const Practice As String = "9339"

    Private Shared Function Server(ByVal s As EpmSession) As NGEPMCRTTServer
        Return New NGEPMCRTTServer(s.Misc, s.ODBC, Nothing)
    End Function

    Private Shared Function BatchInfo(ByVal person As String, ByVal payer As String) As MITAREXBatchInfo
        Dim oBatchInfo As New MITAREXBatchInfo()
        oBatchInfo.PersonID = person
        oBatchInfo.InsuredPersonID = person
        oBatchInfo.PayerID = payer
        oBatchInfo.Seg2100B_NM1(3) = "SMITH"
        oBatchInfo.Seg2100B_NM1(4) = "JANE"
        Return oBatchInfo
    End Function

    Private Shared Function Dependent(ByVal person As String, ByVal payer As String) As MITAREXBatchInfo
        Dim oBatchInfo = BatchInfo(person, payer)
        oBatchInfo.Relationship = "01"
        oBatchInfo.RelationshipCode = "01"
        oBatchInfo.Seg2100D_NM1(3) = "SMITH"
        oBatchInfo.Seg2100D_NM1(4) = "TOM"
        Return oBatchInfo
    End Function

    Private Shared Function Eligibility(ByVal oServer As NGEPMCRTTServer, ByVal oBatchInfo As MITAREXBatchInfo) As GalraNo.RT.TransactionsObject.EligibilityRequest
        Dim oRTCTrans As New GalraNo.RT.Client.Transaction()
        Dim added As Boolean
        EpmSession.Messages(Sub() added = oServer.AddEligibilityTransaction(oRTCTrans, oBatchInfo))
        Assert.True(added)
        Return oRTCTrans.EligibilityRequestBatch.Single().Transaction
    End Function

    <Fact>
    Public Sub EligibilityHeaderTimeIsHoursMinutesSeconds()
        Using s As New EpmSession(Practice)
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Try
                Dim before = Date.Now
                Dim request = Eligibility(Server(s), BatchInfo(person, Guid.NewGuid().ToString().ToUpper()))
                Dim after = Date.Now
                Dim sTime As String = request.BHT.TransactionTime
                Assert.Equal(6, sTime.Length)
                Dim sent = Date.ParseExact(before.ToString("yyyyMMdd") & sTime, "yyyyMMddHHmmss", Globalization.CultureInfo.InvariantCulture)
                Assert.InRange(sent, before.AddSeconds(-1), after)
            Finally
                s.Exec("DELETE FROM elig_ref_transactions WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DependentDiagnosisCodesFillTheSlotsInOrder()
        Using s As New EpmSession(Practice)
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Try
                Dim oServer = Server(s)
                oServer.Version = "5010"
                Dim oBatchInfo = Dependent(person, Guid.NewGuid().ToString().ToUpper())
                oBatchInfo.Seg2000Diag_HI(0).CodeListQualifierCode = "ABK"
                oBatchInfo.Seg2000Diag_HI(0).IndustryCode = "E11.9"
                oBatchInfo.Seg2000Diag_HI(1).CodeListQualifierCode = "ABF"
                oBatchInfo.Seg2000Diag_HI(1).IndustryCode = "I10"
                Dim hi = Eligibility(oServer, oBatchInfo).Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.HI
                Assert.Equal("ABK", hi.HealthCareCodeInformation1.CodeListQualifierCode)
                Assert.Equal("E119", hi.HealthCareCodeInformation1.IndustryCode)
                Assert.Equal("ABF", hi.HealthCareCodeInformation2.CodeListQualifierCode)
                Assert.Equal("I10", hi.HealthCareCodeInformation2.IndustryCode)
            Finally
                s.Exec("DELETE FROM elig_ref_transactions WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DependentProcedureInquiryIsAskedAboutTheDependent()
        Using s As New EpmSession(Practice)
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Try
                Dim oBatchInfo = Dependent(person, Guid.NewGuid().ToString().ToUpper())
                oBatchInfo.EligibilityWithCPT4 = True
                oBatchInfo.Seg2110C_EQ(1) = "99213"
                Dim subscriber = Eligibility(Server(s), oBatchInfo).Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1)
                Assert.Equal("99213", subscriber.Loop_2000D.Item(1).Loop_2100D.Loop_2110D.Item(1).EQ.CompositeMedicalProcedureIdentifier.ProductServiceId)
                Assert.Empty(subscriber.Loop_2100C.Loop_2110C.Cast(Of GalraNo.RT.TransactionsObject.LOOP_270_2110C)().Where(Function(l) Not String.IsNullOrEmpty(l.EQ.CompositeMedicalProcedureIdentifier.ProductServiceId)))
            Finally
                s.Exec("DELETE FROM elig_ref_transactions WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ViewReferralSendsTheSubscribersIllnessDateAsOnset()
        Using s As New EpmSession(Practice)
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Try
                Dim oServer = Server(s)
                oServer.Relationship = "99"
                oServer.Version = "5010"
                Dim oBatchInfo = BatchInfo(person, Guid.NewGuid().ToString().ToUpper())
                oBatchInfo.Seg2000C_DTP4(3) = "20240115"
                Dim oRTCTrans As New GalraNo.RT.Client.Transaction()
                Dim added As Boolean
                Dim shown = EpmSession.Messages(Sub() added = oServer.AddViewReferralTransaction(oRTCTrans, oBatchInfo))
                Assert.True(added, String.Join(" | ", shown))
                Dim dtp = oRTCTrans.ViewReferralRequestBatch.Single().Transaction.Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP4
                Assert.Equal("431", dtp.Qualifier)
                Assert.Equal("20240115", dtp.Value)
            Finally
                s.Exec("DELETE FROM elig_ref_transactions WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub NewReferralWithAMissingDiagnosisEntryReturnsFalse()
        Using s As New EpmSession(Practice)
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Try
                Dim oServer = Server(s)
                oServer.Relationship = "99"
                oServer.Version = "4010"
                Dim oBatchInfo = BatchInfo(person, Guid.NewGuid().ToString().ToUpper())
                oBatchInfo.Seg2000Diag_HI(1) = Nothing
                Dim oRTCTrans As New GalraNo.RT.Client.Transaction()
                Dim added As Boolean = True
                Dim thrown As Exception = Nothing
                EpmSession.Messages(Sub()
                                        Try
                                            added = oServer.AddNewReferralTransaction(oRTCTrans, oBatchInfo)
                                        Catch ex As Exception
                                            thrown = ex
                                        End Try
                                    End Sub)
                Assert.Null(thrown)
                Assert.False(added)
                Assert.Empty(oRTCTrans.NewReferralRequestBatch)
            Finally
                s.Exec("DELETE FROM elig_ref_transactions WHERE person_id = @p0", person)
            End Try
        End Using
    End Sub

End Class
