/*
 * Exports a C-CDA for a test patient with one intended recipient and checks the generated XML. The
 * test needs the NIST validation service and configures the inherited export agent before it does
 * anything else. It stores an outbound referral recipient and adds that recipient's Guid to the
 * patient's parameter XML. It then queues a continuity-of-care request and runs the agent. Finally
 * it parses the inherited message field and compares the author and recipient sections with
 * literals and with the stored recipient record.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTests
{
	[TestFixture]
    public class TestCcdaExportAgentsIntendedRecipients : TestCDAExportAgentsBase
    {

        [Test]
        public void Test_CCDA_With_IntendedRecipients()
        {
            // The service check runs first, so Assert.Ignore ends the test before any database
            // rows or queue entries are created.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCDA_With_IntendedRecipients Test Ignored as NIST validation service is down");
            }

            // The agent is loaded before its options are changed, and every later call receives
            // this same configured agentInfo.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetCcdaOptions(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(System.IO.Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList(new object[] { Helpers.TestLocation.ToString() }));
            agentInfo.Options["Systems_To_Send"] = new NGValue(new System.Collections.ArrayList(new object[] { "Orchard" }));
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();

            // The Guid returned here is the only link between the queued request and this
            // recipient.
            Guid intendedOutboundRecipientId = DBHelpers.AddOutboundReferralRecipient("unittests@direct.example", HieRecipientType.CcdRecipient, int.Parse("2210"));

            Guid patientId;
            EZDom patientDom;
            DBHelpers.LoadTestPatient(agentInfo, out patientId, out patientDom, false);
            // QueryCreateNode builds the intendedRecipients path in the patient parameters, and
            // the export reads the recipient Guid from the child added below it.
            EZNode intendedRecipientNode = patientDom.QueryCreateNode(null, @"/parameters/medicalSummary/intendedRecipients/intendedRecipient");
            intendedRecipientNode.AddChild("outboundReferralRecipientId", intendedOutboundRecipientId.ToString());

            purpose = Purpose.ContinuityOfCare;
            // The whole parameter XML, including the injected recipient, is stored with the queue
            // entry; Guid.Empty is passed for the other two ids.
            Guid serviceId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, purpose, Guid.Empty, patientDom.InnerXml);
            RunAgentAndAssertSuccess(serviceId);

            EZDom ccdDocument = new EZDom();
            ccdDocument.LoadXml(message);
            Assert.AreEqual("mailto:unittest@direct.example", ccdDocument.GetNodeValue(@"//author/assignedAuthor/telecom[starts-with(@value, 'mailto')]/@value"));
            Assert.AreEqual("UnitTests", ccdDocument.GetNodeValue(@"//informationRecipient/intendedRecipient/informationRecipient/name/family"));
            Assert.AreEqual("mailto:unittest@direct.example", ccdDocument.GetNodeValue(@"//informationRecipient/intendedRecipient/telecom[starts-with(@value, 'mailto')]/@value"));
            // Exactly two id elements are expected; the one whose root is the Direct identifier
            // must carry the recipient address as its extension.
            Assert.That(ccdDocument.GetNodes(@"//informationRecipient/intendedRecipient/id").Count, Is.EqualTo(2));
            Assert.That(ccdDocument.GetNodeValue($@"//informationRecipient/intendedRecipient/id[@root='{CodingSystem.Direct.Identifier}']/@extension"), Is.EqualTo("unittests@direct.example"));

            // The recipient is reloaded by its Guid, so the address checks compare the export with
            // stored values rather than literals.
            OutboundReferralRecipient recipient = new OutboundReferralRecipientCollection(agentInfo, intendedOutboundRecipientId)[0];

            //Organization
            EZNode organization = ccdDocument.GetNode(@"//informationRecipient/intendedRecipient/receivedOrganization/telecom");
            Assert.That(organization.GetAttributeValue("value"), Is.EqualTo("tel:+1-1234567890"));
            Assert.That(organization.GetAttributeValue("use"), Is.EqualTo("WP"));

            EZNode organizationAddress = ccdDocument.GetNode(@"//informationRecipient/intendedRecipient/receivedOrganization/addr");
            Assert.That(organizationAddress.GetNodeValue("streetAddressLine"), Is.EqualTo(recipient.ExternalPracticeAddressLine1));
            Assert.That(organizationAddress.GetNodeValue("city"), Is.EqualTo(recipient.ExternalPracticeCity));
            Assert.That(organizationAddress.GetNodeValue("state"), Is.EqualTo(recipient.ExternalPracticeState));
            Assert.That(organizationAddress.GetNodeValue("postalCode"), Is.EqualTo(recipient.ExternalPracticeZip));

            //clean-up
            DBHelpers.RemoveProviderUserReln(0, "0001");
        }


     }
}
