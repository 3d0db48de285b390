namespace GalraNo.PatientPortal.Contract.Payment
{
    /// <summary>
    /// Interface for Payment engine
    /// </summary>
    public interface IPaymentEngine
    {
        /// <summary>
        /// Pays the statement through the payment provider.
        /// </summary>
        /// <param name="payStatementInfo">Payment information</param>
        /// <param name="paymentProvider">payment provider information</param>
        /// <returns>PayStatementInfo</returns>
        PayStatementInfo PayStatement(PayStatementInfo payStatementInfo, PaymentProvider paymentProvider);
    }
}
