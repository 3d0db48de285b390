/*
 * Tests that ChargeCollector filters charge queue entries by the Provider_To_Send agent option.
 * Init runs before each test: it builds an outbound realtime agent and an iREM document with an
 * active practice, an enterprise id and one encounter node that carries the encounter's provider,
 * and it adds a patient and an encounter to the database. Each test then sets Provider_To_Send,
 * adds a procedure and a Pending charge queue entry tied to that provider, reloads the entry and
 * runs Collect. It then checks the entry's state and the document. TearDown removes the test
 * patient by last name and disposes the agent.
 */
using System;
using System.Collections;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;

using Galrano.Interfaces.Controls;



namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
	[TestFixture]
	public class TestChargeCollector
	{
		/// <summary>
		/// Init rebuilds these before every test and TearDown disposes the agent, so no test sees
		/// another's state; the ids tie the database rows, the queue entry and the iREM encounter
		/// node together.
		/// </summary>
		private AgentInfo agentInfo;
		private EZiREM iREM;
		private Guid personId;
		private Guid encounterId;
		private Guid providerId;
		private Guid clinicalId;

		[SetUp]
		public void Init()
		{
			agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Outbound, AgentBehaviorInfo.DTLFormatEnum.Unsupported, AgentBehaviorInfo.ProcessingTypeEnum.Realtime);
			agentInfo.Options["Practice_Id"] = new NGValue("0001");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
			// An empty list is stored for Location_To_Send instead of leaving the option absent.
			agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList());

			agentInfo.Options["Export_Charge"] = new NGValue("Yes");

			iREM = new EZiREM(agentInfo);
			// The path predicate picks the practice node to find or create, and the attribute is
			// then set on it explicitly so the node carries active='Y'.
			EZNode node = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
			node.SetNodeValue("id", "0001");
			node.SetAttribute("active", "Y");
			iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");

			personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestChargeCollector", false);
			encounterId = DBHelpers.AddEncounter(agentInfo, personId);
			// Mirrors the database encounter in the document, using the same encounter id and
			// DBHelpers.ProviderId as its provider.
			node = iREM.CreateNode(null, "/iREM/encounters/encounter");
			node.AddChild("id", encounterId.ToString());
			providerId = DBHelpers.ProviderId;
			EZNode provider = node.AddChild("provider");
			provider.AddChild("id", providerId.ToString());
		}

		[TearDown]
		public void TearDown()
		{
			// The patient is removed by Helpers.LastName, the same name Init used to add it.
			DBHelpers.RemovePatient(Helpers.LastName);
			if (agentInfo != null)
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		[Test]
		public void Test_ChargeCollector_Ignores_Queue_Entry_When_Provider_For_Export_Does_Not_Contain_Encounter_Provider()
		{
			iREM.SetNodeValue("/iREM/header/purpose", Purpose.Charge.ToString());

			// Set interface's provider for export with uninvolved provider
			agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList() { Guid.NewGuid().ToString() });

			clinicalId = DBHelpers.AddPatientProcedure4(agentInfo, personId, encounterId);

			// The entry is created Pending for practice 0001 and tied to providerId, the
			// encounter's provider, which is absent from the random one-item list set above.
			Guid queueId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.Charge, clinicalId, null, null, QueueEntryState.State.Pending, "0001", "", null, providerId);
			QueueEntryCollection chargeColl = new QueueEntryCollection(agentInfo, queueId);
			QueueEntry chargeEntry = chargeColl[0];
			ChargeCollector collector = new ChargeCollector(agentInfo);
            collector.Collect(iREM, chargeEntry);

			// State is compared as a string against the Ignored enum name, and the comment text
			// confirms the provider filter was the cause.
			Assert.IsTrue(chargeEntry.State == QueueEntryState.State.Ignored.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
            Assert.IsTrue(chargeEntry.Comments.Contains("does not match any providers in the providers to send option"));
		}

		[Test]
		public void Test_ChargeCollector_Allows_Queue_Entry_When_Provider_For_Export_Contains_Encounter_Provider()
		{
			iREM.SetNodeValue("/iREM/header/purpose", Purpose.Charge.ToString());

			// Set interface's provider for export with deserving provider
			agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList() { providerId.ToString(), Guid.NewGuid().ToString() });
            // Maps charge transaction names to codes; only this test sets it, because here Collect
            // is expected to go on and fill in procedures.
            agentInfo.Options["Charge_Transaction_Type"] = new NGValue(new KeyValueCollection(
                new Hashtable
                {
                    { "Charge", "CG" },
                    { "Update", "AJ" },
                    { "Credit", "DT" },
                    { "Payment", "PY" }
                }));            

			clinicalId = DBHelpers.AddPatientProcedure4(agentInfo, personId, encounterId);

			Guid queueId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.Charge, clinicalId, null, null, QueueEntryState.State.Pending, "0001", "", null, providerId);
			QueueEntryCollection chargeColl = new QueueEntryCollection(agentInfo, queueId);
			QueueEntry chargeEntry = chargeColl[0];
			ChargeCollector collector = new ChargeCollector(agentInfo);
            collector.Collect(iREM, chargeEntry);

            // Passing means the entry got past the provider filter, since providerId is in the
            // list, and Collect added at least one procedure node under the encounter.
            Assert.IsTrue(chargeEntry.State != QueueEntryState.State.Ignored.ToString(), "Expected a QueueEntryState.State Not Equal To 'IGNORED'!");
            Assert.IsTrue(iREM.GetNodes("/iREM/encounters/encounter/procedures/procedure").Count > 0, "Expected at least 1 //encounter/procedures/procedure node, but none were found!");
		}
	}
}
