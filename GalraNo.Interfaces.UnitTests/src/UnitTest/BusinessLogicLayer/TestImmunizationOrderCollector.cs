using NUnit.Framework;
using GalraNo.Interfaces.Common;
using System.Collections;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using System;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
	[TestFixture]
	public class TestImmunizationOrderCollector
	{
		#region Private Members

		private AgentInfo agentInfo = null;
		private EZiREM iRem = null;

		#endregion

		#region SetUp

		[SetUp]
		public void Init()
		{
			// Removes any patients left under the shared test last name by earlier runs. Every
			// test adds a new patient with that name.
			DBHelpers.RemovePatient(Helpers.LastName);

			// A fresh AgentInfo is built for each test, because tests overwrite its Options and
			// TearDown disposes it.
			agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Export, AgentBehaviorInfo.DTLFormatEnum.NA, AgentBehaviorInfo.ProcessingTypeEnum.NA);

			agentInfo.Options["External_System_Name"] = new GalraNo.Core.NGValue("Pennsylvania");
			agentInfo.Options["Interface_User_Id"] = new GalraNo.Core.NGValue(0);
			agentInfo.Options["Practice_Id"] = new GalraNo.Core.NGValue("0001");
			agentInfo.Options["Practice_Options"] = new GalraNo.Core.NGValue("CrossReference");
			agentInfo.Options["Provider_ID_Option"] = new GalraNo.Core.NGValue("National Provider ID");
			agentInfo.Options["Time_Zone"] = new GalraNo.Core.NGValue("Pacific Standard Time");
			agentInfo.Options["Enable_Advanced_Audit"] = new GalraNo.Core.NGValue("Yes");
			agentInfo.Options["Database_Query_Timeout"] = new GalraNo.Core.NGValue("60");
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList());
			agentInfo.Options["Export_Billable_Encounter"] = new GalraNo.Core.NGValue("No");
			agentInfo.Options["Export_Clinical_Encounter"] = new GalraNo.Core.NGValue("Yes");
			agentInfo.Options["Use_Mstr_List_Xref"] = new GalraNo.Core.NGValue("No");
			agentInfo.Options["Use_Code_Xref"] = new GalraNo.Core.NGValue("No");
			agentInfo.Options["SEND_ENC_BILLABLETIMESTAMP"] = new GalraNo.Core.NGValue("Yes");
			agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new GalraNo.Core.NGValue("No");

			agentInfo.Options["GroupVaccinesInMessage"] = new GalraNo.Core.NGValue("ByOrder");
			agentInfo.Options["EXPORT_MINORS_ONLY"] = new GalraNo.Core.NGValue("No");
			agentInfo.Options["Export_Patient_Encounter"] = new GalraNo.Core.NGValue(true);
			agentInfo.Options["Export_Changed_By_Interface"] = new GalraNo.Core.NGValue(false);
			agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new GalraNo.Core.NGValue("SendAlways");
			agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = new GalraNo.Core.NGValue(true);

			var sendSystems = new ArrayList { "Pennsylvania" };
			agentInfo.Options["Systems_To_Send"] = new GalraNo.Core.NGValue(sendSystems);

			// This iREM is replaced right away by CreateDefaultIrem. Each test then calls
			// CreateDefaultIrem again before it collects anything.
			iRem = new EZiREM(agentInfo);
			iRem.SetNodeValue("/iREM/header/purpose", "ImmunizationOrder");
			iRem.CreateNode("/iREM/encounters/encounter/immunizationOrders/immunizationOrder");
			CreateDefaultIrem();
		}

		#endregion

		#region Private Methods

		private void CreateDefaultIrem()
		{
			iRem = new EZiREM(agentInfo);
			iRem.SetNodeValue("/iREM/header/purpose", "ImmunizationOrder");
			iRem.CreateNode("/iREM/encounters/encounter/immunizationOrders/immunizationOrder");
		}

		/// <summary>
		/// Setup the date replacement options.
		/// </summary>
		void SetupDateReplaceOptions(int? month = null, int? day = null)
		{
			// Both values are needed to build a replacement table. If either one is missing, an
			// empty Hashtable is stored, so the collector sees the option as present with no
			// defaults, and incomplete dates stay empty.
			if (!month.HasValue || !day.HasValue)
				agentInfo.Options["IMM_ADMIN_DATE_REPLACEMENTS"] = new GalraNo.Core.NGValue(new Hashtable());
			else
			{
				// The keys must match the names the collector reads from
				// IMM_ADMIN_DATE_REPLACEMENTS. The values are boxed int? objects, not strings.
				var settings = new Hashtable
				{
					{ "DefaultAdministeredMonth", month },
					{ "DefaultAdministeredDay", day }
				};

				agentInfo.Options["IMM_ADMIN_DATE_REPLACEMENTS"] = new GalraNo.Core.NGValue(settings);
			}
		}

		#endregion

		#region TearDown

		[TearDown]
		public void TearDown()
		{
			if (agentInfo != null)
			{
				// Disposes the AgentInfo and clears the field. Init always builds a new one, so no
				// test sees options set by another test.
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		#endregion

		#region Cancelled Order

		#region Test_ImmunizationOrderCollectorCancelledOrder

		[Test]
		public void Test_ImmunizationOrderCollectorCancelledOrder()
		{
			CreateDefaultIrem();

			//Setup test :	set location(s) and provider(s) to send,				
			//				create encounter with location and provider, 
			//				then create a immunization order with 3 cancelled vaccines and send all.
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { new Guid("B093D562-0410-4668-81D5-FB4C1E7E47F2").ToString() });
			// DBHelpers.ProviderId is in the list, so this entry passes the provider filter and
			// stays WORKABLE.
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { DBHelpers.ProviderId.ToString() });
			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorCancelledOrder");
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			var immunizationOrderID = DBHelpers.AddCancelledImmunizationOrderThreeVaccinesSendAll(agentInfo, patientId, encounterId);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immunizationOrderID);
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			//Create Collectors necessary and Collect
			EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
			// The EncounterCollector must run first, because it fills the encounter node that
			// ImmunizationOrderCollector then adds to.
			encounterCollector.Collect(iRem, queueEntry);

			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			//Verify queue entry was populated and the vaccine actStatus is 'D'
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.WORKABLE.ToString());
			// A cancelled vaccine must be collected with actStatus "D". Only the first
			// orderedVaccine node is read.
			Assert.AreEqual("D", iRem.GetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/actStatus"));
		}

		#endregion

		#endregion

		#region Providers For Export

		#region Test_ImmunizationOrderCollector_IgnoresQueueEntryWhen_ProviderForExport_OptionDoesNot_ContainEncounterProvider

		/// <summary>
		/// TFS ID #28774: Provider_Id For Imm Order of an Encounter Not Selected in Interface
		/// 
		/// Confirm that when 'Provider To Send' option does not contain the encounter's provider id
		/// that the queue entry is marked as IGNORED.
		/// </summary>
		[Test]
		public void Test_ImmunizationOrderCollector_IgnoresQueueEntryWhen_ProviderForExport_OptionDoesNot_ContainEncounterProvider()
		{
			//Create a new default irem, to ensure next Collector runs will have a fresh irem
			CreateDefaultIrem();

			// Setup options:
			// ** Location_To_Send option will be the default option 
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { new Guid("B093D562-0410-4668-81D5-FB4C1E7E47F2").ToString() });
			// ** Provider_To_Send option will exclude the provider needed to export an encounters that has an immunization order
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { Guid.NewGuid().ToString() });

			// Setup Database Scenario:
			// ** these methods will save everything to a temp patient, and schedule a entry, and finally return
			// 	  the queue entry id
			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorProviderToSend");
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            var immunizationOrderID = DBHelpers.AddCancelledImmunizationOrderThreeVaccinesSendAll(agentInfo, patientId, encounterId);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immunizationOrderID);

			// Create an instance of the Queue that was added to the database and set 
			// the queue entry as the first item in the queue
			//
			// ** the first item in the que is the entry we will use to beging processing
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			//
			// Starts processing the encounter
			//
			
			// Build the iRem manually, instead of running the EncounterCollector, since the EncounterCollector
			// successfully builds the iRem and thus hides the IGNORED required by this test.
			var encounterNode = iRem.CreateNode(null, "/iREM/encounters/encounter");
            encounterNode.AddChild("id", encounterId.ToString());
			var providerId = DBHelpers.ProviderId;
			var providerNode = encounterNode.AddChild("provider");
			providerNode.AddChild("id", providerId.ToString());
			
			// Start Immunization Order Collection
			// ** This is where the Immunization order will be skipped solely based on the
			//	  provider contexts not being present
			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.IGNORED.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
			// The skip reason must name the 'Providers For Export' option. This proves the entry
			// was ignored by the provider filter and not by some other check.
			Assert.IsTrue(queueEntry.Comments.Contains("'Providers For Export'")); 
		}

		#endregion

		#endregion

		#region Locations For Export

		#region Test_ImmunizationOrderCollector_ExportHistoricalVaccineRegardlesOfLocationList

		/// <summary>
		/// TFS ID #2225043:
		/// 
		/// Confirm that when 'Location To Send' option does not contain a lab location id
		/// that an immunization order will not be 'IGNORED'
		/// </summary>
		[Test]
		public void Test_ImmunizationOrderCollector_ExportHistoricalVaccineRegardlesOfLocationList()
		{
			//Create a new default irem, to ensure next Collector runs will have a fresh irem
			CreateDefaultIrem();
			SetupDateReplaceOptions(); 

			// Setup options:
			// Location_To_Send option only contains a lab location
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { new Guid("50387E48-45A5-446E-8E53-C8AA0EE52133").ToString() });
			// Provider_To_Send option will be default option 
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });

			// Setup Database Scenario:
			// ** these methods will save everything to a temp patient, and schedule a entry, and finally return
			// 	  the queue entry id
			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorExportHistoricalVaccineRegardlesOfLocationList");
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			var immunizationOrderID = DBHelpers.AddImmunizationOrderWithHistoricalVaccineNoLocationNoProvider(agentInfo, patientId, encounterId);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immunizationOrderID);

			// Create an instance of the Queue that was added to the database and set 
			// the queue entry as the first item in the queue
			//
			// ** the first item in the que is the entry we will use to beging processing
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			//
			// Starts processing the encounter
			//

			EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State != QueueEntryState.State.IGNORED.ToString());
		}

		#endregion

		#endregion

		#region Providers For Export

		#region Test_ImmunizationOrderCollector_ExportHistoricalVaccineRegardlesOfProviderList

		/// <summary>
		/// TFS ID #2225043:
		/// 
		/// Confirm that when 'Provider To Send' option only contains a non-provider id
		/// that an immunization order will not be 'IGNORED'
		/// </summary>
		[Test]
		public void Test_ImmunizationOrderCollector_ExportHistoricalVaccineRegardlesOfProviderList()
		{
			//Create a new default irem, to ensure next Collector runs will have a fresh irem
			CreateDefaultIrem();
			SetupDateReplaceOptions();

			// Setup options:
			// Location_To_Send option will be the default option 
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });
			// Provider_To_Send option only contains a non-provider
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { new Guid("B5107AD3-A2CB-4C1E-9CF7-000BE0216C3F").ToString() });

			// Setup Database Scenario:
			// ** these methods will save everything to a temp patient, and schedule a entry, and finally return
			// 	  the queue entry id
			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorExportHistoricalVaccineRegardlesOfLocationList");
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			var immunizationOrderID = DBHelpers.AddImmunizationOrderWithHistoricalVaccineNoLocationNoProvider(agentInfo, patientId, encounterId);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immunizationOrderID);

			// Create an instance of the Queue that was added to the database and set 
			// the queue entry as the first item in the queue
			//
			// ** the first item in the que is the entry we will use to beging processing
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			//
			// Starts processing the encounter
			//

			EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State != QueueEntryState.State.IGNORED.ToString());
		}

		#endregion

		#endregion

		#region Administered Date

		#region Test_ImmunizationOrderCollectorBadAdministeredDateNoReplaceOptions

		[Test]
		public void Test_ImmunizationOrderCollectorBadAdministeredDateNoReplaceOptions()
		{
			// Config must be a blank list to allow proper testing of temp pat and immun orders
			// that are created using the DB methods called within this test
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList{});
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });

			CreateDefaultIrem();
			SetupDateReplaceOptions();

			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorGoodBadAdministeredDateNoReplaceOptions");

			// Create an encounter and an immunization order to the database
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			// The year is set but the month and day are null. With an empty replacement table,
			// this must give an empty administered date while the entry stays WORKABLE.
			var iOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, null, null);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, iOrderId);

			// Start to process the encounter
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.WORKABLE.ToString());
			Assert.AreEqual("", GetAdminDateFromIrem(iRem), "First Check: Expected the administered date to be EMPTY but was populated.");


			// Change the administered month to sometime in January and re-check
			CreateDefaultIrem();

			encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			// Month 1 with no day still counts as an incomplete date. With no replacement
			// settings, the date must stay empty and must not be partly filled.
			iOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 1, null);
			queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, iOrderId);

			queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			queueEntry = queueEntries[0];

			encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.WORKABLE.ToString());
			Assert.AreEqual("", GetAdminDateFromIrem(iRem), "Second Check: Expected the administered date to be EMPTY but was populated.");
		}

		#endregion

		#region Test_ImmunizationOrderCollectorBadAdministeredDateWithReplaceOptions

		/// <summary>
		/// TFS ID: #24366
		/// 
		/// Check:	Bad administered month and/or bad day should still populate the admin date when replacement
		/// 		option is enabled.
		/// </summary>
		[Test]
		public void Test_ImmunizationOrderCollectorBadAdministeredDateWithReplaceOptions()
		{
			int year = 2008;
			int month = 2;
			int day = 3;

			// Config must be a blank list to allow proper testing of temp pat and immun orders
			// that are created using the DB methods called within this test
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });

			CreateDefaultIrem();
			SetupDateReplaceOptions(month, day);

			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorBadAdministeredDateWithReplaceOptions");

			// Create an encounter and an immunization order to the database
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			var iOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, year, null, null);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, iOrderId);

			// Start to process the encounter
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.WORKABLE.ToString());

			// This order was saved with only a year. Both month and day should come from the
			// replacement settings, so 2008 with defaults 2 and 3 gives "20080203".
			string expectedAdminDate = SetExpectedDateFormat(year, month, day);
			string adminDateNode = GetAdminDateFromIrem(iRem);
			Assert.AreEqual(expectedAdminDate, adminDateNode, string.Format("MONTH + DAY CHANGE: Expected the administered date to be populated with {0} but was {1}.", expectedAdminDate, adminDateNode));

			// Create another encounter/vaccine only change the day
			CreateDefaultIrem();

			encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			iOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, year, 4, null);
			queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, iOrderId);

			queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			queueEntry = queueEntries[0];

			encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.WORKABLE.ToString());

			// This order was saved with month 4 and no day. The expected date keeps the stored
			// month and takes only the configured default day: 2008, 4, 3 gives "20080403".
			expectedAdminDate = SetExpectedDateFormat(year, 4, day);
			adminDateNode = GetAdminDateFromIrem(iRem);
			Assert.AreEqual(expectedAdminDate, adminDateNode, string.Format("DAY CHANGE: Expected the administered date to be populated with {0} but was {1}.", expectedAdminDate, adminDateNode));
		}

		#endregion

		#region Test_ImmunizationOrderCollectorGoodAdministeredDate

		[Test]
		public void Test_ImmunizationOrderCollectorGoodAdministeredDate()
		{
			CreateDefaultIrem();
			SetupDateReplaceOptions();

			// Config must be a blank list to allow proper testing of temp pat and immun orders
			// that are created using the DB methods called within this test
			agentInfo.Options["Location_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });
			agentInfo.Options["Provider_To_Send"] = new GalraNo.Core.NGValue(new ArrayList { });

			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ImmunizationOrderCollectorGoodAdministeredDate");

			// Create an encounter and an immunization order to the database
			var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
			// A full date needs no replacement, so it is sent as given in yyyyMMdd form,
			// "20110925".
			var iOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2011, 9, 25);
			var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, iOrderId);

			// Start to process the encounter
			var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			var queueEntry = queueEntries[0];

			EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
			encounterCollector.Collect(iRem, queueEntry);

			ImmunizationOrderCollector immunizationOrderCollector = new ImmunizationOrderCollector(agentInfo);
			immunizationOrderCollector.Collect(iRem, queueEntry);

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.WORKABLE.ToString());
			Assert.AreEqual("20110925", GetAdminDateFromIrem(iRem), string.Format("Expected the administered date to be 20110925 but was {0}", GetAdminDateFromIrem(iRem)));
		}

		#endregion

		#region Helper Methods

		private string GetAdminDateFromIrem(EZiREM iRem)
		{
			// This reads only the first vaccine's administeredDate. An empty string means the node
			// is missing or was left blank.
			return iRem.GetNodeValue("/iREM/encounters/encounter/immunizationOrders/immunizationOrder/vaccines/orderedVaccine/administeredDate");
		}

		private string SetExpectedDateFormat(int year, int month, int day)
		{
			// Builds the administered date as yyyyMMdd by zero-padding month and day to two
			// digits. For example, 2008, 2, 3 gives "20080203". The year is not padded, so callers
			// must pass a four-digit year.
			return string.Format("{0}{1}{2}",year, month.ToString().PadLeft(2,'0'), day.ToString().PadLeft(2,'0'));
		}

		#endregion

		/// <summary>
		/// This registry id is passed to every AddImmunizationOrder call.
		/// </summary>
		private int? registryID = 7777;

		#endregion
	}
}
