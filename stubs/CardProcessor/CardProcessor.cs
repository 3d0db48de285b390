// Stand-in for the card processors' payment plug-ins (TransFirst, Instamed) that 096's vendor loader creates as the
// first IVendorEngine class of the assembly its settings file names. No processor can be reached here, so nothing
// is authorised: a sale, a void and a credit are each answered declined, with no vendor transaction made.
using System;
using GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts;

namespace CardProcessor
{
    public class CardProcessor : IVendorEngine
    {
        private const string DeclinedMessage = "Declined: no card processor is reachable.";

        public IVendorSubmitPaymentResponse SubmitPayment(IVendorPayment payment)
        {
            return new VendorSubmitPaymentResponse
            {
                Status = Declined(),
                ResponseMessage = DeclinedMessage,
                ValidationErrorCode = ValidationErrorCodes.mmNone,
                VendorTransactionID = "0",
                TransUIDToVendor = payment.TransUIDToVendor,
                Amount = payment.Amount,
                ETransType = TranType(ETranType.mmSale),
                ETCardType = payment.ETCardType
            };
        }

        public IVendorSubmitVoidResponse SubmitVoid(IVendorVoid voidPayment)
        {
            return new VendorSubmitVoidResponse
            {
                Status = Declined(),
                ResponseMessage = DeclinedMessage,
                ValidationErrorCode = ValidationErrorCodes.mmNone,
                VendorTransactionID = "0",
                TransUIDToVendor = voidPayment.TransUIDToVendor,
                Amount = voidPayment.Amount,
                ETransType = TranType(ETranType.mmVoid),
                ETCardType = voidPayment.ETCardType
            };
        }

        public IVendorCreditResponse SubmitCredit(IVendorCredit creditPayment)
        {
            return new VendorCreditResponse
            {
                Status = Declined(),
                ResponseMessage = DeclinedMessage,
                ValidationErrorCode = ValidationErrorCodes.mmNone,
                VendorTransactionID = "0",
                TransUIDToVendor = creditPayment.TransUIDToVendor,
                Amount = creditPayment.Amount,
                ETransType = TranType(ETranType.mmCredit),
                ETCardType = creditPayment.ETCardType
            };
        }

        // Statuses go out as the number of the status code, as the loader's own validation decline does.
        private static string Declined()
        {
            return Enum.Format(typeof(ETCCStatusCodes), ETCCStatusCodes.mmDeclined, "d");
        }

        private static string TranType(ETranType type)
        {
            return Enum.Format(typeof(ETranType), type, "d");
        }
    }
}
