Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.PaymentProcessing

' A card sale from the payment screen (178 PaymentProcessing, behind the host's business model) of a
' payment as a payment is made for it: a patient's payment on an account in a batch of the day, with the practice's
' payment code, its amount unapplied, the guarantor's address. The practice takes Visa cards (with a default code for
' them) through its card vendor (Transfirst); the vendor's plug-in, which the vendor loader finds by TransFirst.xml in
' the installation's local directory, is the card processors' stand-in (stubs/CardProcessor): it declines every sale.
Public Class PaymentProcessingDeclinedSaleTests

    Private Class Sale
        Public Messages As List(Of String)
        Public Status As String
        Public Message As String
        Public Payment As MITAREXTransaction
        Public Events As String
    End Class

    ' The practice, its payment code and its batch (posted by the session's user when posted), the payment, and the
    ' screen: a Visa card entered and processed, then the screen cancelled.
    Private Shared Function CardSale(ByVal s As EpmSession, ByVal posted As Boolean) As Sale
        Dim code = Guid.NewGuid().ToString().ToUpper()
        Dim sale As New Sale
        Try
            For Each name As String In New String() {"TransFirst.xml", "CardProcessor.dll"}
                IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), IO.Path.Combine(s.Misc.LocalDirectory.TrimEnd("\"c), name), True)
            Next
            s.Exec("INSERT INTO practice_misc (practice_id, cc_process_ind, cc_vendor_id, et_visa_ind, et_debit_ind, et_merchant_id, et_regkey_id) VALUES (@p0, 'Y', '2', 'Y', 'Y', 'MERCHANT1', 'REGKEY1')", s.PracticeId)
            s.Exec("UPDATE enterprise_prefs SET cc_vendor_2_ind = 'Y', cc_vendor_2_name = 'Transfirst', cc_vendor_2_user_name = 'tfuser', cc_vendor_2_pwd = 'tfpass' WHERE enterprise_id = @p0", s.EnterpriseId)
            ' The practice's and the enterprise's preferences read afresh, as the preference screens have them read after a save.
            s.ODBC.ResetCache(GalraNo.Epm.Components.App.PrefCacheID.mmCacheIDPracMstrPrefs)
            s.ODBC.ResetCache(GalraNo.Epm.Components.App.PrefCacheID.mmCacheIDEnterprise)
            s.Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, source, sign_type, delete_ind) VALUES (CAST(@p0 AS uuid), 'Card payment', 'C', 'P', -1, 'N')", code)
            s.Exec("INSERT INTO practice_defaults (practice_id, def_visa_tran) VALUES (@p0, @p1)", s.PracticeId, code)
            s.Exec("INSERT INTO batches (practice_id, batch_nbr, batch_date, batch_group_nbr, batch_group_date, description, delete_ind, posted_by) VALUES (@p0, '0001', current_date, '0001', current_date, 'Card payments', 'N', @p1)", s.PracticeId, If(posted, CObj(s.UserId), DBNull.Value))
            ' The host's business model, made on the session's objects as the EPM start makes it.
            Dim bizModel As New MITAREXBizModel(s.Misc, s.ODBC, s.PlayBook, s.Security, s.License, s.SigEvents, Nothing)
            ' Its transaction codes read afresh, as at the start (the process keeps them once read).
            bizModel.NGTransMisc.ClearTranCodeCache()
            sale.Payment = New MITAREXTransaction()
            With sale.Payment
                .SetCheckPoint()
                .NewTransaction = True
                .PracticeID = s.PracticeId
                .Id = Guid.NewGuid().ToString().ToUpper()
                .TransactionCode = code
                .TransactionType = TransactionTypeConstants.mmTransTypePayment
                .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
                .SourceID = Guid.NewGuid().ToString().ToUpper()
                .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                .SelfPay = True
                .PersonID = Guid.NewGuid().ToString().ToUpper()
                .BatchDate = Today
                .BatchNbr = "0001"
                .TransactionDate = Today
                .Amount = 25.5D
                .CreateUnapplied()
            End With
            Dim processed As Boolean = False
            sale.Messages = EpmSession.Messages(
                Sub()
                    Using screen As New PaymentProcessing(s.Misc, s.ODBC, s.PlayBook, s.EventSettings, s.SigEvents)
                        screen.CurrentTrans = sale.Payment
                        screen.GuarName = "JANE DOE"
                        screen.Address = "1 MAIN ST"
                        screen.ZipCode = "12345"
                        screen.Go()
                    End Using
                End Sub,
                Sub(form)
                    If processed Then
                        sale.Status = CType(form, PaymentProcessing).CurrentEtran.Status
                        sale.Message = CType(form, PaymentProcessing).CurrentEtran.Message
                        UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick()
                        Return
                    End If
                    processed = True
                    UiDriver.Find(Of Control)(form, "txtCardholderName").Text = "JANE DOE"
                    ' The number typed, then the expiry chosen (the number's box left: its card kind is read).
                    Dim card = UiDriver.Find(Of Control)(form, "txtCardNbr")
                    card.Focus()
                    card.Text = "4111111111111111"
                    For Each combo As String In New String() {"cboExpMM", "cboExpYY"}
                        Dim expiry As Object = UiDriver.Find(Of Control)(form, combo)
                        expiry.Focus()
                        expiry.ListIndex = 3
                        expiry.DoClick()
                    Next
                    UiDriver.Find(Of Button)(form, "cmdProcess").PerformClick()
                End Sub)
            sale.Events = s.Value("SELECT string_agg(post_mod, ';') FROM sig_events WHERE practice_id = @p0 AND post_mod LIKE @p1", s.PracticeId, "%Parent Trans ID: " & sale.Payment.Id & " %")
            Assert.Null(s.Value("SELECT et_trans_id FROM etransactions WHERE practice_id = @p0", s.PracticeId))
        Finally
            s.Exec("DELETE FROM sig_events WHERE practice_id = @p0", s.PracticeId)
            s.Exec("DELETE FROM etransactions WHERE practice_id = @p0", s.PracticeId)
            s.Exec("DELETE FROM batches WHERE practice_id = @p0", s.PracticeId)
            s.Exec("DELETE FROM practice_defaults WHERE practice_id = @p0", s.PracticeId)
            s.Exec("DELETE FROM tran_code_mstr WHERE tran_code_id = CAST(@p0 AS uuid)", code)
            s.Exec("DELETE FROM practice_misc WHERE practice_id = @p0", s.PracticeId)
        End Try
        Return sale
    End Function

    ' The sale goes to the processor, which declines it: the screen shows the decline with the processor's message,
    ' the etran holds the declined status and that message, the sale's significant event records it as declined, and
    ' no sale is stored (no etransactions row); cancelled, the payment keeps no electronic transaction.
    <Fact>
    Public Sub CardSaleFromThePaymentScreenIsDeclinedByTheProcessor()
        Using s As New EpmSession("9552")
            Dim sale = CardSale(s, False)
            Assert.Equal(New String() {"The sale transaction for the Visa card ending in 1111 has been declined with the following message:  - Declined: no card processor is reachable.."}, sale.Messages)
            Assert.Equal(CInt(GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts.ETCCStatusCodes.mmDeclined).ToString(), sale.Status)
            Assert.Equal("Declined: no card processor is reachable.", sale.Message)
            Assert.EndsWith("Vendor: Transfirst  Vendor Nbr: 0  Amount: 25.50  Trans Type: Sale  CC Nbr: 1111  Cardholder Name: JANE DOE  Status: Declined", sale.Events)
            Assert.Null(sale.Payment.ETransaction)
        End Using
    End Sub

    ' A payment whose batch has been posted fails the parent payment's check (its batch status, read with
    ' ISNULL(posted_by, '') on the whole-number column): the user is told, and nothing goes to the processor.
    <Fact>
    Public Sub PaymentInAPostedBatchIsNotSent()
        Using s As New EpmSession("9553")
            Dim sale = CardSale(s, True)
            Assert.Equal(New String() {"The electronic transaction's parent transaction data could not be validated.  Please contact Technical Support."}, sale.Messages)
            Assert.True(String.IsNullOrEmpty(sale.Status))
            Assert.Null(sale.Events)
        End Using
    End Sub

End Class
