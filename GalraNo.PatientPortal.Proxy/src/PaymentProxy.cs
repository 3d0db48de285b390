/*
 * Client-side proxy for the payment service: each explicit IPaymentManager member passes its
 * arguments in a lambda to the base class's Invoke and returns the result as is. Only the address
 * constructor calls OpenChannel, and it passes no timeout argument.
 */
using GalraNo.PatientPortal.Contract.Payment;

namespace GalraNo.PatientPortal.Proxy
{
  public sealed class PaymentProxy : PatientPortalProxyBase<IPaymentManager>, IPaymentManager
  {
    public PaymentProxy()
    {
    }

    public PaymentProxy(string baseAddress)
    {
      this.OpenChannel(baseAddress);
    }

    MakePaymentInformation IPaymentManager.GetMakeAPaymentInformation(System.Guid accountId, string statementId)
    {
      return this.Invoke(m => m.GetMakeAPaymentInformation(accountId, statementId));
    }

    StatementPaymentResponse IPaymentManager.PayStatement(PayStatementInfo payStatementInfo)
    {
      return this.Invoke(m => m.PayStatement(payStatementInfo));
    }

    PaymentDetail IPaymentManager.GetPaymentForStatementPayment(string statementId, string statementPaymentId)
    {
      return this.Invoke(m => m.GetPaymentForStatementPayment(statementId, statementPaymentId));
    }
  }
}
