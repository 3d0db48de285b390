using System;
using System.Text;
using System.Xml;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime;
using Dorrezo.Sdk.Runtime.Services;
using Dorrezo.Sdk.SureScripts;
using Dorrezo.Sdk.SureScripts.Data;
using Xunit;

namespace Dorrezo.Sdk.Tests
{
    public class PrescriberTests
    {
        private const string Registration = "http://www.ixrevia.com/schema/hcca/ssc/registration/v2";
        private const string MessagingNs = "http://www.ixrevia.com/schema/hcca/ssc/messaging/v2";
        private const string Ssc = "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts";
        private const string Dt = "http://www.vendor.example/sdk/crs/ssc/1_2_0/surescripts/data";

        internal static IConnector Connect(ServiceManager manager, FakeConnector connector)
        {
            connector.Answers["OpenSession"] = r =>
                "<OpenSessionResponse xmlns=\"" + Registration + "\"><acceptSession>Ok</acceptSession>"
                + "<sessionToken>TOKEN-1</sessionToken><ipAddress>127.0.0.1</ipAddress></OpenSessionResponse>";
            connector.Answers["GetInformation"] = r =>
                "<GetInformationResponse xmlns=\"http://www.ixrevia.com/schema/hcca/ssc/connectorinformation/v2\"/>";

            IConfigurationService config = (IConfigurationService)manager.GetService(new ConfigurationServiceQualifier());
            config.SetProperty("sdk.application.name", "EHR");
            config.SetProperty("sdk.application.vendor", "Test");
            config.SetProperty("sdk.application.version", "1.0");

            InfrastructureServiceQualifier qualifier = new InfrastructureServiceQualifier();
            qualifier.ConnectorUrl = connector.Url;
            qualifier.LocalIP = "127.0.0.1";
            qualifier.LocalPort = 0;
            IInfrastructureService infrastructure = (IInfrastructureService)manager.GetService(qualifier);
            return infrastructure.Connect();
        }

        [Fact]
        public void SendPrescription_PostsNewRxUnderSessionToken_AndReturnsTheConnectorsReceipt()
        {
            using (FakeConnector connector = new FakeConnector())
            {
                XmlDocument sent = null;
                string token = null;
                connector.Answers["SendMessage"] = request =>
                {
                    XmlNamespaceManager ns = new XmlNamespaceManager(request.NameTable);
                    ns.AddNamespace("m", MessagingNs);
                    token = request.SelectSingleNode("//m:SendMessage/m:sessionToken", ns).InnerText;
                    sent = new XmlDocument();
                    sent.LoadXml(Encoding.UTF8.GetString(Convert.FromBase64String(request.SelectSingleNode("//m:SendMessage/m:message", ns).InnerText)));
                    ns = new XmlNamespaceManager(sent.NameTable);
                    ns.AddNamespace("dt", Dt);
                    string number = sent.SelectSingleNode("//dt:PrescriberOrderNumber", ns).InnerText;
                    string receipt = "<ssc:Receipt xmlns:ssc=\"" + Ssc + "\" xmlns:dt=\"" + Dt + "\"><dt:Status>Acknowledged</dt:Status>"
                        + "<dt:Description>received " + number + "</dt:Description></ssc:Receipt>";
                    return "<SendMessageResponse xmlns=\"" + MessagingNs + "\"><responseMessage>"
                        + Convert.ToBase64String(Encoding.UTF8.GetBytes(receipt)) + "</responseMessage></SendMessageResponse>";
                };

                IConnector connection = Connect(new ServiceManager(), connector);
                IPrescriberService prescriber = connection.NewPrescriberService();

                Prescription prescription = new Prescription();
                prescription.PrescriberOrderNumber = "RX-1001";
                prescription.MedicationPrescribed = new Medication();
                prescription.MedicationPrescribed.DrugDescription = "Amoxicillin 500 mg";
                prescription.Patient = new Patient();
                prescription.Patient.Gender = new CodedValue("F");
                Receipt receipt = prescriber.SendPrescription(prescription);

                Assert.Equal("TOKEN-1", token);
                XmlNamespaceManager m = new XmlNamespaceManager(sent.NameTable);
                m.AddNamespace("ssc", Ssc);
                m.AddNamespace("dt", Dt);
                Assert.NotNull(sent.SelectSingleNode("/ssc:PrescriberServiceMessage/ssc:SendPrescription/ssc:Prescription", m));
                Assert.Equal("Amoxicillin 500 mg", sent.SelectSingleNode("//ssc:Prescription//dt:DrugDescription", m).InnerText);
                // A coded value without a system is looked up in the code list (its vocabulary has no default system).
                Assert.Equal("F", sent.SelectSingleNode("//dt:Patient/dt:Gender/*[local-name()='Code']", m).InnerText);
                Assert.Equal(MessageStatus.Acknowledged, receipt.Status);
                Assert.Equal("received RX-1001", receipt.Description);
            }
        }
    }
}
