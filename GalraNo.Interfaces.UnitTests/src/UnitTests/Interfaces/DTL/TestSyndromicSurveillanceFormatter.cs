/*
 * Runs the syndromic surveillance HL7 formatter on one fixed ADT^A04 message and checks the EVN-7
 * EventFacility field it writes under four location settings. Each test parses the message with
 * Util.MakeHL7Message, loads a sample iREM from TestFiles, sets the EVN-7 options, and calls
 * Format. Format changes the parsed tree in place, and the assertion then reads EVN back from that
 * same tree. SetUp builds a fresh AgentInfo and formatter before every test, so option changes
 * made in one test never reach another.
 */
using System.Collections;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.DTL.Xacml;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestSyndromicSurveillanceFormatter
    {
        /// <summary>
        /// Verbatim string in which each line is one segment, including the leading newline. It has
        /// none of the angle-bracket placeholders that Util.InjectHl7Fields replaces.
        /// </summary>
        private const string messageText = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^Practice_NPI|Billing System|Billing System|20141107154020.768||ADT^A04^ADT_A01|1172159156|P|2.5.1
EVN|A04|20141107
PID|1||7016381^^^^PN||FirstName^SyndromicRegister^Anne^^^^L||19500101|M||^Asian|12 Sample Road^Sample Clinic^Springfield^42^00000^United States||5555550100^^^patient@mail.example|5555550101^^^^^^^1000||M|||999999999|||||||||||N
PV1|1|O|||||^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test||||||||^UnitTests^Interfaces2^Test||2901828|||||||||||||||||||||||||201411071539||||||2901828
DG1|1|I9CDX|7871^HEARTBURN^I9CDX|HEARTBURN||W
PR1|1||95060|EYE ALLERGY TESTS|20071110|||||||||||
";

        private AgentInfo agentInfo;
        /// <summary>
        /// Assigned and loaded inside each test rather than in SetUp, because each test loads it
        /// just before setting its own EVN-7 options.
        /// </summary>
        private EZiREM iRem;
        /// <summary>
        /// Built in Init before any EVN-7 option is set. The tests can only pass if Format reads
        /// those options when it runs, not when the formatter is constructed.
        /// </summary>
        HL7SyndromicSurveillanceFormatter syndromicSurveillanceFormatter;
        /// <summary>
        /// Root of the parsed message; Format edits it in place and the assertions read EVN-7 from
        /// it.
        /// </summary>
        private IMessageElement hl7Root;

        [SetUp]
        public void Init()
        {
            DBInfo dbInfo = DBInfo.Instance;
            // AgentInfo takes its database connection details from DBInfo, so this fixture needs
            // the configured test database.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions() as IConfiguration,
                                             dbInfo.DSN, dbInfo.Login, dbInfo.Password, null,
                                             AgentBehaviorInfo.DirectionEnum.Both, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.TCP);

            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Send_Location_Name"] = new NGValue("Yes");
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
            agentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");
            agentInfo.Options["Send_Location_NPI"] = new NGValue("Yes");
            agentInfo.Options["External_System_Name"] = new NGValue("NYC_SS");
            agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue("NYC_SS");
            agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue("NYC_SS");
            agentInfo.Options["Anonymize_PHI"] = new NGValue("Yes");

            // Maps the ICD coding-system key to I9CDX, the code system the DG1 segment in the
            // sample message uses.
            Hashtable hl7_Coding_System_Value_Type = new Hashtable { { "ICD", "I9CDX" } };
            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(hl7_Coding_System_Value_Type);
            
            agentInfo.Options["Remove_Fields_Not_Supported_by_PHIN_Guide"] = new NGValue("Yes");
            // Constructed last so the agent already holds every option set above.
            syndromicSurveillanceFormatter = new HL7SyndromicSurveillanceFormatter(agentInfo);
        }

        [TearDown]
        public void TearDown()
        {
            // If Init threw before agentInfo was assigned, the field is still null from the
            // previous TearDown, so there is nothing to dispose.
            if (agentInfo == null)
                return;

            agentInfo.Dispose();
            // Clearing the field stops a later TearDown from disposing the same object twice.
            agentInfo = null;
        }

        [Test]
        public void Test_Location_Guid_Evn7()
        {
            hl7Root = Util.MakeHL7Message(messageText, agentInfo);
            iRem = new EZiREM(agentInfo);
            iRem.Load("TestFiles\\SampleSyndromicRegistration.Irem.xml");

            // "Location ID Option" makes EVN-7 follow Location_ID_Option. Here the expected
            // identifier is a GUID with "GUID" as the third component.
            agentInfo.Options["Location_Value_To_Send_In_Evn_7"] = new NGValue("Location ID Option");
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");
            agentInfo.Options["Sending_Location_Universal_ID_Type"] = new NGValue("GUID");
            syndromicSurveillanceFormatter.Format(hl7Root, iRem);

            IMessageElement evn = hl7Root.GetElementAt("EVN");

            // Compares the whole encoded field: location name, identifier and identifier type,
            // joined by component separators.
            Assert.That(evn.GetElementAt("EventFacility").GetEncodedValue().Equals("Main Office^b093d562-0410-4668-81d5-fb4c1e7e47f2^GUID"));

        }

        [Test]
        public void Test_Location_NPI_Evn7()
        {
            hl7Root = Util.MakeHL7Message(messageText, agentInfo);
            iRem = new EZiREM(agentInfo);
            iRem.Load("TestFiles\\SampleSyndromicRegistration.Irem.xml");

            // Same setup as the GUID test, except the ID option selects the location NPI and the
            // type is NPI.
            agentInfo.Options["Location_Value_To_Send_In_Evn_7"] = new NGValue("Location ID Option");
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location NPI");
            agentInfo.Options["Sending_Location_Universal_ID_Type"] = new NGValue("NPI");
            syndromicSurveillanceFormatter.Format(hl7Root, iRem);

            IMessageElement evn = hl7Root.GetElementAt("EVN");

            Assert.That(evn.GetElementAt("EventFacility").GetEncodedValue().Equals("Main Office^123456^NPI"));
        }


        [Test]
        public void Test_Location_Copy_MSH4_Evn7()
        {
            hl7Root = Util.MakeHL7Message(messageText, agentInfo);
            iRem = new EZiREM(agentInfo);
            iRem.Load("TestFiles\\SampleSyndromicRegistration.Irem.xml");

            // With MSH-4 copying selected, the expected type component is NPI even though
            // Sending_Location_Universal_ID_Type is GUID. So in this mode the type does not come
            // from that option.
            agentInfo.Options["Location_Value_To_Send_In_Evn_7"] = new NGValue("Use Value from MSH-4");
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location NPI");
            agentInfo.Options["Sending_Location_Universal_ID_Type"] = new NGValue("GUID");
            syndromicSurveillanceFormatter.Format(hl7Root, iRem);

            IMessageElement evn = hl7Root.GetElementAt("EVN");

            Assert.That(evn.GetElementAt("EventFacility").GetEncodedValue().Equals("Main Office^123456^NPI"));

        }

        [Test]
        public void Test_Location_MappedValue_Evn7()
        {
            hl7Root = Util.MakeHL7Message(messageText, agentInfo);
            iRem = new EZiREM(agentInfo);
            iRem.Load("TestFiles\\SampleSyndromicRegistration.Irem.xml");

            // MappedValue takes the identifier from a mapping for the named external system. With
            // an empty ID type, the expected value has only two components.
            agentInfo.Options["Location_Value_To_Send_In_Evn_7"] = new NGValue("MappedValue");
            agentInfo.Options["Sending_Location_Universal_ID_Type"] = new NGValue("");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            syndromicSurveillanceFormatter.Format(hl7Root, iRem);

            IMessageElement evn = hl7Root.GetElementAt("EVN");

            Assert.That(evn.GetElementAt("EventFacility").GetEncodedValue().Equals("Main Office^0002"));

        }
    }
}
