/*
 * Tests that HL7PracticeParser reads an ADT A28 message whose MSH sending facility carries an NPI
 * component. With the practice ID type set to NPI, it writes exactly one practice into the iREM
 * header.
 */
using System;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	[TestFixture]
	public class TestHL7PracticeParser
	{
		HL7PracticeParser practiceParser;
		EZiREM iREM;
		private AgentInfo agentInfo;

		[SetUp]
		public void SetUp()
		{
			agentInfo = Helpers.CreateTestAgentInfo();
			practiceParser = new HL7PracticeParser(agentInfo);
			// The test replaces this iREM with one from Util.SetupIRem for the Patient purpose
			// before it parses.
			iREM = new EZiREM(agentInfo);
		}

		[TearDown]
		public void TearDown()
		{
			if (agentInfo == null) return;

			agentInfo.Dispose();
			agentInfo = null;
		}

		[Test]
		public void TestGetImportedPractice_Practice_NPI()
		{
			string message = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^NPI|Billing System|Billing System|20061120132621||ADT^A28|1238525698|P|2.3|
EVN|A28|20061120132621|
PID|||4563835<LastName>|123|<LastName>^Run_ADTA28^||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||5555552200|||M||00000011965|123-45-6789|||
PD1||||1|
"
			);
			// Both options select NPI-based practice matching before the message is built and
			// parsed.
			agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("Practice_NPI");
			agentInfo.Options["Practice_Options"] = new NGValue("PracticeNPI");
			IMessageElement root = Util.MakeHL7Message(message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.Patient);
			practiceParser.Parse(root, iREM);

			//Practice imported
			EZNodeList practiceNodes = iREM.GetNodes("/iREM/header/practices");
			Assert.That(1, Is.EqualTo(practiceNodes.Count));
			Assert.That("0001", Is.EqualTo(practiceNodes[0].GetNodeValue("practice/id")));
		}
	}
}
