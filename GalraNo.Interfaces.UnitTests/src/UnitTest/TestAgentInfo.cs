/*
 * Exercises AgentInfo against a live database reached through DBInfo.Instance. The tests build an
 * agent from a connection string or from a DSN, login and password, open a DatabaseClient, read
 * practice options, check that option categories are enforced and convert times to the agent's
 * time zone. Several tests change shared database settings through DBHelpers and restore them
 * afterwards, and they rely on that database holding the named agents and practice data.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestAgentInfo
    {
        /// <summary>
        /// Created once per fixture instance rather than in Init, so every test shares this one
        /// options object.
        /// </summary>
        private SubClassAgentOptions options = new SubClassAgentOptions();

        [SetUp]
        public void Init()
        {
            
        }

        [Test]
        public void Test_ConnectionString()
        {
            // Declaring the null as LogWriter gives the argument a type, which overload resolution
            // needs to choose between the AgentInfo constructors.
            LogWriter logWriter = null; 
            var agentInfo = new AgentInfo("TestAgentInfo", "noType",
                options, DBInfo.Instance.ConnectionString,
                logWriter, AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.Standard,
                AgentBehaviorInfo.ProcessingTypeEnum.HL7V2XDataImport);
            // The using block makes Dispose run on the client even when the assertion throws.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                Assert.IsTrue(dbClient.IsConnected);
            }
        }

        [Test]
        public void Test_ConnectionDSN()
        {
            LogWriter logWriter = null; 
            var agentInfo = new AgentInfo("TestAgentInfo", "noType", 
                options, DBInfo.Instance.DSN, 
                DBInfo.Instance.Login, 
                DBInfo.Instance.Password, 
                logWriter, 
                AgentBehaviorInfo.DirectionEnum.Inbound, 
                AgentBehaviorInfo.DTLFormatEnum.Standard,
                AgentBehaviorInfo.ProcessingTypeEnum.XMLProcessing
                );
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                Assert.IsTrue(dbClient.IsConnected);
            }
        } 

        [Test]
        public void Test_PracticeOptions()
        {
            LogWriter logWriter = null;
            var agentInfo = new AgentInfo("TestAgentInfo", "noType",
                options, DBInfo.Instance.DSN,
                DBInfo.Instance.Login,
                DBInfo.Instance.Password,
                logWriter,
                AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.Standard,
                AgentBehaviorInfo.ProcessingTypeEnum.HL7V2XDataImport);
            // Set before PracticeOptions is first read. The test then expects the returned options
            // to contain a "0001" entry with a non-empty "practice_id" value.
            agentInfo.ExternalSystemID = "2210";

            DBHelpers.SetPracticeMiscDeleteInd('Y');//Want misc delete set for Unit tests.

			var practiceId = agentInfo.PracticeOptions["0001"]["practice_id"].ToString();
            Assert.IsTrue(!string.IsNullOrEmpty(practiceId));

            DBHelpers.SetPracticeMiscDeleteInd('N'); //Want misc cleanup after test.
        }

        [ExpectedException(typeof(ApplicationException))]
        [Test]
        public void ShouldThrowExceptionForAgentMissingCategoryOption()
        {
            //This is because Agent options were cleared and recreated when
            //a new Agent option control block was created. I added a fixed Agent
            //inorder to test that the Option category.
            AgentInfo agent = Helpers.InitExistingAgent("UnitTests_HL7_MedicationImport");
            // The test passes if either this assignment or the read below throws
            // ApplicationException; any other exception type fails it.
            agent.Options["Export_Billable_Encounter"] = "Yes";

            var tmp = agent.Options["Export_Billable_Encounter"];
        }

        [Test]
        public void Test_AdjustDateTimeToAgentTimeZone_TimeZoneOff()
        {
            AgentInfo agent = Helpers.InitExistingAgent("UnitTests_HL7_LabImport");

            // DateTime.Now has Kind Local, and the second call repeats the check with Kind
            // Unspecified. Assert.AreEqual on DateTime compares ticks only, so with time zones off
            // the result must keep the same clock time whatever Kind it carries.
            DateTime before = DateTime.Now;
            ServerDateTime adjusted = agent.AdjustDateTimeToAgentTimeZone(before);
            Assert.AreEqual(adjusted.WallTime, before);
            
            before = DateTime.SpecifyKind(before, DateTimeKind.Unspecified);
            adjusted = agent.AdjustDateTimeToAgentTimeZone(before);
            Assert.AreEqual(adjusted.WallTime, before);
        }

        [Test]
        public void Test_AdjustDateTimeToAgentTimeZone_TimeZoneOn()
        {
            // The returned flag is checked in finally, so time zones are disabled again only when
            // they were not already on, leaving the setting as it was found.
            bool timeZonesWereEnabled = DBHelpers.EnableSystemTimeZones();

            // The agent is loaded after time zones are enabled, and the assert confirms that it
            // sees them as enabled.
            AgentInfo agent = Helpers.InitExistingAgent("UnitTests_HL7_LabImport");
            Assert.IsTrue(agent.TimeZoneDbHelperInstance.TimeZonesEnabled);

            try
            {
                // Need to make sure that we at least also test translation
                //  so pick a tz at least two hours different from local.
                string newTzName = "Pacific Standard Time";
                if (TimeZoneInfo.Local.StandardName.Equals(newTzName))
                {
                    newTzName = "Central Standard Time";
                }
                agent.Options["Time_Zone"] = newTzName;
                TimeZoneInfo newTz = TimeZoneInfo.FindSystemTimeZoneById(newTzName);

                DateTime date = DateTime.Now;
                // For example, if the local zone is Eastern and date is 10:00, ConvertTime from
                // this Local-kind value gives 07:00 Pacific. Passing the same instant as UTC below
                // must give that same 07:00.
                DateTime expected = TimeZoneInfo.ConvertTime(date, newTz);
                ServerDateTime adjusted = agent.AdjustDateTimeToAgentTimeZone(date);
                Assert.AreEqual(adjusted.WallTime, expected);

                adjusted = agent.AdjustDateTimeToAgentTimeZone(date.ToUniversalTime());
                Assert.AreEqual(adjusted.WallTime, expected);

                date = DateTime.SpecifyKind(date, DateTimeKind.Unspecified);
                adjusted = agent.AdjustDateTimeToAgentTimeZone(date);
                Assert.AreEqual(adjusted.WallTime, date); // Assume unspecified is aready wall time.
            }
            finally
            {
                if (!timeZonesWereEnabled)
                {
                    DBHelpers.DisableSystemTimeZones();
                }
            }
        }
    }

}
