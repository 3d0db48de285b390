/*
 * Configures an existing HL7 appointment import agent through its Options dictionary, then runs it
 * on two SIU messages in turn, each assigned to the shared message field before RunAgent is
 * called. Both runs use the same agentInfo, so its metrics add up: the first check expects one
 * success, the second expects two and an empty holding tank. The options must be set before the
 * first run to apply to both messages.
 */
#region Using statements
using System.Collections;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Core;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Contracts.Schemas;
using GalraNo.Interfaces.UnitTest;
#endregion

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Tests for the HL7 Import and Export Agents.
    /// </summary>
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region SIU_S12 Tests

        /// <summary>
        /// The block comment repeats the first message; the strings actually sent are the verbatim
        /// literals below, where a doubled quote stands for one quote character in the PID address.
        /// </summary>
        [Test]
        public void Run_SIU_DALLATRA()
        {
            /*	sample msg
			 
			MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131210|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|<LastName>|<LastName>|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||DALLATRA_PRR|^Attending||200606220815||||||BOOKED^BOOKED

			 */
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_APPOINTMENTIMPORT_AGENT);
            // Each assignment replaces whatever value InitExistingAgent loaded for that key on
            // this agentInfo instance.
            agentInfo.Options["Practice_Id"] = NGValue_0002;
            agentInfo.Options["Add_Resource_For_Attending"] = NGValue_No;
            agentInfo.Options["Get_EventId_From_Appt_Type"] = NGValue_No;
            agentInfo.Options["AIP_Use_ResourceId"] = NGValue_No;
            // The list names PV1, AIG and ZAD, which neither test message contains, and leaves out
            // RGS, which both messages carry.
            ArrayList x = new ArrayList { "MSH", "SCH", "PID", "PV1", "DG1", "AIL", "AIP", "AIG", "ZAD" };
            // The segment list is wrapped in an NGValue before it is stored under the SIUS12 key.
            agentInfo.Options["SIUS12"] = new NGValue(x);

            // All four placer and filler appointment ID parts use the same ExternalAppointmentID
            // setting.
            agentInfo.Options["Placer_AppointmentId_EntityId_Options"] = NGValue_ExternalAppointmentID;
            agentInfo.Options["Placer_AppointmentId_NameSpaceId_Options"] = NGValue_ExternalAppointmentID;
            agentInfo.Options["Filler_AppointmentId_EntityId_Options"] = NGValue_ExternalAppointmentID;
            agentInfo.Options["Filler_AppointmentId_NameSpaceId_Options"] = NGValue_ExternalAppointmentID;
            agentInfo.Options["Get_ProviderId_EnterpriseId_And_PracticeId_From_ExternalId"] = NGValue_Yes;
            message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131210|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|<LastName>|<LastName>|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||DALLATRA_PRR|^Attending||200606220815||||||BOOKED^BOOKED
";
            // SIU with Appointment Reason Code;
            RunAgent();
            // Passing the log summary as the failure text shows the agent's log entries when the
            // count is wrong.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, Helpers.GetLogEntriesSummary(agentInfo));

            // SIU with no action code in ZAD
            message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S17|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|<LastName>|<LastName>|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||DALLATRA_PRR|^||200606220815||||||BOOKED^BOOKED
";
            // This message differs from the first in its MSH event (S17, not S12), its SCH end
            // time (1230, not 1210) and its AIP role, which is empty.
            RunAgent();
            string logF = Helpers.GetLogEntriesSummary(agentInfo);
            // The expected value is two, not one, because SuccessCount still holds the first run's
            // success; a value of 1 here would mean the second message did not succeed.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount, logF);
            // Zero confirms that neither run added anything to HoldingTankCount.
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, logF);
        }
        #endregion
    }
}
