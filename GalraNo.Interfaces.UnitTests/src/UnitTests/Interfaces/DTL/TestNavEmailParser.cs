/*
 * NUnit test for NavEmailParser: it parses a sample message from a file into an iREM and checks
 * the fields under /iREM/documentAvailabilityNotification. These are the one recipient, sender,
 * recommended registry id, signature id, acknowledgement address and the count of document ids.
 * SetUp builds a fresh agent, parser and iREM for each test, and TearDown disposes the agent.
 */
using System;
using System.IO;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestNavEmailParser
    {
        #region Setup and Teardown
        NavEmailParser navEmailParser;
        EZiREM iREM;
        AgentInfo agentInfo;

        [SetUp]
        public void SetUp()
        {
            this.agentInfo = GalraNo.Interfaces.UnitTest.Helpers.CreateTestAgentInfo();
            navEmailParser = new NavEmailParser(this.agentInfo);
            iREM = new EZiREM(this.agentInfo);
        }

        [TearDown]
        public void TearDown()
        {
            // Guards against a SetUp that failed before the agent was assigned, so TearDown does
            // not dispose null.
            if (this.agentInfo == null)
                return;

            this.agentInfo.Dispose();
            this.agentInfo = null;
        }
        #endregion
        [Test]
        public void ShouldParseNavEmailMessage()
        {
            // The path is relative, so TestFiles\NavSample.txt must be present under the test
            // run's working directory.
            string message = File.ReadAllText("TestFiles\\NavSample.txt");
            navEmailParser.Parse(this.iREM, message);
            EZNode iREMNode = iREM.GetNode("/iREM/documentAvailabilityNotification");

            EZNodeList recipients = iREMNode.GetNodes("recipients/emailTo");
            // Exactly one emailTo node is expected under recipients.
            Assert.That(1, Is.EqualTo(recipients.Count));
            Assert.That("to@mailhost.example", Is.EqualTo(recipients[0].InnerText));

            Assert.That("from@mailhost.example", Is.EqualTo(iREMNode.GetNodeValue("emailFrom")));
            Assert.That("urn:oid:1.3.983249923.1234.3", Is.EqualTo(iREMNode.GetNodeValue("recommendedRegistryId")));
            Assert.That("signatureID", Is.EqualTo(iREMNode.GetNodeValue("signatureId")));
            Assert.That("pseudouser@bogus.site", Is.EqualTo(iREMNode.GetNodeValue("sendAcknowledgementTo")));

            EZNodeList ids = iREMNode.GetNodes("documentIds/documentId");
            // The sample is expected to yield three documentId nodes; their values are not
            // checked.
            Assert.That(3, Is.EqualTo(ids.Count));
        }
    }
}
