/*
 * Checks that PracticeCollector writes the expected externalID onto the matching practice node of
 * an EZiREM document when the agent is inbound and its options ask for the default OID as the
 * practice external id. Init clears leftover test patients and rebuilds the agent before each
 * test, and TearDown disposes it afterwards.
 */
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    [TestFixture]
    public class TestPracticeCollector
    {
       private AgentInfo agentInfo;

       [SetUp]
       public void Init()
       {
           // Removes rows left by earlier runs under the shared test last name.
           DBHelpers.RemovePatient(Helpers.LastName);
           agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(),
               DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
               AgentBehaviorInfo.DirectionEnum.Inbound, AgentBehaviorInfo.DTLFormatEnum.Default, AgentBehaviorInfo.ProcessingTypeEnum.RealTime);

           agentInfo.Options["Interface_User_Id"] = new NGValue(0);
           agentInfo.Options["Practice_Id"] = new NGValue("0009");
           agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
           // This is the option under test: with "Yes" the collector is expected to put the fixed
           // OID asserted below into externalID.
           agentInfo.Options["Use_GalraNoOid_for_Default_Practice_ExternalId"] = new NGValue("Yes");
           agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
           agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("No");
           agentInfo.Options["Use_Code_Xref"] = new NGValue("No");
           agentInfo.Options["Practice_Options"] = new NGValue("CrossReference");
       }

       [TearDown]
       public void TearDown()
       {
           if (agentInfo != null)
           {
               // Setting the field to null afterwards stops a second Dispose on the same agent.
               agentInfo.Dispose();
               agentInfo = null;
           }
       }

       [Test]
       public void Should_use_Default_GalraNoOid_when_option_set()
       {
           var queueEntryCollection = new QueueEntryCollection(agentInfo);
           var queueEntry = queueEntryCollection.New();
           // This matches the Practice_Id option, and the XPath below looks the practice up by
           // this id.
           queueEntry.PracticeID = "0009";
           queueEntry.EnterpriseID = "00001";
           var iRem = new EZiREM(agentInfo);
           var practiceCollector = new PracticeCollector(agentInfo);

           practiceCollector.Collect(iRem, queueEntry);

           var externalId = iRem.GetNodeValue("/iREM/header/practices/practice[id='0009']/id/@externalID");
           Assert.That(externalId, Is.EqualTo("2.16.840.1.113883.3.109"));
       }
    }
}
