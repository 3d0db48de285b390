/*
 * Tests the non-public, parameterless Audit method of HL7Export by calling it through reflection.
 * Init builds an outbound, synchronous agent and creates the exporter from it with a null second
 * argument. It also prepares a delete-demographics iREM carrying an MRN and an external system ID.
 * The two negative tests expect Audit to return false when UseAudit is unset or No. The positive
 * test sets the audit repository options, puts the iREM into the exporter and expects true.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	[TestFixture]
	public class TestHL7Export
	{
		private AgentInfo agentInfo;
		private GalraNo.Interfaces.DTL.HL7Export hl7Export;
		private EZiREM iREM;

		[SetUp]
		public void Init()
		{
			// Connection values come from the DBInfo singleton; the direction and processing type
			// given here hold for every test in this fixture.
			agentInfo = new GalraNo.Interfaces.Common.AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, Common.AgentBehaviorInfo.DirectionEnum.OutBound_Bidirectional, Common.AgentBehaviorInfo.DTLFormatEnum.Other, Common.AgentBehaviorInfo.ProcessingTypeEnum.Synchronous);
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			agentInfo.Options["Practice_Id"] = new NGValue("0001");
			agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");

			// The tests add audit options to this same agentInfo after the exporter exists, before
			// invoking Audit.
			hl7Export = new GalraNo.Interfaces.DTL.HL7Export(agentInfo, null);

			// Only Test_Audit_AuditOn puts this iREM into the exporter; the other tests leave the
			// exporter without it.
			iREM = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
			iREM.SetNodeValue("/iREM/header/purpose", Purpose.DeleteDemographics.ToString());
			iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/mrn", "1234");
			iREM.SetNodeValue("/iREM/header/externalSystem/id/@externalID", "1.2.3.4");
		}

		/// <summary>
		/// Nothing to release, since Init assigns every field again before each test.
		/// </summary>
		[TearDown]
		public void TearDown()
		{
		}

		[Test]
		public void Test_Audit_AgentDoesNotAudit()
		{
			// should not audit for non Incoming Agents
			System.Reflection.MethodInfo method = typeof(GalraNo.Interfaces.DTL.HL7Export).GetMethod("Audit", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance, null, new Type[0], null);
			// Invoke returns the result boxed as object; the cast unboxes it to bool.
			bool result = (bool)method.Invoke(hl7Export, new object[0]);

			Assert.IsTrue(!result);
		}

		[Test]
		public void Test_Audit_AuditOff()
		{
			agentInfo.Options["UseAudit"] = new NGValue("No");
			System.Reflection.MethodInfo method = typeof(GalraNo.Interfaces.DTL.HL7Export).GetMethod("Audit", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance, null, new Type[0], null);
			bool result = (bool)method.Invoke(hl7Export, new object[0]);

			Assert.IsTrue(!result);
		}

		// this test sends an actual audit
		[Test]
		public void Test_Audit_AuditOn()
		{
			agentInfo.Options["UseAudit"] = new NGValue("Yes");
			agentInfo.Options["AuditRepositoryIP"] = new NGValue("127.0.0.1");
			agentInfo.Options["AuditRepositoryPort"] = new NGValue("514");
			agentInfo.Options["Sending_Facility"] = new NGValue("GalraNo Clinic");
			agentInfo.Options["Sending_Application"] = new NGValue("Rosetta");
			agentInfo.Options["Receiving_Facility"] = new NGValue("RHIO");
			agentInfo.Options["Receiving_Application"] = new NGValue("PIX Manager");
			agentInfo.Options["AuditTransportType"] = new NGValue("UDP");
			agentInfo.Options["AuditConnectionTimeout"] = new NGValue("10000");
			// The iREM field is looked up on HL7Export's base type rather than on HL7Export
			// itself; SetValue then fills it on this exporter so Audit can read the message.
			System.Reflection.FieldInfo field = hl7Export.GetType().BaseType.GetField("iREM", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
			field.SetValue(hl7Export, iREM);

			System.Reflection.MethodInfo method = typeof(GalraNo.Interfaces.DTL.HL7Export).GetMethod("Audit", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance, null, new Type[0], null);
			bool result = (bool)method.Invoke(hl7Export, new object[0]);

			Assert.IsTrue(result);
		}
	}
}
