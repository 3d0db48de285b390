/*
 * Tests WorkUnit0015's private UpGradeIdSetting. Judged by the assertions, it fills the
 * external-system field of externalIdType entries in an agent's IDSettings option from that
 * agent's External_System_Name option. The test seeds an agent with External_System_Name and an
 * IDSettings collection holding one assigningFacility item and one externalIdType item. It then
 * runs the method by reflection, parses the stored IDSettings back into an IDCollection and checks
 * each item.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    // ReSharper disable once InconsistentNaming
    internal class TestWorkUnit0015 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0015>
    {
        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            AgentType = "Demographics and EPM Appointment TCP/IP Import Agent";
        }

        [Test]
        public void ShouldUpdate_Option_Value_Only_For_externalIdType()
        {
            // The name is deleted up front as well as in finally, so rows left by an earlier
            // aborted run cannot collide with CreateAgent.
            AgentName = string.Format("TestWorkUnit00015_externalIdType{0}", UnitTest.Helpers.LastName);
            UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // The text inside the braces and brackets is what the externalIdType item must
                // carry as ExtSystem after the upgrade, without the delimiters.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, "External_System_Name", "{[Orchard]}");

                var agentInfo = new AgentInfo(AgentName, AgentType, new UnitTest.SubClassAgentOptions(), UnitTest.DBInfo.Instance.DSN,
                                              UnitTest.DBInfo.Instance.Login, UnitTest.DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.outbound,
                                              AgentBehaviorInfo.DTLFormatEnum.Native, AgentBehaviorInfo.ProcessingTypeEnum.Batch);
                //insert IDSettings with different externalIdType
                agentInfo.Options["IDSettings"] = new NGValue();
                
                // The serialized form of this collection is what gets stored below as the old
                // IDSettings value.
                IDCollection oldCollection = new IDCollection(agentInfo.Options)
                                                 {
                                                     new IDItem(IDType.assigningFacility) ,
                                                     new IDItem(IDType.externalIdType)
                                                 };
                agentInfo.Options["IDSettings"] = new NGValue(oldCollection.SerializeThis());

                // UpGradeIdSetting is given only DbClient and AgentNames, so this stored row is
                // the input it works on.
                ConfigurationOptionsInsert("IDSettings", new NGValue(oldCollection.SerializeThis()).ToString());

                //run
                Run_UpGradeIdSetting();

                var actual = GetOptionValueFromConfigurationOptions("IDSettings");
                //check
                var returnCollection = new IDCollection(actual);
                // Every item is checked: externalIdType must now hold the External_System_Name
                // text, and every other type must hold no ExtSystem.
                foreach (IDItem item in returnCollection)
                {
                    if (item.IDType == IDType.externalIdType)
                    {
                        Assert.That(!string.IsNullOrEmpty(item.ExtSystem));
                        Assert.That(item.ExtSystem.Equals("Orchard"), string.Format("expected Orchard, but was {0}", item.ExtSystem));
                    }
                    else
                    {
                        Assert.That(string.IsNullOrEmpty(item.ExtSystem));
                    }
                }
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        private void Run_UpGradeIdSetting()
        {
            // The name is added here because this fixture sets AgentName inside the test rather
            // than in SetUp.
            AgentNames.Add(AgentName);
            // This overload takes List<string>, not IEnumerable<string>, and the types must match
            // exactly for the lookup.
            var methodToTest = GetMethodToTest("UpGradeIdSetting", new Type[] { typeof(DatabaseClient), typeof(List<string>) },
                                               BindingFlags.Instance | BindingFlags.NonPublic);
            InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames });
        }

    }
}
