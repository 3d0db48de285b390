/*
 * Runs the HL7 demographic import agent on hand-built ADT messages and then reads the database to
 * check what was stored. Each test loads an existing agent, sets options on agentInfo, assigns
 * message and calls RunAgent, then checks the agent metrics and the person, race and guarantor
 * records found through DBHelpers. The race test sends three messages one after another about the
 * same people, so each step's expected counts depend on the runs before it. The guarantor test
 * checks that a GT1 naming the patient is linked to the patient itself.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// agentInfo, HL7Shell, RunAgent and NGValue_Yes are not declared in this class, so they come
    /// from TestHL7ImportExportAgentsBase.
    /// </summary>
    [TestFixture]
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Holds the HL7 text for the current run; each step overwrites it before RunAgent, and
        /// segments are separated by CR LF.
        /// </summary>
        string message;

        #region Race Tests

        /// <summary>
        /// Race repetitions are separated by "~" and each is code^text; the counts below show how
        /// repeated, code-less and explicitly null race fields change the stored races.
        /// </summary>
        [Test]
        public void Run_ADT_Multi_Race()
        {

            // Multiple lists -ADT 
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // First pass: PID and GT1 each carry two coded races, while NK1 and IN2 carry one,
            // which gives the expected counts 2, 1, 2, 1.
            message = HL7Shell + "ADT^A28|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1|<LastName>PIDID|<LastName>PIDID|<LastName>PIDID|<LastName>^PID||20110801|M||2106-3^White~1002-5^Native American Indian|||21555500001||||||aaa-11-1111\r\n" +
                "NK1||<LastName>^NK1|CHILD||2155551112||||||||||M|20110802|||||||||||||||||<LastName>NK1ID||1002-5^Native American Indian||aaa-11-1112\r\n" +
                "GT1|1|<LastName>GT1ID|<LastName>^GT1|||2155551113||20110803|M|P|CHILD|aaa-11-1113|||||||||||||||||||||||||||||||||||||||||||2028-9^Asian~1002-5^Native American Indian\r\n" +
                "IN1|1||01|BC & BS OF TEXAS||||||||20110101|20120331|||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M||||||<LastName>IN1ID\r\n" +
                "IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||2028-9^Asian\r\n";

            // Without this option the IN1 insured person would not be saved, and the IN1 race
            // lookup below would have nothing to find.
            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            RunAgent();
            // SuccessCount grows across runs on the same agentInfo (1, 2, then 3), so each check
            // assumes all earlier runs in this test succeeded.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            Guid personID;
            PersonRaceCollection races;

            // Each person's first-name component is the segment tag (PID, NK1, GT1, IN1), so
            // pairing it with Helpers.LastName picks out the person created from that segment.
            personID = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 2);

            personID = DBHelpers.GetPersonIdFromName("NK1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);

            personID = DBHelpers.GetPersonIdFromName("GT1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 2);

            personID = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);


            // Second pass: some repetitions have text but no code, such as "^White" and "^Asian",
            // while the rest keep their codes.
            message = HL7Shell + "ADT^A28|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1|<LastName>PIDID|<LastName>PIDID|<LastName>PIDID|<LastName>^PID||20110801|M||^White~1002-5^Native American Indian|||21555500001||||||aaa-11-1111\r\n" +
                "NK1||<LastName>^NK1|CHILD||2155551112||||||||||M|20110802|||||||||||||||||<LastName>NK1ID||^Native American Indian||aaa-11-1112\r\n" +
                "GT1|1|<LastName>GT1ID|<LastName>^GT1|||2155551113||20110803|M|P|CHILD|aaa-11-1113|||||||||||||||||||||||||||||||||||||||||||^Asian~1002-5^Native American Indian\r\n" +
                "IN1|1||01|BC & BS OF TEXAS||||||||20110101|20120331|||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M||||||<LastName>IN1ID\r\n" +
                "IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||^Asian\r\n";

            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            personID = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            // PID had two races and now reports one, since of "^White~1002-5^..." only the coded
            // repetition is counted.
            Assert.IsTrue(races.Count == 1);

            // NK1 sends only "^Native American Indian" yet still reports one race, so a code-less
            // entry does not clear the race stored by the first pass; the IN2 "^Asian" case below
            // behaves the same way.
            personID = DBHelpers.GetPersonIdFromName("NK1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);

            personID = DBHelpers.GetPersonIdFromName("GT1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);

            personID = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);

            // Third pass sends PID race as the HL7 null value "" (two double quotes), while the
            // other segments send one coded race each.
            message = HL7Shell + "ADT^A31|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1|<LastName>PIDID|<LastName>PIDID|<LastName>PIDID|<LastName>^PID||20110801|M||\"\"|||21555500001||||||aaa-11-1111\r\n" +
                "NK1||<LastName>^NK1|CHILD||2155551112||||||||||M|20110802|||||||||||||||||<LastName>NK1ID||1002-5^Native American Indian||aaa-11-1112\r\n" +
                "GT1|1|<LastName>GT1ID|<LastName>^GT1|||2155551113||20110803|M|P|CHILD|aaa-11-1113|||||||||||||||||||||||||||||||||||||||||||2028-9^Asian\r\n" +
                "IN1|1||01|BC & BS OF TEXAS||||||||20110101|20120331|||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M||||||<LastName>IN1ID\r\n" +
                "IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||2028-9^Asian\r\n";

            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 3);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            personID = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            // The explicit null removes all of the PID person's races, unlike an empty or
            // code-less field.
            Assert.IsTrue(races.Count == 0);

            personID = DBHelpers.GetPersonIdFromName("NK1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);

            personID = DBHelpers.GetPersonIdFromName("GT1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);

            personID = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            races = new PersonRaceCollection(agentInfo, personID, false);
            Assert.IsTrue(races.Count == 1);
        }

        #endregion Race Tests


        /// <summary>
        /// Checks that the guarantor link moves from a separate person to the patient when a later
        /// GT1 names the patient and the relation is SELF.
        /// </summary>
        [Test]
        public void Sould_Update_Guarantor_To_Self()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Update_Patient"] = NGValue_Yes;
            agentInfo.Options["Create_Patient"] = NGValue_Yes;
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = NGValue_Yes;
            // Limits A31 processing to MSH, PID and GT1, so no other segment creates or updates
            // anyone here.
            var segmentsToProcess = new System.Collections.ArrayList { "MSH", "PID", "GT1" };
            agentInfo.Options["ADTA31"] = new NGValue(segmentsToProcess);
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            // Matching on last name, first name and date of birth is what lets the second GT1
            // resolve to the existing PID person.
            var matchCriteria = new System.Collections.ArrayList { "last_name,first_name,date_of_birth" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(matchCriteria);

            // First message: the guarantor GT1Person has a different name and birth date
            // (20110803) and relation CHILD, so it should become a separate person.
            message = HL7Shell + "ADT^A31|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1||<LastName>PIDPerson||<LastName>^PIDPerson||20110801|M|||||21555500001||||||\"\r\n" +
                "GT1|1|<LastName>GT1Person|<LastName>^GT1Person|||2155551113||20110803|M|P|CHILD|\"\r\n";
            RunAgent();

            Guid personID = DBHelpers.GetPersonIdFromName("PIDPerson", Helpers.LastName);
            Guid guarantorId = DBHelpers.GetGuarantorIdFromPatient("0001", personID);
            Assert.AreNotEqual(personID, guarantorId);

            // Second message: GT1 repeats the patient's name and birth date 20110801 with relation
            // SELF, so it matches the patient under the criteria above.
            message = HL7Shell + "ADT^A31|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1||<LastName>PIDPerson||<LastName>^PIDPerson||20110801|M|||||21555500001||||||\"\r\n" +
                "GT1|1|<LastName>PIDPerson|<LastName>^PIDPerson|||2155551113||20110801|M|P|SELF|\"\r\n";
            RunAgent();

            Guid guarantorId2 = DBHelpers.GetGuarantorIdFromPatient("0001", personID);
            // After the update the guarantor id must equal the patient's own person id.
            Assert.IsTrue(personID.Equals(guarantorId2));

            // With the patient as its own guarantor, no relation value is expected between the two
            // ids.
            String relation2 = DBHelpers.GetRelationForPatient(guarantorId2, personID);
            Assert.IsNullOrEmpty(relation2);
        }
    }
}
