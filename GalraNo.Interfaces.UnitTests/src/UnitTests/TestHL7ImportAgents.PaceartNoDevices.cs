/*
 * Runs an HL7 import test. It loads an existing Paceart agent and builds an ORU^R01 message whose
 * OBX rows hold only evaluation fields. It then stores a patient, sets an agent option and runs
 * the agent. The run must record exactly one failure and no success. The message field holds the
 * raw message text from when it is built until the agent runs.
 */
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest.API;

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, GalraNo.Interfaces.TransportLayer.ITransportProvider
    {
        private string message = "";

        [Test]
        public void Run_ORUR01_Paceart_NoDevices()
        {
            // agentInfo is assigned first because the patient insert and the option change below
            // both use it.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_PACEART_AGENT);

            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124173228.9993||ORU^R01|771d84f8-43da-41cc-adc8-15f00e0c89a6|P|2.3.1|
PID|||102||<LastName>^Run_ORUR01_Paceart_NoDevices^P||<DOB>|M|||100 Sample St SW^^Testville^MN^55000||(555)555-0100|
OBR|1||{<NewGuid>}|EVAL10^Miscellaneous Evaluation|||20060810093100|||||||||<Provider>||||||20070124173226||||||3245^Doe^^Jane^^^MD||||||J. Smith,RN|
OBX|1|TS|EVAL-0001^Date of event|1|20060810093100|
OBX|2|ID|EVAL-0003^Cardio Voice|1|N|
OBX|3|ST|EVAL-0004^Operator|1|J. Smith,RN|
OBX|4|ST|EVAL-0021^Description|1|New atrial fibrillation|
OBX|5|ST|EVAL-0022^Eval Commentary|1|Patinet has had a new episode of atrial fibrillation lasting for greather than 48 hours.  The decision for Coumadin should be assessed.|";

            // The patient is stored under the same test name that appears in the PID segment, so a
            // patient lookup has a candidate to find.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORUR01_Paceart_NoDevices", false);

            ((Core.InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            
            RunAgent();

            // The message must still be counted as failed even though a patient was added
            // beforehand.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
        }

    }
}
