Imports GalraNo.Epm.Components.PaymentProcessing

' A card sale posted as 178's payment screen and 113's business model post it (MITAREXProcessEtran.WebSvcPost with the
' payment's electronic transaction), with the session objects of the EPM start. Before it goes to a processor the sale
' looks for a sale already stamped for the same payment (etransactions.create_timestamp).
Public Class PaymentProcessingDuplicateSaleTests

    Private Shared Function CardSale(ByVal s As EpmSession, ByVal payment As String) As NGEPMCETransaction
        Dim etran As New NGEPMCETransaction(s.Misc, s.ODBC, s.SigEvents)
        etran.NewETransaction = True
        etran.PracticeID = s.PracticeId
        etran.TransactionID = payment
        etran.Amount = 25.5D
        etran.CardNbr = "4111111111111111"
        etran.CardholderName = "JANE DOE"
        etran.ExpMonth = "12"
        etran.ExpYear = "99"
        etran.PayMethod = PayMethods.mmCreditCard
        etran.ETranType = ETranTypes.mmETranTypeSale
        etran.VendorName = "Visa"
        Return etran
    End Function

    ' The payment's card was already sold (its sale row is stamped): a second submit is not sent again; the user is
    ' told the card's sale was authorized and the etran is marked so, and no second sale row is written.
    <Fact>
    Public Sub SecondSubmitOfASoldPaymentIsRefused()
        Using s As New EpmSession("9550")
            Dim payment = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO etransactions (et_trans_id, practice_id, trans_id, tran_type, etran_amt) VALUES (@p0, @p1, @p2, 'S', 25.50)", Guid.NewGuid().ToString().ToUpper(), s.PracticeId, payment)
                Dim etran = CardSale(s, payment)
                Dim messages = EpmSession.Messages(Sub() Call New MITAREXProcessEtran(s.Misc, s.ODBC, s.SigEvents).WebSvcPost(etran))
                Assert.Contains("The sale transaction for the Visa card ending in 1111 has already been authorized.", messages)
                Assert.Equal("1", etran.Status)
                Assert.Equal("1", s.Value("SELECT count(*) FROM etransactions WHERE trans_id = @p0", payment))
            Finally
                s.Exec("DELETE FROM etransactions WHERE trans_id = @p0", payment)
            End Try
        End Using
    End Sub

    ' A payment with no sale yet passes that check and goes on to the practice's card processor; a practice that has
    ' chosen none is told so and nothing is sent or written.
    <Fact>
    Public Sub FirstSubmitGoesOnToThePracticesProcessor()
        Using s As New EpmSession("9551")
            Dim payment = Guid.NewGuid().ToString().ToUpper()
            Dim etran = CardSale(s, payment)
            Dim messages = EpmSession.Messages(Sub() Call New MITAREXProcessEtran(s.Misc, s.ODBC, s.SigEvents).WebSvcPost(etran))
            Assert.Contains("There is no Vendor  currently selected for this practice.  You will not be able to process electronic transactions.  Please set a Vendor and try again.", messages)
            Assert.DoesNotContain(messages, Function(m) m.Contains("already been authorized") OrElse m.Contains("create_timestamp"))
            Assert.Null(s.Value("SELECT et_trans_id FROM etransactions WHERE trans_id = @p0", payment))
        End Using
    End Sub

End Class
