namespace GalraNo.PatientPortal.Contract.Payment
{
    using System;
    using System.ServiceModel;
    using GalraNo.iFX.Contract;

    /// <summary>
    /// Interface Payment Manager
    /// </summary>
    [ServiceContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IPaymentManager : IService
    {
        /// <summary>
        /// Gets the information needed to make a payment.
        /// </summary>
        /// <param name="accountId">The account id.</param>
        /// <param name="statementId">The statement id.</param>
        /// <returns>Payment information</returns>
        [OperationContract]
        MakePaymentInformation GetMakeAPaymentInformation(Guid accountId, string statementId);

        /// <summary>
        /// Pay Statement 
        /// </summary>
        /// <param name="payStatementInfo">payment info</param>
        /// <returns>StatementPaymentResponse</returns>
        [OperationContract]
        StatementPaymentResponse PayStatement(PayStatementInfo payStatementInfo);

        /// <summary>
        /// Get statement payment detail for receipt page
        /// </summary>
        /// <param name="statementId">statement id</param>
        /// <param name="statementPaymentId">statement payment id</param>
        /// <returns>PaymentDetail</returns>
        [OperationContract]
        PaymentDetail GetPaymentForStatementPayment(string statementId, string statementPaymentId);
    }
}
