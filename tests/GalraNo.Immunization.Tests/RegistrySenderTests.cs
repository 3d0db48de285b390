using System;
using System.Web.Services.Protocols;
using GalraNo.Interfaces.WebServiceLayer;
using RegistryServices;
using Xunit;

namespace GalraNo.Immunization.Tests
{
    /// <summary>135: the senders of immunization records to the state registries (stand-in: stubs/RegistryServices).</summary>
    public class RegistrySenderTests
    {
        private const string Vxu =
            "MSH|^~\\&|GALRANO|CLINIC1|NYCIR|NYCDOH|20260102120000||VXU^V04^VXU_V04|MSG0001|P|2.5.1\r" +
            "PID|1||12345^^^CLINIC1^MR||Rivera^Ana||20190402|F\r" +
            "RXA|0|1|20260102|20260102|08^Hep B^CVX|0.5|mL\r";

        [Fact]
        public void NycSender_SendsTheRecord_AndKeepsTheRegistryAcknowledgement()
        {
            string baseUrl = "http://127.0.0.1:" + LocalDatabase.FreePort() + "/";
            using (RegistryServer registry = new RegistryServer(baseUrl, "clinic", "secret"))
            {
                NYCImmunizationOrderService sender = new NYCImmunizationOrderService();
                sender.UserName = "clinic";
                sender.Password = "secret";
                sender.FacilityId = "CLINIC1";
                sender.WebServiceUrl = baseUrl + "nyc/CirService";
                string error = null;

                Assert.Equal(1, sender.SendData(Vxu, ref error));

                Assert.Null(error);
                Assert.Equal(new[] { Vxu.Replace("\r", "\n") }, registry.Received);
                Assert.StartsWith("MSH|^~\\&|NYCIR|NYCDOH|GALRANO|CLINIC1|", sender.responseMessage);
                Assert.Contains("|ACK^V04|MSG0001-ACK|P|2.5.1", sender.responseMessage);
                Assert.Contains("MSA|AA|MSG0001", sender.responseMessage);
            }
        }

        // The registry refuses a wrong login with a SOAP fault, which the sender does not catch.
        [Fact]
        public void NycSender_WrongPassword_RegistryFaultReachesTheCaller()
        {
            string baseUrl = "http://127.0.0.1:" + LocalDatabase.FreePort() + "/";
            using (RegistryServer registry = new RegistryServer(baseUrl, "clinic", "secret"))
            {
                NYCImmunizationOrderService sender = new NYCImmunizationOrderService();
                sender.UserName = "clinic";
                sender.Password = "wrong";
                sender.WebServiceUrl = baseUrl + "nyc/CirService";
                string error = null;

                SoapException e = Assert.Throws<SoapException>(() => sender.SendData(Vxu, ref error));
                Assert.Contains("Invalid username or password", e.Message);
                Assert.Empty(registry.Received);
            }
        }

        // I-CARE is reached over WCF with transport security: an address that is not https fails inside the call,
        // which the sender turns into -1 and an error text.
        [Fact]
        public void IllinoisSender_CallFailure_ReturnsMinusOneAndTheError()
        {
            ILImmunizationOrderService sender = new ILImmunizationOrderService();
            sender.UserName = "clinic";
            sender.Password = "secret";
            sender.WebServiceUrl = "http://127.0.0.1:" + LocalDatabase.FreePort() + "/HL7Exchange";
            string error = null;

            Assert.Equal(-1, sender.SendData(Vxu, ref error));
            Assert.StartsWith("Exception ", error);
            Assert.EndsWith(" happened when call proxy.HL7Request in ILImmunizationOrderService.SendData.", error);
        }
    }
}
