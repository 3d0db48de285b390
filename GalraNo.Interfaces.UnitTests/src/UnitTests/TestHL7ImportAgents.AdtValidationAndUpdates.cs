/*
 * Tests for the HL7 import agents' handling of ADT^A04 and ADT^A08 messages, checking which
 * messages are accepted and what ends up in the database. Each test loads an existing agent by
 * name into the shared agentInfo field and may change its Options. It then assigns an HL7 string
 * to the shared message field and calls the argument-less RunAgent. Outcomes are checked through
 * agentInfo.AgentMetrics counters and DBHelpers queries. Tests that call RunAgent twice reuse one
 * agentInfo, so the asserts expect the counters to add up across runs. Tests that seed patients,
 * persons or custom values remove them again in finally blocks.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Sends two A04 messages for the same encounter, keyed by &lt;LastName&gt;1 in PV1-19, and
        /// expects the encounter's payer rows to drop from two to one. The first message has two
        /// IN1 segments and the second has only one.
        /// </summary>
        [Test]
        public void Run_ADTA04_EncPayer_Remove()
        {
            // Options changed below apply to the agentInfo returned here, which every later
            // RunAgent call in this test uses.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // Segments are separated by \r\n. PV1-7 carries the <Provider> placeholder and PV1-8 a
            // referring doctor whose ID component is 1. PV1-19 carries <LastName>1, and a second
            // <LastName>1 sits at the very end of PV1. The first IN1 is followed by an IN2, and a
            // second IN1 for a different payer follows that IN2.
            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|1||||<Provider>|1^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814\r\n" +
            "IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M\r\n" +
            "IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||ROBERSON^MARY^G|SELF|19211012|RT 1 BOX 423^^DUNLAP^TN ^37327|||1||||||||||||||<LastName>2|||||||F||||||1419^5\r\n" +
            "ACC|20080101|O||||Y\r\n" +
            "ZPX|20050221|20080101|123\r\n"
            ;

            // The first mapping ties the encounter to PV1-19. The second sets the PV1_50 option to
            // NGValue_Ignore, and the first message has a trailing <LastName>1 at the end of PV1
            // that the second message lacks.
            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_External_Encounter_Id;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;

            RunAgent();

            // One message has run, so exactly one success is expected.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // The payer count is looked up by Helpers.LastName with "1" appended; for a last name
            // "Doe" the key is "Doe1". It matches the <LastName>1 text in PV1-19. Two IN1 segments
            // give the expected count of 2.
            Assert.IsTrue(DBHelpers.GetEncPayerCount(string.Format("{0}1", Helpers.LastName)) == 2);

            // Keeps the same PV1-19 value so the same encounter is addressed. It drops the
            // referring doctor from PV1-8, the trailing PV1 value and the second IN1 segment. It
            // also changes the date near the end of PV1 from 20120621 to 20000621.
            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|1||||<Provider>||||||||||||<LastName>1|||||||||||||||||||||||||20000621|||123|123\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||<LastName>35814\r\n" +
            "IN2|1|079565127\r\n" +
            "ACC|20080101|O||||Y\r\n" +
            "ZPX|20050221|20080101|123\r\n"
            ;

            RunAgent();

            // SuccessCount adds up over both runs on this agentInfo, so 2 means the second message
            // also succeeded. A holding-tank count of 0 means neither message was counted there.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // With one IN1 left in the update, one payer row is expected to remain on the
            // encounter.
            Assert.IsTrue(DBHelpers.GetEncPayerCount(string.Format("{0}1", Helpers.LastName)) == 1);
        }

        /// <summary>
        /// PV1-7 is empty here, with five pipes after PV1-3 instead of four, while PV1-8 still
        /// names a referring doctor. The message is expected to be counted as failed.
        /// </summary>
        [Test]
        public void Run_ADTA04_MissingProvider()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // With this option set to NGValue_Yes, the rejected message is expected to be tallied
            // in FailedCount rather than counted as a success.
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;


            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|000000044357|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|1|||||9^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000050511|||||||||||||||||||||||||20000621|||123|123\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^Carter|S|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||35814\r\n" +
            "IN2|1|079565127\r\n"
            ;

            RunAgent();

            // Only one message was sent, so a FailedCount of 1 means that message was rejected.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// PV1-7 holds the literal 1^Sbnders RN CLSW^Dorie where the passing tests use the
        /// &lt;Provider&gt; placeholder. That provider value is expected to make the message fail.
        /// </summary>
        [Test]
        public void Run_ADTA04_InvalidProvider()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;


            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|000000044357|444555|<LastName>^Run_ADT_A04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|1||||1^Sbnders RN CLSW^Dorie|9^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000050513|||||||||||||||||||||||||20000621|||123|123\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^Carter|S|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||35814\r\n" +
            "IN2|1|079565127\r\n"
            ;

            RunAgent();

            // A single failure is expected for the single message sent.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// PV1-7 keeps the &lt;Provider&gt; placeholder, so only PV1-8 differs as the provider
        /// input. Its ID component is 9 here, whereas the EncPayer test passes with 1 in the same
        /// position.
        /// </summary>
        [Test]
        public void Run_ADTA04_InvalidReferringProvider()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;


            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|000000044357|444555|<LastName>^Run_ADT_A04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|1||||<Provider>|9^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000050514|||||||||||||||||||||||||20000621|||123|123\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^Carter|S|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||35814\r\n" +
            "IN2|1|079565127\r\n"
            ;

            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);

        }

        /// <summary>
        /// PV1-3, the location, is "xxx" where the passing tests use "1". Everything else in PV1
        /// keeps the shape of the accepted messages.
        /// </summary>
        [Test]
        public void Run_ADTA04_InvalidLocation()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;


            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|000000044357|444555|<LastName>^Run_ADT_A04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|xxx||||<Provider>||||||||||||1000050515|||||||||||||||||||||||||20000621|||123|123\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^Carter|S|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||35814\r\n" +
            "IN2|1|079565127\r\n"
            ;

            RunAgent();

            // The bad location is expected to turn the one message into one failure.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// The date near the end of PV1 is 20000641, whose day part is 41, and no month has that
        /// many days. This is expected to fail the message.
        /// </summary>
        [Test]
        public void Run_ADTA04_InvalidEncTimestamp()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Yes;


            message =
            "\r\nMSH|^~\\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3\r\n" +
            "EVN|A04|20000703074051\r\n" +
            "PID||35814|000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357\r\n" +
            "PD1||||2|\r\n" +
            "PV1|1|O|1||||<Provider>|9^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000505|||||||||||||||||||||||||20000641|||123|123\r\n" +
            "DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W\r\n" +
            "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
            "IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|Smith^Carter|S|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||35814\r\n" +
            "IN2|1|079565127\r\n" +
            "ZPX|20050221|20080101|123\r\n"
            ;

            RunAgent();

            // One failure is expected from the malformed date.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// Sends two A04 messages that both use EXT221x as the encounter ID in PV1 but belong to
        /// different patients (Y123/EncValidate1 and GT1TESTING/EncValidate2). Only the first is
        /// expected to be accepted.
        /// </summary>
        [Test]
        public void Run_ADTA04_Enc_Validation()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // Open encounter
            message =
            "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic|Billing System|Billing System|20081014154754604||ADT^A04|1533271446||2.3\r\n" +
            "EVN|A04|20081014\r\n" +
            "PID|1||Y123||<LastName>^EncValidate1||20010705|M|||||6444412345|1123473781|||||541299922\r\n" +
            "PV1|1|O|1||||<Provider>||||||||||||EXT221x|||||||||||||||||||||||||200912031300|20091204\r\n"
            ;
            // This first message carries admit and discharge timestamps, 200912031300 and
            // 20091204, at the end of PV1.
            RunAgent();
            // The first message must succeed before the second can be judged against the encounter
            // it created.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // Closed encounter.  Need open one first
            // PV1-27 now has a validation obligation of RE.
            // Since Close Encounter uses this field we see a failure on the closed encounter anywhere it is omitted or empty.
            message =
            "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20091016151321857||ADT^A04|1434995631|P|2.3\r\n" +
            "EVN|A04|20091016\r\n" +
            "PID|1||GT1TESTING||<LastName>^EncValidate2||20000101|M|||1234 Main ST^D^Horsham^PA^19044^USA^^^MONTGOMERY~1234 SECOND^^Horsham^PA^19044^USA^^^MONTGOMERY||6565444445\r\n" +
            "PV1|1|O|1||||<Provider>||||||||||||EXT221x|||||||||||||||||||||||||200912031300|20091204\r\n"
            ;
            // This runs on the same agentInfo as before, so the counters below include the first
            // run.
            RunAgent();
            // SuccessCount staying at 1 after two runs shows the second message was not accepted.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // The second message is expected to be counted as failed, not sent to the holding
            // tank.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);

        }

        /// <summary>
        /// A08 is the HL7 event for updating patient information. The patient is therefore seeded
        /// first, and the update is expected to go through without being held.
        /// </summary>
        [Test]
        public void Run_ADTA08()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // PV1-19 has two repetitions separated by ~, 8000361 and 965. NK1 and GT1 add a next
            // of kin and a guarantor to the update.
            message =
                "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
                "EVN|A08|20081010\r\n" +
                "PID|1||7481||<LastName>^Run_ADTA08^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
                "PD1||||90086^BERESINI^Don^C|F\r\n" +
                "NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
                "PV1|1|O|1||||<Provider>|||UDF1||||||||NP|8000361~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
                "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
                "ACC|||||N|N\r\n";

            // Seeds a patient whose last name is Helpers.LastName and whose first name matches the
            // second PID-5 component, Run_ADTA08.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ADTA08", false);

            RunAgent();

            // One success and nothing held are expected for the single update.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Sends the same A08 with an IN1 twice, changing only the authorization date. It expects a
        /// single authorization row for code 100614a after both runs.
        /// </summary>
        [Test]
        public void Run_ADTA08_With_IN1_VerifyNoDuplicateAuthorizations()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // In IN1-14 the first component is the authorization code 100614a, followed by the
            // <AUTH_DATE> placeholder and AuthSource1. IN1-17 gives the relationship Friend. The
            // last IN1 value, 123_ADTA08_IN1, is the ID that the seeded responsible party is
            // cross-referenced by.
            message =
                "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
                "EVN|A08|20081010\r\n" +
                "PID|1||7481||<LastName>^Run_ADTA08_With_IN1^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
                "PD1||||90086^BERESINI^Don^C|F\r\n" +
                "NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
                "PV1|1|O|1||||<Provider>|||UDF1||||||||NP|<LastName>1~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
                "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
                "IN1|1||AARP|AARP|ADDR|3333333333|3333333333|||||||100614a^<AUTH_DATE>^AuthSource1||VENIER^ROSCOE^B|Friend|20060705|1234 MAIN ST^D^HORSHAM^PA^19044|||1||||||||||||||23234234|.00||||||M|1234 EMPLOYER ADDRESS^^HORSHAM^PA^19044|||||123_ADTA08_IN1\r\n" +
                "ACC|||||N|N\r\n";

            // Lists the segment names this A08 handling is given, in the same order as the
            // message, with IN1 included.
            var segmentOrder = new System.Collections.ArrayList {
                    "MSH",
                    "EVN",
                    "PID",
                    "NK1",
                    "PV1",
                    "GT1",
                    "IN1",
                    "ACC",
            };
            // The list is wrapped in an NGValue and stored under "ADTA08", the MSH-9 message type
            // ADT^A08 without its caret.
            agentInfo.Options["ADTA08"] = new NGValue(segmentOrder);


            // The returned person ID is later used to look up authorizations for this patient.
            var personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ADTA08_With_IN1", false);
            // Seeds the insured person named in IN1, VENIER ROSCOE. The next call links that
            // person to the ID text carried at the end of IN1.
            var responsiblePartyId = DBHelpers.AddPerson(agentInfo, "VENIER", "ROSCOE");
            DBHelpers.AddPersonXref(agentInfo, responsiblePartyId, "123_ADTA08_IN1");
            // get relationship "Friend" into code_xref table
            DBHelpers.EnsureCodeXrefExists(agentInfo, "relation", "106", "Friend");

            // replace <AUTH_DATE> in first A08 message with a fixed authorization date
            message = message.Replace("<AUTH_DATE>", "20081010");

            // these tests need to clean up after themselves, so we'll use try/finally
            try
            {
                // The <AUTH_DATE> placeholder has already been replaced with 20081010 at this
                // point.
                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // Exactly one authorization with code 100614a is expected for the seeded patient
                // after the first run.
                Assert.IsTrue(DBHelpers.FindAuthorizationByPersonIdAndAuthCode(
                        personId, "100614a").Count == 1);

                // now process the second message with a different auth_date and verify
                // we don't add another auth.
                message =
                    "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
                    "EVN|A08|20081010\r\n" +
                    "PID|1||7481||<LastName>^Run_ADTA08_With_IN1^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
                    "PD1||||90086^BERESINI^Don^C|F\r\n" +
                    "NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
                    "PV1|1|O|1||||<Provider>|||UDF1||||||||NP|<LastName>1~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
                    "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
                    "IN1|1||AARP|AARP|ADDR|3333333333|3333333333|||||||100614a^<AUTH_DATE>^AuthSource1||VENIER^ROSCOE^B|Friend|20060705|1234 MAIN ST^D^HORSHAM^PA^19044|||1||||||||||||||23234234|.00||||||M|1234 EMPLOYER ADDRESS^^HORSHAM^PA^19044|||||123_ADTA08_IN1\r\n" +
                    "ACC|||||N|N\r\n";
                // The authorization date changes to 20141213144917 while the code stays 100614a.
                // This run therefore checks whether a date change alone adds a new authorization.
                message = message.Replace("<AUTH_DATE>", "20141213144917");

                RunAgent();

                // The counters are cumulative, so 2 means both A08 messages succeeded.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // The count is still 1, so the test expects the existing authorization to be
                // matched by person and code and not duplicated.
                Assert.IsTrue(DBHelpers.FindAuthorizationByPersonIdAndAuthCode(
                        personId, "100614a").Count == 1);
            }
            finally
            {
                // Cleanup runs whether the asserts pass or throw. It removes the patient by last
                // name, the seeded responsible party by ID, and the cross-reference by its text.
                DBHelpers.RemovePatient(Helpers.LastName);
                DBHelpers.RemovePerson(responsiblePartyId);
                DBHelpers.DeletePersonXref(agentInfo, "123_ADTA08_IN1");
            }
        }

        /// <summary>
        /// Checks that ZPV values land in encounter custom fields and can be overwritten by a later
        /// A08. It also checks that ZPX privacy-notice data from the first message survives a
        /// second message that carries no ZPX.
        /// </summary>
        [Test]
        public void Run_ADTA08_withZPV()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // ZPX holds the privacy notice: issued 20120101, received 20120701, notes, and the
            // code text Patient Request. ZPV holds four values in order: udspecific1, udspecific2,
            // userdefined1, userdefined2. The message ends with an extra blank line.
            message =
                "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
                "EVN|A08|20081010\r\n" +
                "PID|1||7481||<LastName>^Run_ADTA08_withCustomSegments^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
                "PD1||||90086^BERESINI^Don^C|F\r\n" +
                "NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
                "PV1|1|O|1||||<Provider>|||UDF1||||||||NP|8000361~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
                "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
                "ACC|||||N|N\r\n" +
                "ZPX|20120101|20120701|Privacy Notes Test|Patient Request|||0080||\r\n" +
                "ZPV|udspecific1|udspecific2|userdefined1|userdefined2\r\n" +
                "\r\n";

            // Loads the Z-segment mapping from a path relative to the working directory, using a
            // Windows-style backslash separator.
            agentInfo.ZSegXmlDoc.Load(@"TestFiles\zsegmap.xml");
            // ZPV and ZPX are added to the segment list so that both custom segments are part of
            // the A08 handling.
            var segmentOrder = new System.Collections.ArrayList {
                    "MSH",
                    "EVN",
                    "PID",
                    "NK1",
                    "PV1",
                    "GT1",
                    "ACC",
                    "ZPV",
                    "ZPX",
                };
            agentInfo.Options["ADTA08"] = new NGValue(segmentOrder);


            RunAgent();
            try
            {
                // This block holds the first run's asserts and the second run, so the cleanup in
                // finally runs whether they pass or throw.
                Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);
                // Reading the values back shows the mapping. ZPV-3 and ZPV-4 go to user_defined1
                // and user_defined2 in user_defined. ZPV-1 and ZPV-2 go to ud_specific1 and
                // ud_specific2 in client_defined.
                Assert.That("userdefined1" == DBHelpers.GetEncounterCustomFields("user_defined", "user_defined1"));
                Assert.That("userdefined2" == DBHelpers.GetEncounterCustomFields("user_defined", "user_defined2"));
                Assert.That("udspecific1" == DBHelpers.GetEncounterCustomFields("client_defined", "ud_specific1"));
                Assert.That("udspecific2" == DBHelpers.GetEncounterCustomFields("client_defined", "ud_specific2"));

                // Update with swapped ZPV values
                message =
                    "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
                    "EVN|A08|20081010\r\n" +
                    "PID|1||7481||<LastName>^Run_ADTA08_withCustomSegments^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
                    "PD1||||90086^BERESINI^Don^C|F\r\n" +
                    "NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
                    "PV1|1|O|1||||<Provider>|||UDF1||||||||NP|8000361~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
                    "GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
                    "ACC|||||N|N\r\n" +
                    "ZPV|udspecific2|udspecific1|userdefined2|userdefined1\r\n";

                RunAgent();

                // SuccessCount counts both runs, so 2 means the update was accepted too.
                Assert.That(agentInfo.AgentMetrics.SuccessCount == 2);
                Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);
                // Each custom field now holds the other value of its pair. This shows the second
                // A08 overwrote the stored values instead of keeping the first ones.
                Assert.That("userdefined2" == DBHelpers.GetEncounterCustomFields("user_defined", "user_defined1"));
                Assert.That("userdefined1" == DBHelpers.GetEncounterCustomFields("user_defined", "user_defined2"));
                Assert.That("udspecific2" == DBHelpers.GetEncounterCustomFields("client_defined", "ud_specific1"));
                Assert.That("udspecific1" == DBHelpers.GetEncounterCustomFields("client_defined", "ud_specific2"));

                // ZPX test no new processing on the second execution.
                var dataTable = DBHelpers.getPatientPrivacyNotices(agentInfo, "Run_ADTA08_withCustomSegments");
                // The issued and received dates must still be those from the first message's ZPX,
                // since the second message had none.
                Assert.That(dataTable[0]["privacy_notice_issued"].GetString() == "20120101");
                Assert.That(dataTable[0]["privacy_notice_received"].GetString() == "20120701");
                Assert.That(dataTable[0]["privacy_notice_notes"].GetString() == "Privacy Notes Test");
                // The stored code ID is turned back into its text, which must be the Patient
                // Request text sent in ZPX.
                Assert.That(DBHelpers.getPrivacyCode(agentInfo, dataTable[0]["privacy_notice_code_id"].GetString()) == "Patient Request");
            }
            finally
            {
                // Removes the client-defined encounter values created by the ZPV segments, keyed
                // by the test's first-name text.
                DBHelpers.DeleteEncounterClientDefinedValues("Run_ADTA08_withCustomSegments");
            }
        }

        /// <summary>
        /// Runs a differently configured import agent on an A04 whose fields use other formats.
        /// MSH-3 and MSH-5 have three components. The phone numbers carry text suffixes and extra
        /// components. A PV2 segment gives two visit times.
        /// </summary>
        [Test]
        public void Run_ADTA04_MillBrook()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MILLBROOKIMPORT_AGENT);

            // MSH-10 is a GUID-shaped control ID, and PID-7 and GT1 dates include a time of day
            // (19501215000000). IN1 and IN2 carry employer and insured details in repeated and
            // subcomponent forms.
            message =
            "\r\nMSH|^~\\&|TESTHOST^TESTHOST^GUID||NGDEMO^NGDEMO^GUID||20080522152223||ADT^A04|AE6EBC11-6B22-4261-B908-93EEF68A75CE|P|2.3||||NE\r\n" +
            "EVN|A04|20080522082223||01\r\n" +
            "PID|1|2233795|2233794||<LastName>^Run_ADTA04_MillBrook^M||19501215000000|F|||123 First Ave^^Phoenix^AZ^85006||(602)240-1212CWork^Work^^XYZ@clinic.example^^602^2401212^^Work|(602)123-9875CHome^Home^^^^602^1239875^^Home||Single|||365-98-7412|||||||||||N\r\n" +
            "PD1||||11306^Packer^Flint^^^^^^&&UPIN\r\n" +
            "PV1|1|O|1||||<Provider>|||||||||||||244\r\n" +
            "PV2||||||||20080522085000|20080522090000\r\n" +
            "GT1|1|283094|Smith^Angie||123 First Ave^^Phoenix^AZ^85006|(602)240-1212CWork^Work^^^^602^2401212^^Work|(602)123-9875CHome^Home^^^^602^1239875^^Home|19501215000000|F||Self|365-98-7412|||||^^^AL|(251)436-7900^^^^^251^4367900||Employed|||||||||27898||||||||||||||||||||||American Red Cross^^^^^&27898\r\n" +
            "IN1|1||72|AARP UNITED HEALTH CARE^^^^^&72|PO BOX 740819^CLAIMS UNIT^ATLANTA^GA^30374-0819||(800)523-5800^^^^^800^5235800|group||27898|American Red Cross^^^^^&27898||||Medigap|Smith^Angie|Self|19501215000000|123 First Ave^^Phoenix^AZ^85006||IN|1|||N|||||||||||insured ID|0|||||Employed|F|^^^AL|NV\r\n" +
            "IN2||365-98-7412||||||||||||||||||||||||||||0^0^365|||||||||||||||||||||||||||||||insured ID||(602)240-1212CWork^Work^^^^602^2401212^^Work~(602)123-9875CHome^Home^^^^602^1239875^^Home|(251)436-7900^^^^^251^4367900||||||American Red Cross^^^^^&27898\r\n"
            ;

            // The patient is seeded with the PID-5 first name before the run, as in the A08 test.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ADTA04_MillBrook", false);
            RunAgent();
            try
            {
                // One success and nothing held are expected for the single message.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            }
            finally
            {
                // Removes the seeded patient by last name whether or not the asserts passed.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
        }
    }
}
