/*
 * Tests for an HL7 demographics export agent that runs against a database. Each test loads the
 * agent's settings, overrides some options, and seeds a patient and related rows through
 * DBHelpers. It then queues an entry, runs the agent, and checks two things: the entry's state and
 * the text of the message captured in messageSentList. The inherited members agentInfo, queueEntry
 * and RunAgent are shared by all the tests. Options must be set before RunAgent, because the agent
 * reads them during the run.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;
using TXTextControl;
using TXTextControl.Adapters.SN;
using TXTextControl.DocumentServer;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.Import;
using GalraNo.Interfaces.RosettaMgr.Management;
using GalraNo.Data;


namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// The fixture implements the transport, queue notifier and business logic interfaces alongside
    /// the shared base class, so the tests' own object carries those roles during a run.
    /// </summary>
    [TestFixture]
    public class TestHL7ExportAgents : TestHL7ImportExportAgentsBase,
                                       ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// The captured outgoing messages are read in run order. The first RunAgent in a test is
        /// checked at [0], the second at [1] and the third at [2], so adding or removing a run
        /// shifts every later index.
        /// </summary>
        private List<string> messageSentList;

        [Test]
        public void Should_Export_Multi_Race()
        {
            // The agent is reloaded for each test, so option overrides below do not carry over
            // between tests.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            {
                agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
                agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
                agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
                agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Yes;

                // Next(0, 10) returns 0 to 9, and the five even values select Yes. Each run
                // therefore covers one of the two assertion branches below at random, and a
                // failure may only reproduce on some runs.
                var rand      = new Random();
                var randomVal = rand.Next(0, 10);
                agentInfo.Options["Send_Multiple_Patient_Races"] = randomVal % 2 == 0
                                                                                    ? NGValue_Yes
                                                                                    : NGValue_No;

                var msgElements = new ArrayList {"EVN", "GT1", "MSH", "PID", "NK1"};
                agentInfo.Options["ADTA28"] = new NGValue(msgElements);

                // The assertions expect RACE_ASIAN as the first race, so the patient created here
                // must already carry it. The second race, added next with order 2, follows it.
                var pid = DBHelpers.AddPatient(
                    agentInfo,
                    Helpers.LastName,
                    "Should_Export_Multi_Race");

                var person = DBHelpers.GetPerson(pid, agentInfo);
                DBHelpers.AddPersonRace(agentInfo, person, RACE_NATIVE_AMERICAN_INDIAN, 2);
                // The collection is rebuilt from the database so that it includes the race added
                // just above.
                person.PersonRaceCollection = new PersonRaceCollection(agentInfo, pid);

                var itemRace1Id  = new Guid();
                var itemRace2Id = new Guid();

                // Only the first two race item ids are kept, in collection order; any extra races
                // are ignored. With fewer than two races, the unset id keeps its default and its
                // external id lookup below is made with that value.
                for (int countInt = 0; countInt < person.PersonRaceCollection.Count; countInt++)
                {
                    if (countInt == 0)
                    {
                        itemRace1Id = person.PersonRaceCollection[countInt].RaceItemId;
                    }
                    else if (countInt == 1)
                    {
                        itemRace2Id = person.PersonRaceCollection[countInt].RaceItemId;
                    }
                }

                // These are the external codes the export should write for each race. The expected
                // message text is built from them, not from fixed strings.
                var xrefMgr = new CrossReferenceManager(agentInfo);
                var extRace1Id     = xrefMgr.FindExternalIDForGuid(itemRace1Id, CrossReferenceManager.CrossReferenceType.Race).GetString();
                var extRace2Id    = xrefMgr.FindExternalIDForGuid(itemRace2Id, CrossReferenceManager.CrossReferenceType.Race).GetString();


                // Queues a demographics export for the patient with no encounter or item id. This
                // queue entry is what the first RunAgent processes.
                var queueEntryId = DBHelpers.AddQueueEntry (
                    agentInfo,
                    pid,
                    Guid.Empty,
                    Purpose.DemographicsExport,
                    Guid.Empty,
                    null);

                QueueEntryCollection queueEntries;
                {
                    using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                    {
                        // The entry is loaded by id so that its state can be read after the run.
                        // If nothing is found, queueEntry keeps its earlier value and the state
                        // assertion checks that instead.
                        queueEntries =  new QueueEntryCollection(agentInfo, queueEntryId);

                        if (queueEntries.Count > 0)
                            queueEntry = queueEntries[0];
                        RunAgent();
                    }
                    // State is stored as text, so the enum value is compared through ToString.
                    Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
                    if (agentInfo.Options["Send_Multiple_Patient_Races"].GetBoolean())
                    {
                        // With multiple races enabled, both races share one field as repetitions
                        // joined by '~'. For example, codes A1 and N2 give
                        // "|A1^<RACE_ASIAN>~N2^<RACE_NATIVE_AMERICAN_INDIAN>|".
                        Assert.That(messageSentList[0].Contains(string.Format ("|{0}^{1}~{2}^{3}|",
                                                   extRace1Id,
                                                   RACE_ASIAN,
                                                   extRace2Id,
                                                   RACE_NATIVE_AMERICAN_INDIAN)));
                    }
                    else
                    {
                        // With the option off, only the first race is sent, and the second must
                        // not appear as a field of its own.
                        Assert.That(messageSentList[0].Contains(string.Format ("|{0}^{1}|",
                                                                               extRace1Id,
                                                                               RACE_ASIAN)));
                        Assert.That(!messageSentList[0].Contains(string.Format("|{0}^{1}|",
                                                                               extRace2Id,
                                                                               RACE_NATIVE_AMERICAN_INDIAN)));
                    }

                    // After the second race is removed, a patient race export is queued. Its xref
                    // payload has empty race_item_id and race elements, and it is tied to the
                    // person's practice.
                    DBHelpers.RemovePersonRace(pid, RACE_NATIVE_AMERICAN_INDIAN);
                    queueEntryId = DBHelpers.AddQueueEntry
                        (
                            agentInfo,
                            pid,
                            Guid.Empty,
                            Purpose.PatientRaceExport,
                            Guid.Empty,
                            null,
                            string.Empty,
                            QueueEntryState.State.New,
                            person.PracticeID,
                            string.Empty,
                            @"<person_race_xref><race_item_id/><race/></person_race_xref>",
                            Guid.Empty);

                    // The second run uses interface user 1, and the third run switches back to 0.
                    agentInfo.Options["Interface_User_Id"] = NGValue_Int_1;

                    using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                    {
                        queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);

                        if (queueEntries.Count > 0)
                            queueEntry = queueEntries[0];
                        RunAgent();
                    }
                    Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
                   // Only the remaining race should be exported in the second message.
                   Assert.That(messageSentList[1].Contains(string.Format("|{0}^{1}|",
                                                           extRace1Id,
                                                           RACE_ASIAN)));

                    // Removing the last race leaves the patient with none. The third message must
                    // then send the HL7 null value "" in both components of the race field.
                    DBHelpers.RemovePersonRace(pid, RACE_ASIAN);
                    queueEntryId = DBHelpers.AddQueueEntry
                        (
                            agentInfo,
                            pid,
                            Guid.Empty,
                            Purpose.PatientRaceExport,
                            Guid.Empty,
                            null,
                            string.Empty,
                            QueueEntryState.State.New,
                            person.PracticeID,
                            string.Empty,
                            @"<person_race_xref><race_item_id/><race/></person_race_xref>",
                            Guid.Empty);

                    agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

                    using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                    {
                        queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);

                        if (queueEntries.Count > 0)
                            queueEntry = queueEntries[0];
                        RunAgent();
                    }
                    Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);
                    Assert.That(messageSentList[2].Contains("|\"\"^\"\"|"));
                    
                }
            }
        }

        [Test]
        public void Should_Export_Multi_PersonXref()
        {
            // This test checks that patient cross-references are spread over PID-2 and PID-3
            // according to the agent's ID settings.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            {
                agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
                agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
                agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
                agentInfo.Options["Export_Relation_Insurance"] = NGValue_Yes;
                // The ID settings are cleared first, then replaced by the serialized settings
                // built by SetUpAgentIdSettings.
                agentInfo.Options["IDSettings"] = NGValue_Empty;

                var idOptions = DBHelpers.SetUpAgentIdSettings(agentInfo);
                agentInfo.Options["IDSettings"] = new NGValue(idOptions.SerializeThis());

                // IN1 and IN2 are included together with Export_Relation_Insurance, so the
                // encounter and insurance added below take part in the export.
                var msgElements = new ArrayList { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "NK1" };
                agentInfo.Options["ADTA28"] = new NGValue(msgElements);

                // The two fixed GUID strings are passed through as they stand, so that the same
                // values are used on every run.
                var pid = DBHelpers.AddPatient(agentInfo,
                                              Helpers.LastName,
                                              "Run_Multi_PersonXref",
                                              "01AC28AC-EF7A-4314-9306-696E12733063",
                                              "23B1BB08-B896-48B2-B6C2-85EA28D8A773");

                // Three cross-references with distinct values. The expected PID text below shows
                // where each one is placed by the ID settings.
                DBHelpers.AddPersonXref(agentInfo, pid, "UT_Xref1", "2210");
                DBHelpers.AddPersonXref(agentInfo, pid, "UT_Xref2", "2250");
                DBHelpers.AddPersonXref(agentInfo, pid, "UT_Xref3", "2260");


                // The encounter id is reused for the insurance, the allergy and the queue entry,
                // which links them all to one visit.
                Guid encouterId = DBHelpers.AddEncounter(agentInfo, pid);
                DBHelpers.AddInsurance(agentInfo, pid, encouterId);

                var allergyId = DBHelpers.AddPatientAllergy(agentInfo, pid, encouterId, "", true);

                var queueEntryId = DBHelpers.AddQueueEntry(
                    agentInfo,
                    pid,
                    encouterId,
                    Purpose.DemographicsExport,
                    allergyId,
                    null);

                QueueEntryCollection queueEntries;
                {
                    using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                    {
                        queueEntries =  new QueueEntryCollection(agentInfo, queueEntryId);

                        if (queueEntries.Count > 0)
                            queueEntry = queueEntries[0];
                        RunAgent();
                    }
                    Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);

                    // IndexOf with CurrentCultureIgnoreCase returning more than -1 means the text
                    // is present, with letter case ignored. PID-2 holds two repetitions: UT_Xref3,
                    // then the patient id. PID-3 holds four repetitions: UT_Xref1, 1, UT_Xref2 and
                    // UT_Xref3, each with its own assigning-authority subcomponents. PID-4 is
                    // empty and PID-5 starts with the last name.
                    Assert.That(messageSentList[0].IndexOf(
                        string.Format("PID|1|UT_Xref3^^^LabTrak^SID"+
                        		  "~{0}^^^LabTrak^SSD|UT_Xref1^^^Orchard"+
                        		  "&2.1&ISO^EID~1~UT_Xref2^^^LabCorp&1."+
                        		  "2&ISO^EID~UT_Xref3^^^LapTrak&&ISS^"+
                        		  "EID||{1}^Run_Multi_PersonXref",
                        						pid, Helpers.LastName),
                        		  StringComparison.CurrentCultureIgnoreCase), 
                        		  Is.GreaterThan(-1));
                }
            }
        }
        /// <summary>
        /// This test uses a single ID setting to check that the patient id alone is written to
        /// PID-2.
        /// </summary>
        [Test]
        public void Run_Should_Export_PersonId_PID()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            {
                agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
                agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
                agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
                agentInfo.Options["Export_Relation_Insurance"] = NGValue_Yes;
                agentInfo.Options["IDSettings"] = NGValue_Empty;

                // One PatientId item is marked Match and placed at PID2. The collection is
                // serialized into IDSettings, replacing the empty value set just above.
                var idOption = new IDOptions.IDItem(IDOptions.IDType.PatientId);
                var iDCollection = new IDOptions.IDCollection(agentInfo.Options) {idOption};
                var idOptions = iDCollection;
                idOptions[0].Match = true;
                idOptions[0].MsgLocation = "PID2";
                agentInfo.Options["IDSettings"] = new NGValue(idOptions.SerializeThis());

                var msgElements = new ArrayList { "EVN", "MSH", "PD1", "PID", "PV1" };
                agentInfo.Options["ADTA28"] = new NGValue(msgElements);

                var pid = DBHelpers.AddPatient(agentInfo,
                                               Helpers.LastName,
                                               "Should_Export_PersonId_PID");

                Guid encouterId = DBHelpers.AddEncounter(agentInfo, pid);

                var allergyId = DBHelpers.AddPatientAllergy(agentInfo, pid, encouterId, "", true);

                var queueEntryId = DBHelpers.AddQueueEntry(
                    agentInfo,
                    pid,
                    encouterId,
                    Purpose.DemographicsExport,
                    allergyId,
                    null);

                QueueEntryCollection queueEntries;
                {
                    using (DatabaseClient dbClient = agentInfo.CreateDBClient())
                    {
                        queueEntries =  new QueueEntryCollection(agentInfo, queueEntryId);

                        if (queueEntries.Count > 0)
                            queueEntry = queueEntries[0];
                        RunAgent();
                    }
                    Assert.AreEqual(QueueEntryState.State.Processed.ToString(), queueEntry.State);

                    // The expected text has the patient id in PID-2 and empty PID-3 and PID-4
                    // fields, followed by the name in PID-5. This comparison is case-sensitive,
                    // unlike the one in the previous test.
                    Assert.That(messageSentList[0].IndexOf(string.Format("PID|1|{0}|||{1}^Should_Export_PersonId_PID", pid, Helpers.LastName)), Is.GreaterThan(-1));
                }
            }
        }
    }
}
