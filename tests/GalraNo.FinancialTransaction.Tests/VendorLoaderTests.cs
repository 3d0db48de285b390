using System;
using System.IO;
using GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts;
using GalraNo.Epm.Components.PaymentProcessing.Vendors.Manager;
using Xunit;

namespace GalraNo.FinancialTransaction.Tests
{
    // The payment vendor loader (096): the vendor's settings file in the local directory names the
    // processor plug-in, which is loaded from that directory (here the card-processor stand-in). The
    // loader changes the process working directory; each test restores it.
    public class VendorLoaderTests : IDisposable
    {
        private readonly string savedDirectory = Directory.GetCurrentDirectory();
        private readonly string localDirectory = Path.Combine(Path.GetTempPath(), "vendor-" + Guid.NewGuid().ToString("N"));

        public VendorLoaderTests()
        {
            Directory.CreateDirectory(localDirectory);
        }

        public void Dispose()
        {
            Directory.SetCurrentDirectory(savedDirectory);
            Directory.Delete(localDirectory, true);
        }

        private void WriteSettings(string fileName, string xml)
        {
            File.WriteAllText(Path.Combine(localDirectory, fileName), xml);
        }

        private static VendorPayment Payment(VendorType vendor)
        {
            return new VendorPayment { VendorProcessor = vendor, CardNumber = "4111111111111111", Amount = "10.00" };
        }

        // Copied by reading and writing: Mono's File.Copy now and then never returns from its native copy here.
        private void CopyToLocal(string file)
        {
            File.WriteAllBytes(Path.Combine(localDirectory, file), File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file)));
        }

        // The card job: the TransFirst settings file and the plug-in it names (the card-processor stand-in,
        // stubs/CardProcessor) in the local directory, as the program ships them; the stand-in reaches no
        // processor and declines the sale, its void and a credit.
        [Fact]
        public void CardPaymentVoidAndCreditAreDeclinedByTheProcessor()
        {
            foreach (string file in new[] { "TransFirst.xml", "CardProcessor.dll" })
                CopyToLocal(file);
            string declined = ((int)ETCCStatusCodes.mmDeclined).ToString();
            var manager = new VendorManager();

            IVendorSubmitPaymentResponse sale = manager.SubmitPayment(Payment(VendorType.TransFirst), localDirectory);
            Assert.Equal(declined, sale.Status);
            Assert.Equal(ValidationErrorCodes.mmNone, sale.ValidationErrorCode);

            var voided = new VendorVoidPayment { VendorProcessor = VendorType.TransFirst, VendorTransactionID = sale.VendorTransactionID, Amount = "10.00" };
            Assert.Equal(declined, manager.SubmitVoid(voided, localDirectory).Status);
            var credit = new VendorCreditPayment { VendorProcessor = VendorType.TransFirst, Amount = "10.00" };
            Assert.Equal(declined, manager.SubmitCredit(credit, localDirectory).Status);
        }

        // A card number that fails the check digit never reaches the plug-in.
        [Fact]
        public void BadCardNumberIsDeclinedBeforeThePlugIn()
        {
            WriteSettings("TransFirst.xml", "<vendor><filePath>CardProcessor.dll</filePath></vendor>");
            CopyToLocal("CardProcessor.dll");
            var payment = Payment(VendorType.TransFirst);
            payment.CardNumber = "4111111111111112";

            IVendorSubmitPaymentResponse response = new VendorManager().SubmitPayment(payment, localDirectory);

            Assert.Equal(((int)ETCCStatusCodes.MessageVendorValidationDeclineErrorCode).ToString(), response.Status);
            Assert.Equal(ValidationErrorCodes.BadCC, response.ValidationErrorCode);

            // A number typed with spaces is a bad card too.
            payment.CardNumber = "4111 1111 1111 1111";
            response = new VendorManager().SubmitPayment(payment, localDirectory);
            Assert.Equal(ValidationErrorCodes.BadCC, response.ValidationErrorCode);
        }

        // An IVR sale and an IVR credit go to the plug-in (the stand-in declines them) without a card check.
        [Fact]
        public void IvrPaymentAndCreditReachThePlugIn()
        {
            WriteSettings("TransFirst.xml", "<vendor><filePath>CardProcessor.dll</filePath></vendor>");
            CopyToLocal("CardProcessor.dll");
            string declined = ((int)ETCCStatusCodes.mmDeclined).ToString();
            var payment = Payment(VendorType.TransFirst);
            payment.PaymentMethod = PaymentMethod.IVR;
            var credit = new VendorCreditPayment { VendorProcessor = VendorType.TransFirst, Amount = "10.00", PaymentMethod = PaymentMethod.IVR };

            Assert.Equal(declined, new VendorManager().SubmitPayment(payment, localDirectory).Status);
            Assert.Equal(declined, new VendorManager().SubmitCredit(credit, localDirectory).Status);
        }

        [Fact]
        public void SettingsFileMissingOrWithoutAPlugInName()
        {
            WriteSettings("TransFirst.xml", "<vendor><name>TransFirst</name></vendor>");

            var noName = Assert.Throws<ArgumentNullException>(() => new VendorManager().SubmitVoid(new VendorVoidPayment { VendorProcessor = VendorType.TransFirst }, localDirectory));
            Assert.Equal("fileName", noName.ParamName);

            // Any other vendor reads Instamed.xml, which is not there.
            var missing = Assert.Throws<FileNotFoundException>(() => new VendorManager().SubmitPayment(Payment(VendorType.Instamed), localDirectory));
            Assert.Contains("Instamed.xml", missing.Message);
        }
    }
}
