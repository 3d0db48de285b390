/*
 * Database-backed tests for the encounter and demographics collectors. Each fixture's SetUp builds
 * an AgentInfo with fixed options and an EZiREM document whose header holds purpose, practice 0001
 * and enterprise 00001, then seeds patient data through DBHelpers. The encounter fixture calls
 * single collector methods on one encounter node, or runs Collect against a queue entry whose
 * provider is filtered out. The demographics fixture runs Collect and reads values back from the
 * iREM document. TearDown removes the seeded patients by Helpers.LastName.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Xml;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
  /// <summary>
  /// Shares one seeded patient, encounter, two FTS master procedure rows, a CQM exclusion and an
  /// encounter node across tests; Init rebuilds them before each test.
  /// </summary>
  [TestFixture]
  public class TestEncounterCollectorCollector
  {
    AgentInfo agentInfo;
    EZiREM iREM;
    /// <summary>
    /// Id of the encounter seeded in Init; tests pass it to collector methods and queue entries,
    /// and it is also the encounter node's id child.
    /// </summary>
    Guid encounterId;
    Guid personId;
    /// <summary>
    /// The "/iREM/encounters/encounter" node that the single-method tests fill and then query with
    /// relative paths.
    /// </summary>
    EZNode encounter;
    /// <summary>
    /// Only set inside the provider-filter tests, from DBHelpers.ProviderId, and stored on the
    /// queue entry.
    /// </summary>
    Guid providerId;

    [TearDown]
    public void TearDown()
    {
      // The FTS and exclusion cleanups take agentInfo, so they must run before it is disposed and
      // set to null below.
      DBHelpers.RemovePatient(Helpers.LastName);
      DBHelpers.ClearFtsMaster(agentInfo, personId);
      DBHelpers.RemoveCQMExclusion(agentInfo, personId);
      if (agentInfo != null)
      {
        agentInfo.Dispose();
        agentInfo = null;
      }
    }

    [SetUp]
    public void Init()
    {
      // The Send direction and the QualityMeasures purpose set on the header below are the context
      // the encounter collector sees.
      agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Send, AgentBehaviorInfo.DTLFormatEnum.XML, AgentBehaviorInfo.ProcessingTypeEnum.Full);
      agentInfo.Options["Practice_Id"] = new NGValue("0001");
      agentInfo.Options["Interface_User_Id"] = new NGValue(0);
      agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
      agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
      iREM = new EZiREM(agentInfo);
      iREM.SetNodeValue("/iREM/header/purpose", Purpose.QualityMeasures.ToString());
      // QueryCreateNode with the [@active='Y'] predicate gives a practice node that is then filled
      // with id 0001 and the active attribute.
      EZNode practice = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
      practice.SetNodeValue("id", "0001");
      practice.SetAttribute("active", "Y");
      iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
      personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestProcedureCollectorForExclusion", false);
      encounterId = DBHelpers.AddEncounter(agentInfo, personId);
      // The SNOMED row carries the two extra values "order_management_" and "txt_step", while the
      // LOINC row below passes null for both; the two tests tell the rows apart by these values
      // and by code.
      DBHelpers.AddProcToFtsMaster(agentInfo, personId, "0001", encounterId, "193349004", "SNOMED", "order_management_", "txt_step");
      DBHelpers.AddProcToFtsMaster(agentInfo, personId, "0001", encounterId, "32451-7", "LOINC", null, null);
      // The only exclusion seeded for this encounter; Encounter_Exclusion_ShouldBe_Collected
      // expects exactly one exclusion from it.
      DBHelpers.AddCQMExclusion(agentInfo, personId, "0001", encounterId, 9, 1);
      encounter = iREM.CreateNode(null, "/iREM/encounters/encounter");
      encounter.AddChild("id", encounterId.ToString());
    }

    [Test]
    public void Encounter_Communication_ShouldBe_Collected_From_CodedResults_With_ResultsFilter()
    {
      EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
      // Only the SNOMED code 193349004 is expected as a provider communication, so the LOINC row
      // seeded on the same encounter must not be picked up here.
      encounterCollector.PopulateProviderCommunicationInfo(encounter, encounterId);

      Assert.That(encounter.GetNodes("providerToProviderCommunications/providerToProviderCommunication").Count == 1);
      Assert.AreEqual(encounter.GetNodeValue("providerToProviderCommunications/providerToProviderCommunication/code"), "193349004");
    }

    [Test]
    public void Encounter_DiagnosisStudy_ShouldBe_Collected_From_CodedResults_WithOut_ResultsFilter()
    {
      EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
      // The LOINC code 32451-7 is expected among the misc coded results; the XPath predicate
      // checks for that code in particular rather than the total count.
      encounterCollector.CollectMiscCodedResults(encounterId, encounter);

      Assert.That(encounter.GetNodes("miscCodedResults/miscCodedResult[code = '32451-7']").Count == 1);
    }

    [Test]
    public void Encounter_Exclusion_ShouldBe_Collected()
    {
      EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
      encounterCollector.CollectExclusions(encounterId, encounter);

      Assert.That(encounter.GetNodes("exclusions/exclusion").Count == 1);
      // These codes come from the exclusion seeded in Init with arguments 9 and 1, so changing
      // those arguments changes the expected codes.
      Assert.AreEqual(encounter.GetNodeValue("exclusions/exclusion/code"), "193387007");
      Assert.AreEqual(encounter.GetNodeValue("exclusions/exclusion/reasonCode"), "407563006");
    }

    [Test]
    public void Encounter_QueueEntry_ShouldBe_Ignored_Provider_To_Send_Not_Included()
    {
      providerId = DBHelpers.ProviderId;

      // The entry is Queued, tied to the seeded encounter and practice 0001, and carries
      // providerId as its provider.
      Guid queueId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.Billing, Guid.NewGuid(), null, null, QueueEntryState.State.Queued, "0001", string.Empty, null, providerId);

      QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueId);
      QueueEntry queueEntry = queueEntryCollection[0];

      agentInfo.Options["Export_Patient_Encounter"] = new NGValue("Yes");
      // Location_To_Send is an empty list and only Provider_To_Send holds a value, so the provider
      // check is what leads to Ignored.
      agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList());
      // A freshly generated GUID cannot equal providerId, so the entry's provider is never in the
      // list.
      agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { Guid.NewGuid().ToString() });

      EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
      encounterCollector.Collect(iREM, queueEntry);

      // Collect is expected to set the state and comment on the in-memory queue entry passed to
      // it.
      Assert.IsTrue(queueEntry.State == QueueEntryState.State.Ignored.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
      Assert.IsTrue(queueEntry.Comments.Contains("does not match any providers in the providers to send option"));
    }

    [Test]
    public void Encounter_QueueEntry_ShouldBe_Ignored_Provider_To_Send_Not_Included_Purpose_Not_Encounter_Related()
    {
      providerId = DBHelpers.ProviderId;

      // Same setup as the test above, but with the VfcAppointment purpose; the provider filter is
      // still expected to ignore the entry.
      Guid queueId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.VfcAppointment, Guid.NewGuid(), null, null, QueueEntryState.State.Queued, "0001", string.Empty, null, providerId);

      QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueId);
      QueueEntry queueEntry = queueEntryCollection[0];

      agentInfo.Options["Export_Patient_Encounter"] = new NGValue("Yes");
      agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList());
      agentInfo.Options["Provider_To_Send"] = new NGValue(new System.Collections.ArrayList { Guid.NewGuid().ToString() }); // Not equal to providerId

      EncounterCollector encounterCollector = new EncounterCollector(agentInfo);
      encounterCollector.Collect(iREM, queueEntry);

      Assert.IsTrue(queueEntry.State == QueueEntryState.State.Ignored.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
      Assert.IsTrue(queueEntry.Comments.Contains("does not match any providers in the providers to send option"));
    }
  }

  /// <summary>
  /// Runs DemographicsCollector.Collect end to end for a Demographics queue entry and reads the
  /// result from /iREM/demographics.
  /// </summary>
  [TestFixture]
  public class TestDemographicsCollector
  {
    AgentInfo agentInfo;
    EZiREM iREM;

    [TearDown]
    public void TearDown()
    {
      DBHelpers.RemovePatient(Helpers.LastName);
    }

    [SetUp]
    public void Init()
    {
      // Incremental processing, together with the export and cross-reference options below, is the
      // setup every demographics test runs with.
      agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Both, AgentBehaviorInfo.DTLFormatEnum.XML, AgentBehaviorInfo.ProcessingTypeEnum.Incremental);
      agentInfo.Options["Practice_Id"] = new NGValue("0001");
      agentInfo.Options["Enterprise_Id"] = new NGValue("00001");
      agentInfo.Options["Interface_User_Id"] = new NGValue(0);
      agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
      agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("No");
      agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
      agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("No");
      agentInfo.Options["Use_Code_Xref"] = new NGValue("No");
      agentInfo.Options["Export_Changed_By_Interface"] = new NGValue("Yes");
      agentInfo.Options["Export_Patient_Updated"] = new NGValue("Yes");
      agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
      agentInfo.Options["Export_Billable_Encounter"] = new NGValue("Ignore");
      agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Ignore");
      iREM = new EZiREM(agentInfo);
      iREM.SetNodeValue("/iREM/header/purpose", Purpose.Demographics.ToString());
      // Unlike the encounter fixture, the practice node here is made with CreateNode on a plain
      // path and then given its id and active attribute.
      EZNode practice = iREM.CreateNode("/iREM/header/practices/practice");
      practice.SetNodeValue("id", "0001");
      practice.SetAttribute("active", "Y");
      iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
    }

    [Test]
    public void TestMultipleRelationshipsWhereOneIsDeleted()
    {
      // Both people share Helpers.LastName, so the RemovePatient call in TearDown deletes the
      // patient and the relative.
      var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestMultipleRelationshipsWhereOneIsDeleted", false);
      var relativeId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestMultipleRelationshipsWhereOneIsDeletedRelationship", false);
      // Two relationship rows of the same type "19" link the same pair, and they differ only in
      // the "N"/"Y" flag.
      DBHelpers.AddRelationship(agentInfo, patientId, relativeId, "19", "N"); // Deleted
      DBHelpers.AddRelationship(agentInfo, patientId, relativeId, "19", "Y"); // Valid

      var encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
      // An empty GUID and null are passed for the queue entry's remaining arguments; the entry's
      // purpose is Demographics.
      var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.Demographics, Guid.Empty, null);

      var queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
      var queueEntry = queueEntryCollection[0];

      var collector = new DemographicsCollector(agentInfo);
      collector.Collect(iREM, queueEntry);

      // Expects one entry under the relatives node, which confirms the N row was skipped rather
      // than emitted twice.
      int count = iREM.GetNodes("/iREM/demographics/relatives/*").Count;
      Assert.That(count, Is.EqualTo(1));
    }

    [Test]
    public void TestThatDemographicsAreCollectedWithBirthHistory()
    {
      var personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestThatDemographicsAreCollectedWithBirthHistory", false);
      var encounterId = DBHelpers.AddEncounter(agentInfo, personId);
      // Seeds the values "Yes" and 2; the test expects them to come out as wasMultipleBirth "Y"
      // and birthOrder "2".
      DBHelpers.AddBirthHistory(agentInfo, personId, encounterId, "Yes", 2);

      var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.Demographics, Guid.Empty, null);

      var queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
      var queueEntry = queueEntryCollection[0];

      var collector = new DemographicsCollector(agentInfo);
      collector.Collect(iREM, queueEntry);

      var isMultipleBirth = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/wasMultipleBirth");
      // The stored "Yes" is expected to be written to the document as "Y".
      Assert.AreEqual("Y", isMultipleBirth, string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "Y", isMultipleBirth));

      var birthOrder = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/birthOrder");
      Assert.AreEqual("2", birthOrder, string.Format("Expected a birthOrder value of : \"{0}\" but was \"{1}\".", "2", birthOrder));
    }
  }
}
