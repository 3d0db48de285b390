namespace GalraNo.PatientPortal.Contract.Payment
{
    /// <summary>
    /// Interface for payment data access
    /// </summary>
    public interface IPaymentDataAccess
    {
    	/// <summary>
    	/// Gets the payment provider (or) BU Details
    	/// </summary>
    	/// <param name="businessUnitId">The business unit id.</param>
    	/// <returns>Payment Provider</returns>
    	PaymentProvider GetPaymentProvider(string businessUnitId);

        /// <summary>
        /// Get Payment Provider Certificate for specified practice
        /// </summary>
        /// <param name="businessUnitId">Business Unit</param>
        /// <param name="certificateId">Certificate</param>
        /// <returns>PaymentProvideCertificate</returns>
        PaymentProvideCertificate GetProviderCertificate(string businessUnitId, string certificateId);

        /// <summary>
        /// Save Statement Payment Details
        /// </summary>
        /// <param name="payStatementInfo">Statement payment informaton</param>
        /// <returns>StatementPaymentResponse</returns>
        StatementPaymentResponse SaveStatementPayment(PayStatementInfo payStatementInfo);

        /// <summary>
        /// Get statement payment detail for receipt page
        /// </summary>
        /// <param name="statementId">statement id</param>
        /// <param name="statementPaymentId">statement payment id</param>
        /// <returns>PaymentDetail</returns>
        PaymentDetail GetPaymentForStatementPayment(string statementId, string statementPaymentId);
    }
}
