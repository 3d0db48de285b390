namespace GalraNo.PatientPortal.Contract.PaymentGateway
{
    using System.ServiceModel;
    using GalraNo.Core.Messaging;
    using GalraNo.PatientPortal.Contract.Payment;

    /// <summary>
    /// Payment provider interface. All payment gateway businesslogic should
    /// implements it.
    /// </summary>
    public interface IPaymentProvider
    {
        /// <summary>
        /// This method used to submit the payment information to end resource gateway.
        /// </summary>
        /// <param name="payStatementInfo">Payment information</param>
        /// <param name="paymentProvider">provider information such as name and gateway</param>
        /// <returns>Payment Statemnet details</returns>
        [OperationContract]
        PayStatementInfo PayStatement(PayStatementInfo payStatementInfo, PaymentProvider paymentProvider);
    }
}
