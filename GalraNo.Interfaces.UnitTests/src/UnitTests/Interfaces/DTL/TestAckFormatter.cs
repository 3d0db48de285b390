/*
 * Checks how HL7ACKFormatter fills MSH MessageType/MessageStructure on acknowledgement messages.
 * The result depends on the agent's HL7_Version option, its SEND_MESSAGETYPE_MESSAGESTRUCTURE
 * option and the message type. Before each test, Init loads an existing agent and builds one
 * general acknowledgement iREM, a Symphonia message factory and the formatter, all from that same
 * agentInfo. Each test then writes the two options, creates a fresh message through the factory
 * and may preset a trigger event. It runs Format with the shared iREM and reads the structure
 * field back.
 */
using Dravonix.Symphonia3;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	/// <summary>
	/// Derives from the shared HL7 import/export fixture, which supplies agentInfo, the agent name
	/// constant and the NGValue_ option values used by every test here.
	/// </summary>
	[TestFixture]
	public class TestAckFormatter:TestHL7ImportExportAgentsBase
	{
		/// <summary>
		/// Acknowledgement source passed to every Format call; Init rebuilds it before each test,
		/// so no test sees another test's changes to it.
		/// </summary>
		EZiREM iRem;
		/// <summary>
		/// Formatter under test, constructed in Init only after agentInfo has been loaded.
		/// </summary>
		HL7ACKFormatter Hl7AckFormatter;
		/// <summary>
		/// Supplies the factory that GetMessage uses to create empty messages by type.
		/// </summary>
		protected Symphonia symphonia;
		[SetUp]
		public void Init()
		{
			// Each test starts from the agent as this helper returns it, then writes only the two
			// options it needs.
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
			// Must run after agentInfo is set, because the iREM is constructed from it.
			CreateGeneralAckIrem();
			// The factory is built from the HL7v25.pcf file; the 2.3 tests below use this same
			// factory and change only the HL7_Version option.
			symphonia = new Symphonia(agentInfo, "HL7v25.pcf");
			// The formatter gets the same agentInfo object that each test modifies afterwards.
			Hl7AckFormatter = new HL7ACKFormatter(agentInfo);        
		}
		/// <summary>
		/// Builds a successful acknowledgement: purpose Ack, the ID of the acknowledged message,
		/// response code SUCCESS with matching text, and a clinical data type external ID.
		/// </summary>
		private void CreateGeneralAckIrem()
		{
			iRem = new GalraNo.Interfaces.Common.EZiREM(agentInfo);
			iRem.SetNodeValue("/iREM/header/purpose", GalraNo.Interfaces.Common.Purpose.Ack.ToString());
			iRem.SetNodeValue("/iREM/ack/originalID", "111420051124");
			iRem.SetNodeValue("/iREM/ack/responseText", "Success");
			iRem.SetNodeValue("/iREM/ack/responseCode", "SUCCESS");
			iRem.SetNodeValue("/iREM/ack/clinicalDataTypeExternalID", "9");
		}

		/// <summary>
		/// Returns a new message of the given type (ACK or MFK here); the tests read and write its
		/// MSH MessageType fields by path.
		/// </summary>
		private IMessageElement GetMessage(string messageType)
		{
			return symphonia.SymphoniaFactory.CreateMessage(messageType);
		}

		/// <summary>
		/// Version 2.5 with the option on: an ACK with no trigger event gets the structure ACK.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_Ack_Without_TriggerEvent()
		{
			// Both options are written after Init built the formatter, so the assertion depends on
			// Format reading them from the shared agentInfo when it runs.
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			IMessageElement message = GetMessage("ACK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("ACK"));
		}
		/// <summary>
		/// Same as the previous test with the option off: the structure reads as an empty string,
		/// so under 2.5 the option alone decides whether it is written.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_Ack_Without_TriggerEvent_And_Option()
		{
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_No;
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			IMessageElement message = GetMessage("ACK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo(""));
		}
		/// <summary>
		/// Presetting trigger event A31 does not change the result: an ACK still gets exactly ACK
		/// as its structure.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_Ack_With_TriggerEvent()
		{
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			IMessageElement message = GetMessage("ACK");
			// The trigger is set on the message before Format, so the formatter sees it while
			// choosing the structure.
			message.GetElementAt("MSH/MessageType/TriggerEvent").Value = "A31";
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("ACK"));
		}
		/// <summary>
		/// With trigger A31 and the option off the structure is empty, the same as without a
		/// trigger.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_Ack_With_TriggerEvent_No_Option()
		{
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_No;
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			IMessageElement message = GetMessage("ACK");
			message.GetElementAt("MSH/MessageType/TriggerEvent").Value = "A31";
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo(""));
		}
		/// <summary>
		/// Under version 2.3 an ACK gets no structure even with the option on; the matching 2.5
		/// test expects ACK.
		/// </summary>
		[Test]
		public void Test_HL7_23_Message_Structure_For_Ack()
		{
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			agentInfo.Options["HL7_Version"] = NGValue_2_3;
			IMessageElement message = GetMessage("ACK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo(""));
		}
		/// <summary>
		/// Version 2.3 with the option off is also empty, so for ACK under 2.3 the option makes no
		/// difference.
		/// </summary>
		[Test]
		public void Test_HL7_23_Message_Structure_For_Ack_No_Option()
		{
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_No;
			agentInfo.Options["HL7_Version"] = NGValue_2_3;
			IMessageElement message = GetMessage("ACK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo(""));
		}
		/// <summary>
		/// MFK under 2.5 with the option on gets MFK_M01 even though no trigger event was set.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_MFK_Ack_Without_Trigger_Events()
		{
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			IMessageElement message = GetMessage("MFK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));
		}
		/// <summary>
		/// With the option off MFK gets no structure under 2.5, as ACK does.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_MFK_Ack_Without_Trigger_Events_No_Option()
		{
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_No;
			IMessageElement message = GetMessage("MFK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo(""));
		}
		/// <summary>
		/// Trigger events M01 through M11 each expect the single structure MFK_M01; every block
		/// creates a fresh message, so no earlier Format result is read back.
		/// </summary>
		[Test]
		public void Test_HL7_25_Message_Structure_For_MFK_Ack_With_Trigger_Events()
		{
			agentInfo.Options["HL7_Version"] = NGValue_2_5;
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			IMessageElement message = GetMessage("MFK");
			message.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M01";
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));


			// M02 still yields MFK_M01, so the structure does not take the trigger event's code.
			IMessageElement message002 = GetMessage("MFK");
			message002.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M02";
			Hl7AckFormatter.Format(message002,iRem);
			IMessageElement MSH002 = message002.GetElementAt("MSH");
			Assert.That(MSH002.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message003 = GetMessage("MFK");
			message003.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M03";
			Hl7AckFormatter.Format(message003,iRem);
			IMessageElement MSH003 = message003.GetElementAt("MSH");
			Assert.That(MSH003.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message004 = GetMessage("MFK");
			message004.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M04";
			Hl7AckFormatter.Format(message004,iRem);
			IMessageElement MSH004 = message004.GetElementAt("MSH");
			Assert.That(MSH004.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message005 = GetMessage("MFK");
			message005.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M05";
			Hl7AckFormatter.Format(message005,iRem);
			IMessageElement MSH005 = message005.GetElementAt("MSH");
			Assert.That(MSH005.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message006 = GetMessage("MFK");
			message006.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M06";
			Hl7AckFormatter.Format(message006,iRem);
			IMessageElement MSH006 = message006.GetElementAt("MSH");
			Assert.That(MSH006.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message007 = GetMessage("MFK");
			message007.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M07";
			Hl7AckFormatter.Format(message007,iRem);
			IMessageElement MSH007 = message007.GetElementAt("MSH");
			Assert.That(MSH007.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message008 = GetMessage("MFK");
			message008.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M08";
			Hl7AckFormatter.Format(message008,iRem);
			IMessageElement MSH008 = message008.GetElementAt("MSH");
			Assert.That(MSH008.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message009 = GetMessage("MFK");
			message009.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M09";
			Hl7AckFormatter.Format(message009,iRem);
			IMessageElement MSH009 = message009.GetElementAt("MSH");
			Assert.That(MSH009.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			// Two-digit triggers such as M10 and M11 give the same MFK_M01 as M01 to M09.
			IMessageElement message010 = GetMessage("MFK");
			message010.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M10";
			Hl7AckFormatter.Format(message010,iRem);
			IMessageElement MSH010 = message010.GetElementAt("MSH");
			Assert.That(MSH010.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message011 = GetMessage("MFK");
			message011.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M11";
			Hl7AckFormatter.Format(message011,iRem);
			IMessageElement MSH011 = message011.GetElementAt("MSH");
			Assert.That(MSH011.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

		}
		/// <summary>
		/// Unlike ACK, MFK under 2.3 with the option on still gets MFK_M01, so in these tests the
		/// empty 2.3 result holds for ACK only.
		/// </summary>
		[Test]
		public void Test_HL7_23_Message_Structure_For_MFK_Ack_Without_Trigger_Events()
		{
			agentInfo.Options["HL7_Version"] = NGValue_2_3;
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			IMessageElement message = GetMessage("MFK");
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));
		}
		/// <summary>
		/// Repeats the M01 to M11 sweep under 2.3; every case expects MFK_M01, matching the 2.5
		/// results.
		/// </summary>
		[Test]
		public void Test_HL7_23_Message_Structure_For_MFK_Ack_With_Trigger_Events()
		{
			agentInfo.Options["HL7_Version"] = NGValue_2_3;
			agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
			IMessageElement message = GetMessage("MFK");
			message.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M01";
			Hl7AckFormatter.Format(message,iRem);
			IMessageElement MSH = message.GetElementAt("MSH");
			Assert.That(MSH.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));


			IMessageElement message002 = GetMessage("MFK");
			message002.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M02";
			Hl7AckFormatter.Format(message002,iRem);
			IMessageElement MSH002 = message002.GetElementAt("MSH");
			Assert.That(MSH002.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message003 = GetMessage("MFK");
			message003.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M03";
			Hl7AckFormatter.Format(message003,iRem);
			IMessageElement MSH003 = message003.GetElementAt("MSH");
			Assert.That(MSH003.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message004 = GetMessage("MFK");
			message004.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M04";
			Hl7AckFormatter.Format(message004,iRem);
			IMessageElement MSH004 = message004.GetElementAt("MSH");
			Assert.That(MSH004.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message005 = GetMessage("MFK");
			message005.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M05";
			Hl7AckFormatter.Format(message005,iRem);
			IMessageElement MSH005 = message005.GetElementAt("MSH");
			Assert.That(MSH005.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message006 = GetMessage("MFK");
			message006.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M06";
			Hl7AckFormatter.Format(message006,iRem);
			IMessageElement MSH006 = message006.GetElementAt("MSH");
			Assert.That(MSH006.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message007 = GetMessage("MFK");
			message007.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M07";
			Hl7AckFormatter.Format(message007,iRem);
			IMessageElement MSH007 = message007.GetElementAt("MSH");
			Assert.That(MSH007.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message008 = GetMessage("MFK");
			message008.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M08";
			Hl7AckFormatter.Format(message008,iRem);
			IMessageElement MSH008 = message008.GetElementAt("MSH");
			Assert.That(MSH008.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message009 = GetMessage("MFK");
			message009.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M09";
			Hl7AckFormatter.Format(message009,iRem);
			IMessageElement MSH009 = message009.GetElementAt("MSH");
			Assert.That(MSH009.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message010 = GetMessage("MFK");
			message010.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M10";
			Hl7AckFormatter.Format(message010,iRem);
			IMessageElement MSH010 = message010.GetElementAt("MSH");
			Assert.That(MSH010.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));

			IMessageElement message011 = GetMessage("MFK");
			message011.GetElementAt("MSH/MessageType/TriggerEvent").Value = "M11";
			Hl7AckFormatter.Format(message011,iRem);
			IMessageElement MSH011 = message011.GetElementAt("MSH");
			Assert.That(MSH011.GetElementAt("MessageType/MessageStructure").Value, Is.EqualTo("MFK_M01"));
		}
	}
}
