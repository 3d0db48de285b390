Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.PaymentProcessing

' A card payment on the payment screen (178) with the card-payment keys of 267's PreferenceKeyID and
' EnterprisePreferenceKeyID, the screen made on the session's objects behind the host's business model and
' handed the payment transaction: the practice takes cards through its card vendor (cc_process_ind, cc_vendor_id 2:
' the enterprise's vendor 2, Transfirst, with its name and sign-in) and debit sales of its payments (et_debit_ind with
' its merchant id and key).
Public Class PaymentProcessingCardVendorTests

    ' The card method is offered for a 25.50 payment, and a card entered and processed goes out with the practice's
    ' vendor (Transfirst, named as the enterprise names it) and its merchant id and key (which of the two the loader
    ' takes for which is its own); no preference box shows.
    <Fact>
    Public Sub CardPaymentIsOfferedAndGoesOutWithThePracticesVendorAndMerchant()
        Using s As New EpmSession("9369")
            Try
                s.Exec("INSERT INTO practice_misc (practice_id, cc_process_ind, cc_vendor_id, et_debit_ind, et_merchant_id, et_regkey_id) VALUES (@p0, 'Y', '2', 'Y', 'MERCHANT1', 'REGKEY1')", s.PracticeId)
                s.Exec("UPDATE enterprise_prefs SET cc_vendor_2_ind = 'Y', cc_vendor_2_name = 'Transfirst', cc_vendor_2_user_name = 'tfuser', cc_vendor_2_pwd = 'tfpass' WHERE enterprise_id = @p0", s.EnterpriseId)
                ' The practice's and the enterprise's preferences read afresh, as the preference screens have them read after a save.
                s.ODBC.ResetCache(GalraNo.Epm.Components.App.PrefCacheID.mmCacheIDPracMstrPrefs)
                s.ODBC.ResetCache(GalraNo.Epm.Components.App.PrefCacheID.mmCacheIDEnterprise)
                ' The host's business model, made on the session's objects as the EPM start makes it.
                Dim bizModel As New MITAREXBizModel(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
                Dim tran As New MITAREXTransaction()
                tran.PracticeID = s.PracticeId
                tran.Id = Guid.NewGuid().ToString().ToUpper()
                tran.Amount = "-25.50"
                tran.DBAmount = "-25.50"
                Dim cardOffered As Boolean = False
                Dim etran As NGEPMCETransaction = Nothing
                Dim processed As Boolean = False
                Dim messages = EpmSession.Messages(
                    Sub()
                        Using screen As New PaymentProcessing(s.Misc, s.ODBC, s.PlayBook, s.EventSettings, s.SigEvents)
                            screen.CurrentTrans = tran
                            screen.GuarName = "JANE DOE"
                            screen.Go()
                        End Using
                    End Sub,
                    Sub(form)
                        If processed Then
                            form.Close()
                            Return
                        End If
                        processed = True
                        cardOffered = UiDriver.Find(Of Control)(form, "pnlCardPanel").Enabled
                        UiDriver.Find(Of Control)(form, "txtCardholderName").Text = "JANE DOE"
                        UiDriver.Find(Of Control)(form, "txtCardNbr").Text = "4111111111111111"
                        For Each combo As String In New String() {"cboExpMM", "cboExpYY"}
                            Dim expiry As Object = UiDriver.Find(Of Control)(form, combo)
                            expiry.ListIndex = 3
                            expiry.DoClick()
                        Next
                        UiDriver.Find(Of Button)(form, "cmdProcess").PerformClick()
                        etran = CType(form, PaymentProcessing).CurrentEtran
                    End Sub)
                Assert.DoesNotContain(messages, Function(m) m.Contains("Invalid practice preference") OrElse m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error"))
                Assert.True(cardOffered)
                Assert.Equal(ETVendorType.Transfirst, etran.CCVendProcessor)
                Assert.Equal("Transfirst", etran.CCVendProcessorName)
                Assert.Equal(New String() {"MERCHANT1", "REGKEY1"}, New String() {etran.MerchantID, etran.RegKeyID}.OrderBy(Function(v) v).ToArray())
            Finally
                s.Exec("DELETE FROM practice_misc WHERE practice_id = @p0", s.PracticeId)
            End Try
        End Using
    End Sub

End Class
