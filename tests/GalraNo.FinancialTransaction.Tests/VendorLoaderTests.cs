using System;
using System.IO;
using GalraNo.Epm.Components.PaymentProcessing.Vendors.Contracts;
using GalraNo.Epm.Components.PaymentProcessing.Vendors.Manager;
using Xunit;

namespace GalraNo.FinancialTransaction.Tests
{
    // The payment vendor loader (096): the vendor's settings file in the local directory names the
    // processor plug-in, which is loaded from that directory. No processor plug-in is to be had, so
    // the load finds nothing. The loader changes the process working directory; each test restores it.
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

        [Fact]
        public void PaymentStopsAtTheLoadOfAPlugInThatIsNotThere()
        {
            WriteSettings("TransFirst.xml", "<vendor><filePath>TransFirstProcessor.dll</filePath></vendor>");

            var ex = Assert.Throws<ArgumentNullException>(() => new VendorManager().SubmitPayment(Payment(VendorType.TransFirst), localDirectory));

            Assert.Equal("assembly", ex.ParamName);
            Assert.Equal(Path.GetFullPath(localDirectory), Path.GetFullPath(Directory.GetCurrentDirectory()));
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
