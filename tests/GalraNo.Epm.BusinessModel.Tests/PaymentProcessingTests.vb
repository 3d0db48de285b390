Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.PaymentProcessing

' Card payments (178) through their public entry: the payment screen (PaymentProcessing, made with the session
' objects of the EPM start and handed the payment transaction, then Go), and the rules of its engine.
Public Class PaymentProcessingTests

    ' Process pressed on the screen of a 25.50 payment before a card or account is entered: the screen's own check
    ' refuses it and nothing is posted for the transaction.
    <Fact>
    Public Sub ProcessWithoutCardDetailsIsRefusedAndNothingIsPosted()
        Using s As New EpmSession("9367")
            Dim tran As New MITAREXTransaction()
            tran.PracticeID = s.PracticeId
            tran.Id = Guid.NewGuid().ToString().ToUpper()
            tran.Amount = "-25.50"
            Dim pressed As Boolean = False
            Dim messages = EpmSession.Messages(
                Sub()
                    Using screen As New PaymentProcessing(s.Misc, s.ODBC, s.PlayBook, s.EventSettings, s.SigEvents)
                        screen.CurrentTrans = tran
                        screen.GuarName = "JANE DOE"
                        screen.Go()
                    End Using
                End Sub,
                Sub(form)
                    If pressed Then
                        form.Close()
                        Return
                    End If
                    pressed = True
                    UiDriver.Find(Of Button)(form, "cmdProcess").PerformClick()
                End Sub)
            Assert.Contains("Not enough information collected.  All fields with red labels require an entry.", messages)
            Assert.Null(s.Value("SELECT et_trans_id FROM etransactions WHERE trans_id = @p0", tran.Id))
        End Using
    End Sub

    ' A card typed, its expiry chosen, then the number's box emptied again before Process: the screen's own check
    ' refuses it (the number's label marked) and nothing is posted for the transaction.
    <Fact>
    Public Sub ProcessWithTheCardNumberClearedAgainIsRefused()
        Using s As New EpmSession("9554")
            Dim tran As New MITAREXTransaction()
            tran.PracticeID = s.PracticeId
            tran.Id = Guid.NewGuid().ToString().ToUpper()
            tran.Amount = "-25.50"
            Dim pressed As Boolean = False
            Dim messages = EpmSession.Messages(
                Sub()
                    Using screen As New PaymentProcessing(s.Misc, s.ODBC, s.PlayBook, s.EventSettings, s.SigEvents)
                        screen.CurrentTrans = tran
                        screen.GuarName = "JANE DOE"
                        screen.Go()
                    End Using
                End Sub,
                Sub(form)
                    If pressed Then
                        form.Close()
                        Return
                    End If
                    pressed = True
                    UiDriver.Find(Of Control)(form, "txtCardholderName").Text = "JANE DOE"
                    Dim card = UiDriver.Find(Of Control)(form, "txtCardNbr")
                    card.Text = "4111111111111111"
                    For Each combo As String In New String() {"cboExpMM", "cboExpYY"}
                        Dim expiry As Object = UiDriver.Find(Of Control)(form, combo)
                        expiry.ListIndex = 3
                        expiry.DoClick()
                    Next
                    card.Text = ""
                    UiDriver.Find(Of Button)(form, "cmdProcess").PerformClick()
                End Sub)
            Assert.Contains("Not enough information collected.  All fields with red labels require an entry.", messages)
            Assert.Null(s.Value("SELECT et_trans_id FROM etransactions WHERE trans_id = @p0", tran.Id))
        End Using
    End Sub

    ' A new card sale's etran queued for its save: the insert carries the cardholder's name as entered.
    <Fact>
    Public Sub EtranInsertCarriesTheCardholdersName()
        Dim misc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        misc.SilentMode = True
        Dim etran As New NGEPMCETransaction(misc, New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents())
        etran.NewETransaction = True
        etran.PracticeID = "9555"
        etran.TransactionID = Guid.NewGuid().ToString().ToUpper()
        etran.Amount = 25.5D
        etran.CardNbr = "4111111111111111"
        etran.CardholderName = "JANE DOE"
        etran.PayMethod = PayMethods.mmCreditCard
        etran.ETranType = ETranTypes.mmETranTypeSale
        Assert.True(etran.Process(False))
        Dim queued() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Assert.Equal(1, etran.SQLTS(queued))
        Assert.Matches("^insert into etransactions \(.*\bcardholder_name\b.*\) VALUES \(.*'JANE DOE'", queued(1).Sql)
    End Sub

    ' The card kind comes from the first digit, and the number's length must fit it.
    <Fact>
    Public Sub CardTypeFollowsFirstDigitAndLength()
        Dim misc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        misc.SilentMode = True
        Dim odbc As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Dim sigEvents As New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents()
        Dim oProcess As New MITAREXProcessEtran(misc, odbc, sigEvents)
        Dim etran As New NGEPMCETransaction(misc, odbc, sigEvents)

        Assert.Equal(CInt(ETVendors.mmVisa), oProcess.GetCardType("4111111111111111", etran))
        Assert.Equal("Visa", etran.VendorName)
        Assert.Equal(CInt(ETVendors.mmAmericanExpress), oProcess.GetCardType("378282246310005", etran))
        Assert.Equal("AmericanExpress", etran.VendorName)
        Assert.Equal(0, oProcess.GetCardType("4222222222222", etran))
        Assert.True(String.IsNullOrEmpty(etran.VendorName))
        Assert.Equal(0, oProcess.GetCardType("9111111111111111", etran))
    End Sub

End Class
