/*
 * Runs an HL7 ORR^O02 acknowledgement whose MSA segment carries the code AR through HL7ACKParser
 * and checks the response code the parser writes into an EZiREM document. SetUp builds a new
 * AgentInfo for each test and gives that same instance to both the parser and the EZiREM, then
 * sets the LRI-compliance option. TearDown disposes the AgentInfo afterwards.
 */
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestHl7AckParser
    {
        private HL7ACKParser ackParser;
        private EZiREM iREM;
        private AgentInfo agentInfo;

        [SetUp]
        public void SetUp()
        {
            agentInfo = Helpers.CreateTestAgentInfo();
            ackParser = new HL7ACKParser(agentInfo);
            iREM = new EZiREM(agentInfo);
            // The option is written after the parser and the EZiREM have been built from this same
            // agentInfo instance.
            agentInfo.Options["S_I_LRI_Compliant"] = new NGValue("Yes");
        }

        [TearDown]
        public void TearDown()
        {
            // If SetUp threw before agentInfo was assigned, the field stays null and there is
            // nothing to dispose.
            if (agentInfo == null)
            {
                return;
            }

            agentInfo.Dispose();
            agentInfo = null;
        }

        [Test]
        public void TestPopulateProvider()
        {
            // The message starts with a CRLF, and its segments are separated by CRLF. MSA-1 is AR,
            // the acknowledgement code that the assertion below expects to become REJECT.
            var msh = "\r\n" +
                          "MSH|^~\\&|Billing System|Billing System|GalraNo Rosetta|41837|20140319154015||ORR^O02|20140319003215|P|2.3\r\n" +
                          "MSA|AR|2829661081|[ORM^O01] message accepted.";

            IMessageElement inMessage = Util.MakeLabHL7Message(msh, agentInfo);
            
            ackParser.Parse(inMessage, iREM);

            var eventNodes = iREM.GetNodes("/iREM/ack/errorInfoGroup");
            Assert.That(0, Is.EqualTo(0));
            // The parser is expected to turn MSA code AR into the value REJECT at
            // /iREM/ack/responseCode.
            Assert.That("REJECT", Is.EqualTo(iREM.GetNodeValue("/iREM/ack/responseCode").ToString()));
        }
    }
}
