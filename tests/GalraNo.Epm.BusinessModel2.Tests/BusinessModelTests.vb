Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents

' The business model (113) reads and writes through the EPM database object (part 170), whose start
' calls Windows first (see the VB3/VB5 tests): here it never opens, so every query of the business
' model fails. The tests take the paths that decide before a query, and the answers the callers get
' when a query fails.
Public Class BusinessModelTests

    Private Shared ReadOnly misc As MITAREXMisc = NewMisc()
    Private Shared ReadOnly odbc As New NGEPMCDB()
    Private Shared ReadOnly playbook As New MITAREXPlayBook()
    Private Shared ReadOnly sigEvents As New MITAREXSigEvents()

    ' The host hands the business model its shared objects once (InitCom), as the program does.
    Shared Sub New()
        Call New MITAREXBizModel().InitCom(misc, odbc, playbook, Nothing, Nothing, sigEvents, Nothing)
    End Sub

    Private Shared Function NewMisc() As MITAREXMisc
        Dim oMisc As New MITAREXMisc()
        oMisc.SilentMode = True
        Return oMisc
    End Function

    ' A payment transaction with no id has no electronic transaction: Load reads nothing and the
    ' etran keeps no ID (the transactions' loader then drops it).
    <Fact>
    Public Sub ElectronicTransactionOfAnUnsavedPaymentIsNotLoaded()
        Dim etran As New NGEPMCETransaction(misc, odbc)
        Dim tran As New MITAREXTransaction()
        etran.Load(tran, True)
        Assert.True(String.IsNullOrEmpty(etran.ID))
    End Sub

    ' Reapplying an encounter's discounts takes each one back before writing it again: when the
    ' discount can't be taken back (its encounter can't be read) it is not written again, and the
    ' call answers False.
    <Fact>
    Public Sub DiscountThatCannotBeTakenBackIsNotReapplied()
        Dim rows(19, 1) As String
        rows(1, 1) = Guid.NewGuid().ToString()
        rows(2, 1) = Guid.NewGuid().ToString()
        rows(3, 1) = "-10.00"
        rows(7, 1) = "-10.00"
        rows(10, 1) = "100.00"
        rows(11, 1) = "E"
        Dim oDiscount As New MITAREXChargeDiscount()
        Assert.False(oDiscount.ReapplyDiscounts(rows, 1, Guid.NewGuid().ToString(), True))
    End Sub

End Class
